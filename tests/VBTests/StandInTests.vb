Imports System.IO

''' <summary>
''' Checks what pcOSVersion reports on a machine that is not Windows, version lookup through the
''' service at AvailableVersionsStandIn, and mail sent through the local SMTP server, whose stored
''' messages MailWithSubject reads back. Tests that change AvailableVersionsUrl restore it in
''' Finally, because later tests share the setting.
''' </summary>
Public Class StandInTests
    <Fact>
    Public Sub pcOSVersionDescribesAMachineThatIsNotWindows()
        Dim os As New pcOSVersion
        ' The OS name is Unknown off Windows, so only the service pack text follows it.
        Assert.Equal("Unknown - " & Environment.OSVersion.ServicePack, os.OSNameAndVersion)
        Assert.Equal(os.OSNameAndVersion & " - " & Environment.OSVersion.Version.ToString, os.OSNameAndVersionAndBuild)
        Assert.False(os.isTerminalServicesSession)
        Assert.Equal("Undefined", os.productInfo)
        Assert.False(os.isRunningOnVista)
        Assert.False(os.isRunningOn2008)
    End Sub

    <Fact>
    Public Sub latestVersionOnWebAsksTheServiceAndGivesNAOtherwise()
        Dim versions As New pcAvailableVersions
        AvailableVersionsUrl = AvailableVersionsStandIn
        Assert.Equal("1.1.0.0", versions.latestVersionOnWeb("pc Appointment Referral Checker"))
        ' A product the service does not list gives N/A, and so does a service that cannot be
        ' reached.
        Assert.Equal("N/A", versions.latestVersionOnWeb("No Such Product"))
        Try
            AvailableVersionsUrl = "http://localhost:1/availableversions.asmx"
            Assert.Equal("N/A", versions.latestVersionOnWeb("pc Appointment Referral Checker"))
        Finally
            AvailableVersionsUrl = AvailableVersionsStandIn
        End Try
    End Sub

    <Fact>
    Public Sub SendMailOneAttachmentDeliversToEveryRecipient()
        Dim attachment As String = Path.GetTempFileName()
        File.WriteAllText(attachment, "attached text")
        ' A unique subject lets MailWithSubject find this message among mail that earlier runs
        ' left in the same Maildir.
        Dim subject As String = "Lines " & Guid.NewGuid.ToString("N")
        Dim body As New ArrayList From {"first line", "second line"}
        ' Recipient and bcc lists are separated by semicolons, and the cc and bcc addresses join
        ' the envelope recipients.
        Call New pcEmail().SendMailOneAttachment("clinic@example.com", "a@example.com;b@example.com;;c@example.com", subject, body, attachment, "cc@example.com", "bcc1@example.com;bcc2@example.com", "localhost")
        Dim mail As String = MailWithSubject(subject)
        Assert.NotNull(mail)
        Assert.Contains("X-RcptTo: a@example.com, b@example.com, cc@example.com, bcc1@example.com, bcc2@example.com", mail)
        Assert.DoesNotContain("c@example.com,", mail.Replace("cc@example.com,", ""))
        Assert.Contains("first line", mail)
        Assert.Contains("second line", mail)
        Assert.Contains(Path.GetFileName(attachment), mail)

        subject = "Text " & Guid.NewGuid.ToString("N")
        ' A plain string body is accepted as well as an ArrayList of lines, and the attachment, cc
        ' and bcc may all be empty.
        Call New pcEmail().SendMailOneAttachment("clinic@example.com", "a@example.com", subject, "one body", "", "", "", "localhost")
        Assert.Contains("one body", MailWithSubject(subject))
    End Sub

    <Fact>
    Public Sub SendMailOneAttachmentRaises2002ForABadAddress()
        Try
            Call New pcEmail().SendMailOneAttachment("not an address", "a@example.com", "Bad", "body", "", "", "", "localhost")
            Assert.Fail("no error raised")
        Catch ex As Exception
            ' An invalid sender raises VB error 2002, which Err still holds inside the handler.
            Assert.Equal(2002, Err.Number)
        End Try
    End Sub
End Class
