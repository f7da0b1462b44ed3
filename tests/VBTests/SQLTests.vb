

''' <summary>
''' Checks the connection strings, date literals and colour text that SQL and processor build.
''' ReferralTests then checks the referral rules read from a sample database, and the error raised
''' when the database has no tables. ReferralTests gives each test a fresh temporary folder as its
''' current folder, because the database is named by a relative file name. Dispose restores the
''' starting folder.
''' </summary>
Public Class SQLTests
    <Fact>
    Public Sub ConnectionStringsNameTheirDatabase()
        UseFreshRegistry()
        ' Index 0 names the clinical system database and index 1 the branch database, both as
        ' relative file names.
        Assert.Contains("Data Source=clinical-system.db;", SQL.sbuildMDW3ConnectionString(0))
        Assert.Contains("Data Source=branch-system.db;", SQL.sbuildMDW3ConnectionString(1))
        processor.gsPath = "/data/clinic"
        processor.gsDatabase = "referrals.mdb"
        ' The Jet string joins gsPath and gsDatabase with a forward slash.
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=/data/clinic/referrals.mdb", SQL.sBuildConnectionString())
    End Sub

    <Fact>
    Public Sub sBuildDBDateWritesJetLiterals()
        Assert.Equal("{3/5/2024}", SQL.sBuildDBDate(New Date(2024, 3, 5)))
        ' Nothing passed as a Date is that type's default value, which gives the literal NULL
        ' rather than a braced date.
        Assert.Equal("NULL", SQL.sBuildDBDate(Nothing))
    End Sub

    <Fact>
    Public Sub HTMLColourFromAColourAndFromAName()
        ' A colour built from components gives #RRGGBB hex, while a known colour and a name string
        ' both give the name.
        Assert.Equal("#123456", processor.HTMLColour(Color.FromArgb(&H12, &H34, &H56)))
        Assert.Equal("Red", processor.HTMLColour(Color.Red))
        Assert.Equal("Red", processor.HTMLColour("Red"))
    End Sub
End Class

''' <summary>The referral rules and the queries' error path, on a clinical system database in a fresh folder.</summary>
Public Class ReferralTests
    Implements IDisposable

    Private ReadOnly startFolder As String = Environment.CurrentDirectory
    ''' <summary>
    ''' Every referral below is judged against this one appointment day.
    ''' </summary>
    Private ReadOnly appointment As Date = #1/10/2030#

    Public Sub New()
        UseFreshRegistry()
        Environment.CurrentDirectory = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "clinic-" & Guid.NewGuid.ToString("N"))).FullName
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = startFolder
    End Sub

    <Fact>
    Public Sub AReferralIsValidWhenOfType3OrEndingAfterTheAppointment()
        MakeDatabase(Environment.CurrentDirectory,
            "INSERT INTO REF_HIST (RefID, PatientNo, RefDrID, Name, Address, RefDate, Period, NonStdText, RefToDate, RefToDr, DTS, RefType) VALUES " &
            "(1, 1, 'G7', 'Dr Gail Grant', '1 High St', '2019-01-01 00:00:00', 12, NULL, '2020-01-01 00:00:00', 'C3', '2019-01-01 09:00:00', 3), " &
            "(2, 2, 'G7', 'Dr Gail Grant', '1 High St', '2029-12-01 00:00:00', 3, 'Back pain', '2030-01-11 00:00:00', 'C3  ', '2029-12-01 09:30:00', 1), " &
            "(3, 2, 'H8', 'Dr Old', '2 Low St', '2029-01-01 00:00:00', 3, NULL, '2029-06-01 00:00:00', 'C3', '2029-01-01 09:00:00', 1), " &
            "(4, 3, 'G7', 'Dr Gail Grant', NULL, NULL, NULL, NULL, '2030-01-10 00:00:00', 'C3', NULL, 1), " &
            "(5, 4, 'G7', 'Dr Gail Grant', NULL, NULL, NULL, NULL, NULL, 'C3', NULL, 1), " &
            "(6, 5, 'G7', 'Dr Gail Grant', NULL, NULL, NULL, NULL, '2031-01-01 00:00:00', 'A1', NULL, 1);")

        ' Patient 1's referral ended long before the appointment, but type 3 is expected to be
        ' valid whatever its end date.
        Assert.True(processor.hasValidReferral("1", appointment, "C3"))
        ' Patient 2 has one expired referral and one ending the day after the appointment. The
        ' later one makes the patient valid, and the trailing spaces in its RefToDr still match
        ' C3.
        Assert.True(processor.hasValidReferral("2", appointment, "C3"))
        Assert.False(processor.hasValidReferral("3", appointment, "C3"))
        ' A referral ending on the appointment day itself is not valid; it must end after that
        ' day.
        Assert.False(processor.hasValidReferral("4", appointment, "C3"))
        ' A referral with a NULL end date is not valid.
        Assert.False(processor.hasValidReferral("5", appointment, "C3"))

        ' For patient 2, the fields are expected from the referral ending after the appointment,
        ' not from the older expired one.
        Dim last As processor.Referral = processor.lastValidReferral(appointment, 2, "C3")
        Assert.Equal("G7", last.RefDrID)
        Assert.Equal("Dr Gail Grant", last.RefDrName)
        Assert.Equal("1 High St", last.RefDrAddress)
        Assert.Equal(#12/1/2029#, last.RefDate)
        Assert.Equal(3, last.Period)
        Assert.Equal("Back pain", last.NonStandardText)
        Assert.Equal(#1/11/2030#, last.RefToDate)
        Assert.Equal("C3", last.RefToDr)
        Assert.Equal(#12/1/2029 9:30:00 AM#, last.DTS)
        Assert.Equal(1, last.ReferralType)
        ' Patient 5's only referral is to A1, so the result for C3 is an empty Referral whose
        ' RefToDate is Date.MinValue.
        Assert.Equal(Date.MinValue, processor.lastValidReferral(appointment, 5, "C3").RefToDate)
    End Sub

    <Fact>
    Public Sub ADatabaseWithoutTheTablesRaisesError2000()
        ' To SQLite an empty file is a database with no tables, so the dataset query fails.
        IO.File.WriteAllBytes("clinical-system.db", {})
        Dim failure As Exception = Assert.ThrowsAny(Of Exception)(Function() SQL.populateAppointmentDS(14))
        Assert.StartsWith("SQL Error in Populate Dataset - ", failure.Message)
        ' The raised VB error carries number 2000, which Err still holds once the exception has
        ' been caught.
        Assert.Equal(2000, Err.Number)
    End Sub
End Class
