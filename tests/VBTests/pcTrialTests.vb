''' <summary>
''' Tests pcTrial.CheckRegistration, which sets isTrial, isRegistered, days left and expiry date. It
''' works from the install date and trial period, or from a fixed end date when IsFixedTrialDate is
''' set. A wrong licence key ends the trial unregistered. Checked builds a 30-day trial and runs the
''' check once.
''' </summary>
Public Class pcTrialTests
    Private Function Checked(ByVal installed As Date, ByVal key As String) As pcTrial
        Dim trial As New pcTrial With {.TrialPeriod = 30, .InstallDate = installed, .UserName = "Example Clinic", .LicenceKey = key, .ApplicationName = "pc Appointment Referral Checker"}
        trial.CheckRegistration()
        Return trial
    End Function

    <Fact>
    Public Sub InsideTheTrialPeriodIsATrial()
        ' 10.5 days into a 30-day trial leaves 19.5 days, reported as 20, with expiry twenty days
        ' from today. MachineName is filled in from the environment.
        Dim trial As pcTrial = Checked(Date.Now.AddDays(-10.5), "")
        Assert.True(trial.isTrial)
        Assert.False(trial.isRegistered)
        Assert.Equal(20, trial.TrialPeriodLeft)
        Assert.Equal(Date.Now.AddDays(20).ToShortDateString, trial.TrialExpires)
        Assert.Equal(System.Environment.MachineName, trial.MachineName)
    End Sub

    <Fact>
    Public Sub AfterTheTrialPeriodIsNeitherTrialNorRegistered()
        ' 31 days exceeds the 30-day period.
        Dim trial As pcTrial = Checked(Date.Now.AddDays(-31), "")
        Assert.False(trial.isTrial)
        Assert.False(trial.isRegistered)
    End Sub

    <Fact>
    Public Sub AFixedEndDateDecidesTheTrial()
        ' The fixed end date overrides the install date: 5.5 days ahead reports 5 days left, even
        ' though installation was 100 days ago.
        Dim trial As New pcTrial With {.IsFixedTrialDate = True, .FixedTrialEndDate = Date.Now.AddDays(5.5), .InstallDate = Date.Now.AddDays(-100), .TrialPeriod = 30}
        trial.CheckRegistration()
        Assert.True(trial.isTrial)
        Assert.Equal(5, trial.TrialPeriodLeft)
        Assert.Equal(trial.FixedTrialEndDate.ToShortDateString, trial.TrialExpires)
        ' Moving the fixed date into the past and checking again ends the trial.
        trial.FixedTrialEndDate = Date.Now.AddDays(-2)
        trial.CheckRegistration()
        Assert.False(trial.isTrial)
    End Sub

    <Fact>
    Public Sub AWrongKeyEndsTheTrialUnregistered()
        ' A non-empty wrong key ends the trial even one day after installing.
        Dim trial As pcTrial = Checked(Date.Now.AddDays(-1), "ABCD-EFGH-IJKL-MNOP")
        Assert.False(trial.isTrial)
        Assert.False(trial.isRegistered)
    End Sub
End Class
