Imports System.IO

''' <summary>
''' Drives the about box with the version service at AvailableVersionsStandIn, and checks its
''' labels, its newer-version note and what its buttons and links open. ShownAbout shows the box
''' over a visible main form inside Handling: the first message box is answered No and any later one
''' OK. The about box itself is handed to the test's callback, which reads controls and clicks
''' buttons from the message loop. OpenerFor records each address the box opens.
''' </summary>
Public Class pcAboutTests
    Public Sub New()
        UseFreshRegistry()
        ' Each test reaches the version service, so the setting is pointed at
        ' AvailableVersionsStandIn before every one.
        AvailableVersionsUrl = AvailableVersionsStandIn
    End Sub

    Private Function ShownAbout(ByVal version As String, ByVal product As String, ByVal onAbout As Action(Of pcAbout)) As List(Of String)
        Using main As New Form
            main.Show()
            Dim about As New pcAbout With {.LicenceKey = "ABCD-EFGH"}
            Return Handling(Sub() about.ShowAboutBox(main, version, product, "Trial - 30 day(s) left."),
                            Sub(form)
                                ' Other forms shown during the call are ignored, so the callback
                                ' runs only for this about box.
                                If form Is about Then onAbout(about)
                            End Sub, "No")
        End Using
    End Function

    <Fact>
    Public Sub TheAboutBoxShowsTheProductAndANewerVersion()
        Dim labels As New Dictionary(Of String, String)
        Dim assemblies As Integer
        ShownAbout("1.0.0.0", "pc Appointment Referral Checker", Sub(about)
                                                                      For Each name As String In {"lblProductName", "lblVersion", "lblLicenceDetails", "lblOS", "lblLicenceKey"}
                                                                          labels(name) = Find(Of Label)(about, name).Text
                                                                      Next
                                                                      ' The assemblies list is expected to hold one item
                                                                      ' for each assembly loaded in the domain.
                                                                      assemblies = Find(Of ListView)(about, "lvAssemblies").Items.Count
                                                                      ' Clicking OK is expected to close the box, so that
                                                                      ' the call, and Handling with it, can return.
                                                                      Find(Of Button)(about, "pbOk").PerformClick()
                                                                  End Sub)
        Assert.Equal("pc Appointment Referral Checker", labels("lblProductName"))
        Assert.Equal("Version 1.0.0.0 (Version 1.1.0.0 available for download)", labels("lblVersion"))
        Assert.Equal("Trial - 30 day(s) left.", labels("lblLicenceDetails"))
        Assert.Equal(New pcOSVersion().OSNameAndVersion, labels("lblOS"))
        Assert.Equal("Key: ABCD-EFGH", labels("lblLicenceKey"))
        Assert.Equal(AppDomain.CurrentDomain.GetAssemblies().Length, assemblies)

        ' 0.10 is newer than the web's 0.9.
        ShownAbout("0.10.0.0", "pc Appointment Checker Tools", Sub(about)
                                                                    labels("lblVersion") = Find(Of Label)(about, "lblVersion").Text
                                                                    Find(Of Button)(about, "pbOk").PerformClick()
                                                                End Sub)
        ' No download note appears, so the version parts are compared as numbers: 10 beats 9,
        ' though "0.10" sorts before "0.9" as text.
        Assert.Equal("Version 0.10.0.0", labels("lblVersion"))
    End Sub

    <Fact>
    Public Sub TheAboutBoxButtonsAndLinksReachTheirPrograms()
        ' The mail link's subject uses the forms assembly's product and version, read from its
        ' attributes, because under a test host Mono would name the calling assembly instead.
        Dim mail As String = "mailto:Support@ContosoSoftware.example?subject=Support for: " & FormsProduct & " - " & FormsVersion
        Dim opener As String = OpenerFor("http://www.ContosoSoftware.example", mail, "msinfo32.exe")
        Dim diagnostics As String = Application.ExecutablePath & ".Diagnostics"
        ' The file is deleted first, so the assertion below shows that the diagnostics button
        ' wrote it during this run.
        File.Delete(diagnostics)
        Dim shown As List(Of String) = ShownAbout("1.0.0.0", "pc Appointment Checker Tools", Sub(about)
                                                                                                   Find(Of Button)(about, "pbDianostics").PerformClick()
                                                                                                   ClickLink(Find(Of LinkLabel)(about, "LinkLabel1"))
                                                                                                   ClickLink(Find(Of LinkLabel)(about, "LinkLabel2"))
                                                                                                   Find(Of Button)(about, "pbSystemInfo").PerformClick()
                                                                                               End Sub)
        Assert.True(File.Exists(diagnostics))
        ' The first box, about the new diagnostics file, gets the No answer; the second asks for
        ' the file to be attached.
        Assert.StartsWith("A diagnostic file has been created.", shown(0))
        Assert.Equal("Please attach a copy of the Diagnostics file for support on this product.", shown(1))
        ' Opened waits for all three lines because the opened programs run apart from the test.
        ' Sorting ignores the order in which they arrived.
        Assert.Equal({"http://www.ContosoSoftware.example", mail, "msinfo32.exe"}.OrderBy(Function(a) a), Opened(opener, 3).OrderBy(Function(a) a))
    End Sub
End Class
