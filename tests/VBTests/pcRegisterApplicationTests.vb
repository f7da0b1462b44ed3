''' <summary>
''' Drives pcRegisterApplication as a user would. A wrong key shows a single invalid-key message and
''' leaves the form unregistered, and so does Cancel. The purchase link opens the purchase address
''' with the machine name added as comp.
''' </summary>
Public Class pcRegisterApplicationTests
    <Fact>
    Public Sub AWrongKeyOrCancelLeavesItUnregistered()
        Dim purchase As String = "http://www.example.com/purchase.htm"
        ' This is set up before the form is shown, so the recorder is first on PATH by the time
        ' the link is clicked at the end.
        Dim opener As String = OpenerFor(purchase & "?comp=" & Environment.MachineName)
        Using registration As New pcRegisterApplication With {.ApplicationName = "pc Appointment Referral Checker", .PurchaseLink = purchase}
            registration.Show()
            Assert.Equal(Environment.MachineName, Find(Of TextBox)(registration, "efMachineName").Text)
            Find(Of TextBox)(registration, "efName").Text = "Example Clinic"
            Find(Of TextBox)(registration, "efKey").Text = "ABCD-EFGH-IJKL-MNOP"
            ' Answering collects the message box that the OK click raises and answers it with OK,
            ' so the click can return.
            Dim shown As List(Of String) = Answering(Sub() Find(Of Button)(registration, "pbOk").PerformClick())
            Assert.Equal({"An invalid key has been entered. Please check your licence key and organisation name and try again."}, shown)
            Assert.False(CBool(registration.isRegistered))
            Find(Of Button)(registration, "pbCancel").PerformClick()
            Assert.False(CBool(registration.isRegistered))
            ClickLink(Find(Of LinkLabel)(registration, "llPurchaseLink"))
        End Using
        Assert.Equal({purchase & "?comp=" & Environment.MachineName}, Opened(opener, 1))
    End Sub
End Class
