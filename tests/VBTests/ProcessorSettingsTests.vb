Imports Microsoft.Win32

''' <summary>
''' Checks how processor reads and writes values under its registry key: a saved value is read back,
''' a missing subkey is created without touching the caller's value, and
''' RetrieveAllApplicationSettings is expected to report failure until both install values are
''' stored. The constructor gives each test a fresh registry and deletes the product key, so no
''' value carries over from an earlier test.
''' </summary>
Public Class ProcessorSettingsTests
    Private Const ProductKey As String = "Software\ElsaRix\pc Appointment Referral Checker"

    Public Sub New()
        ' UseFreshRegistry must run before the first registry access, because Mono reads its
        ' registry path only then. The folder is set once per process, so the key is deleted
        ' afterwards to clear what earlier tests left.
        UseFreshRegistry()
        Registry.LocalMachine.DeleteSubKeyTree(ProductKey, False)
    End Sub

    <Fact>
    Public Sub SavedSettingIsReadBack()
        processor.SaveApplicationSetting("ApplicationSettings", "Subject", "Overnight report")
        Dim value As Object = Nothing
        processor.GetApplicationSetting("ApplicationSettings", "Subject", value)
        Assert.Equal("Overnight report", value)
        ' Reading a name that is not stored sets the value to Nothing, unlike the missing subkey
        ' in the next test, which leaves the caller's value alone.
        processor.GetApplicationSetting("ApplicationSettings", "NoSuchValue", value)
        Assert.Null(value)
    End Sub

    <Fact>
    Public Sub AMissingSubkeyIsCreatedAndLeavesTheCallersValue()
        Dim value As Object = "caller's default"
        processor.GetApplicationSetting("Window", "Width", value)
        Assert.Equal("caller's default", value)
        Assert.NotNull(Registry.LocalMachine.OpenSubKey(ProductKey & "\Window"))
    End Sub

    <Fact>
    Public Sub RetrieveAllApplicationSettingsNeedsTheInstallValues()
        processor.SaveApplicationSetting("ApplicationSettings", "LicKey", "OLD-KEY")
        processor.SaveApplicationSetting("ApplicationSettings", "LicenceKey", "NEW-KEY")
        processor.SaveApplicationSetting("ApplicationSettings", "AppointmentDays", 21)
        ' The licence keys and report days alone are not enough: without the install timestamp the
        ' call reports failure.
        Assert.False(processor.RetrieveAllApplicationSettings())

        Dim installed As New Date(2026, 11, 1, 12, 0, 0)
        ' The install date is stored as its OLE Automation number in text form, and is expected
        ' back as the same Date in m_installDate.
        processor.SaveApplicationSetting("ApplicationSettings", "Timestamp", installed.ToOADate.ToString)
        Assert.False(processor.RetrieveAllApplicationSettings())
        processor.SaveApplicationSetting("ApplicationSettings", "TimestampHash", "hash")
        Assert.True(processor.RetrieveAllApplicationSettings())
        Assert.Equal(installed, processor.m_installDate)
        ' With both LicKey and LicenceKey stored, the value under LicenceKey is the one expected.
        Assert.Equal("NEW-KEY", processor.m_LicenceKey)
        Assert.Equal(21, processor.m_ReportDays)
    End Sub
End Class
