Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' Checks that CompileDiagnostics writes a report of the machine, the program's registry settings
''' and its assemblies next to the executable, offers it for viewing and mails it through the local
''' SMTP server. A second test checks that nothing is sent without a server, and nothing is shown
''' with handleUi off. Registry values are seeded under the forms product's keys first, and a random
''' marker ties the viewed text and the stored mail to this run.
''' </summary>
Public Class pcDiagnosticsTests
    Public Sub New()
        UseFreshRegistry()
    End Sub

    <Fact>
    Public Sub CompileDiagnosticsWritesTheReportToViewAndMail()
        Dim marker As String = Guid.NewGuid.ToString("N")
        Using settings As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\ElsaRix\" & FormsProduct & "\ApplicationSettings")
            ' The line break is expected in the report as <Cr><Lf> markers, which keeps each value
            ' on one line.
            settings.SetValue("Note", "first" & vbCrLf & "second")
            settings.SetValue("Marker", marker)
        End Using
        Using window As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\VB and VBA Program Settings\" & FormsProduct & "\Window")
            window.SetValue("Left", "10")
        End Using
        Dim viewed As String = Nothing
        ' Answering Yes to the first box opens the viewer. The callback reads the viewer's text,
        ' then mails the log and closes the viewer.
        Dim shown As List(Of String) = Handling(Sub() Call New pcDiagnostics With {.SMTPServer = "localhost"}.CompileDiagnostics(),
                                                Sub(form)
                                                    If Not TypeOf form Is pcViewDiagnostics Then Return
                                                    viewed = Find(Of RichTextBox)(form, "RichTextBox1").Text
                                                    Find(Of Button)(form, "pbEmailLog").PerformClick()
                                                    Find(Of Button)(form, "pbOK").PerformClick()
                                                End Sub, "Yes")

        Dim report As String = File.ReadAllText(Application.ExecutablePath & ".Diagnostics")
        Assert.Contains("Application Details", report)
        Assert.Contains(New pcOSVersion().OSNameAndVersion & Environment.NewLine & "Machine Name: " & Environment.MachineName, report)
        ' Mono's registry gives key names in lower case.
        Assert.Contains(("\ElsaRix\" & FormsProduct & "\ApplicationSettings]").ToLower, report)
        Assert.Contains("""Note""=""first<Cr><Lf>second""", report)
        Assert.Contains(("\VB and VBA Program Settings\" & FormsProduct & "\Window]").ToLower, report)
        Assert.Contains("""Left""=""10""", report)
        Assert.Contains("ElsaRix.ApplicationForms Version - ", report)
        ' Exactly two boxes are expected: the question about viewing the file and the confirmation
        ' that the mail was queued.
        Assert.Equal({"A diagnostic file has been created. See " & Application.ExecutablePath & ".Diagnostics." & vbCrLf & vbCrLf & "Do you wish to view this file?",
                      "Your log has been queued for emailing to ElsaRix support."}, shown)
        Assert.Contains(marker, viewed)
        Assert.NotNull(MailWithSubject("Diagnostics File", marker))
    End Sub

    <Fact>
    Public Sub WithoutAServerOrUiNothingIsSentOrShown()
        Using viewer As New pcViewDiagnostics
            viewer.Show()
            Dim emailLog As Button = Find(Of Button)(viewer, "pbEmailLog")
            ' With no SMTP server set, the email button only shows this prompt and stays enabled.
            Dim shown As List(Of String) = Answering(Sub() emailLog.PerformClick())
            Assert.Equal({"Please enter your SMTP server in your application settings."}, shown)
            Assert.True(emailLog.Enabled)
        End Using
        ' With handleUi off, CompileDiagnostics is expected to show no box at all.
        Assert.Empty(Answering(Sub() Call New pcDiagnostics With {.handleUi = False}.CompileDiagnostics()))
    End Sub
End Class
