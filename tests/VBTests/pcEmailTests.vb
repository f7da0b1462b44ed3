''' <summary>
''' Checks which addresses isValidEmailAddress accepts. Plain addresses with a dotted domain pass;
''' quotes, double dots, spaces, separators, a missing or repeated @, empty parts, a dotless domain
''' and the empty string all fail.
''' </summary>
Public Class pcEmailTests
    <Fact>
    Public Sub isValidEmailAddressFollowsItsRules()
        Dim mail As New pcEmail
        Assert.True(mail.isValidEmailAddress("reception@clinic.example.com"))
        Assert.True(mail.isValidEmailAddress("a@b.au"))
        Assert.False(mail.isValidEmailAddress("""x""@clinic.example"))
        Assert.False(mail.isValidEmailAddress("a..b@clinic.example"))
        Assert.False(mail.isValidEmailAddress("front desk@clinic.example"))
        Assert.False(mail.isValidEmailAddress("a@b;c"))
        Assert.False(mail.isValidEmailAddress("clinic.example"))
        Assert.False(mail.isValidEmailAddress("a@b@clinic.example"))
        Assert.False(mail.isValidEmailAddress("@clinic.example"))
        Assert.False(mail.isValidEmailAddress("a@.example"))
        Assert.False(mail.isValidEmailAddress("a@clinic."))
        ' A host name with no dot is rejected, even one that names a real machine.
        Assert.False(mail.isValidEmailAddress("doc@localhost"))
        Assert.False(mail.isValidEmailAddress(""))
    End Sub
End Class
