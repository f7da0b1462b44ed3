

Public Class SQLTests
    <Fact>
    Public Sub ConnectionStringsNameTheirDatabase()
        UseFreshRegistry()
        Assert.Contains("Data Source=CLINIC-SERVER\HCN;", SQL.sbuildMDW3ConnectionString(0))
        Assert.Contains("Data Source=BRANCH-SERVER\HCN;", SQL.sbuildMDW3ConnectionString(1))
        processor.gsPath = "/data/clinic"
        processor.gsDatabase = "referrals.mdb"
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=/data/clinic/referrals.mdb", SQL.sBuildConnectionString())
    End Sub

    <Fact>
    Public Sub sBuildDBDateWritesJetLiterals()
        Assert.Equal("{3/5/2024}", SQL.sBuildDBDate(New Date(2024, 3, 5)))
        Assert.Equal("NULL", SQL.sBuildDBDate(Nothing))
    End Sub

    <Fact>
    Public Sub HTMLColourFromAColourAndFromAName()
        Assert.Equal("#123456", processor.HTMLColour(Color.FromArgb(&H12, &H34, &H56)))
        Assert.Equal("Red", processor.HTMLColour(Color.Red))
        Assert.Equal("Red", processor.HTMLColour("Red"))
    End Sub
End Class
