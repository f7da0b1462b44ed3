''' <summary>
''' Checks that pcLicence.isValidKey rejects a key that does not match, whether or not the machine,
''' application or user name is changed afterwards, and that it also rejects a Nothing key.
''' </summary>
Public Class pcLicenceTests
    <Fact>
    Public Sub RefusesAWrongKeyForAnyUserMachineOrApplication()
        Dim licence As New pcLicence("Example Clinic", "ABCD - EFGH - IJKL - MNOP")
        Assert.False(CBool(licence.isValidKey()))
        licence.MachineName = "OTHERMACHINE"
        Assert.False(CBool(licence.isValidKey()))
        licence.ApplicationName = "Another Application"
        Assert.False(CBool(licence.isValidKey()))
        licence.UserName = "Another Clinic"
        Assert.False(CBool(licence.isValidKey()))
        Assert.False(CBool(New pcLicence("Example Clinic", Nothing).isValidKey()))
    End Sub
End Class
