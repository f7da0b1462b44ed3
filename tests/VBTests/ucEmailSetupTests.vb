''' <summary>
''' Tests ucEmail.ucEmailSetup. Values set in code appear in its text boxes and read back through
''' the same properties. saveSettings returns True with no message for good entries. For a bad
''' address it returns False with a message naming that field. OnAForm shows the control on a new
''' host form before setting values, and sets EnableSend last.
''' </summary>
Public Class ucEmailSetupTests
    Private Function OnAForm(ByVal sending As Boolean, ByVal from As String, ByVal recipient As String, ByVal cc As String) As ucEmail.ucEmailSetup
        Dim host As New Form
        Dim email As New ucEmail.ucEmailSetup With {.SendCheckBoxLabel = "Send the output via email when run."}
        host.Controls.Add(email)
        ' Each call makes a new host form that stays open after returning; only the first test
        ' closes its form.
        host.Show()
        email.Recipient = recipient
        email.from = from
        email.cc = cc
        email.bcc = ""
        email.Subject = "Overnight report"
        email.SMTP = "localhost"
        email.EnableSend = sending
        Return email
    End Function

    <Fact>
    Public Sub ValuesSetShowInTheBoxesAndComeBack()
        Dim email As ucEmail.ucEmailSetup = OnAForm(True, "clinic@example.com", "doctor@example.com", "nurse@example.com")
        Dim boxes = email.Controls.OfType(Of TextBox).Select(Function(t) t.Text).ToList()
        ' The text boxes appear in Controls order: To, From, CC, BCC, Subject, SMTP.
        Assert.Equal({"doctor@example.com", "clinic@example.com", "nurse@example.com", "", "Overnight report", "localhost"}, boxes)
        Assert.Equal("doctor@example.com", email.Recipient)
        Assert.Equal("localhost", email.SMTP)
        Assert.True(email.EnableSend)
        Assert.Equal("Send the output via email when run.", email.Controls.OfType(Of CheckBox).Single.Text)
        email.ParentForm.Close()
    End Sub

    <Fact>
    Public Sub saveSettingsAcceptsGoodEntries()
        Dim shown As List(Of String) = Answering(Sub()
                                                     Assert.True(OnAForm(True, "clinic@example.com", "doctor@example.com", "nurse@example.com").saveSettings())
                                                     ' With sending off and every address empty, saving
                                                     ' succeeds without any box.
                                                     Assert.True(OnAForm(False, "", "", "").saveSettings())
                                                 End Sub)
        Assert.Empty(shown)
    End Sub

    <Fact>
    Public Sub saveSettingsNamesTheWrongEntry()
        Dim shown As List(Of String) = Answering(Sub()
                                                     ' Each bad case shows one box, answered with OK,
                                                     ' naming the field: an address ending at @ in To, a
                                                     ' bare word in From.
                                                     Assert.False(OnAForm(True, "clinic@example.com", "doctor@", "").saveSettings())
                                                     Assert.False(OnAForm(True, "clinic", "doctor@example.com", "").saveSettings())
                                                     ' CC is still checked when sending is off, and a
                                                     ' doubled @ is refused.
                                                     Assert.False(OnAForm(False, "", "", "nurse@@example.com").saveSettings())
                                                 End Sub)
        Assert.Equal(3, shown.Count)
        Assert.Contains("To", shown(0))
        Assert.Contains("From", shown(1))
        Assert.Contains("CC", shown(2))
    End Sub
End Class
