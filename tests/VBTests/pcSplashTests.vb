''' <summary>
''' Tests pcSplash. Called with True, it works out the trial days or asks for registration; called
''' with a licence text, it shows that text; either way it compares the running version with what
''' the AvailableVersions service reports. The constructor points every test at the shared registry
''' folder and the AvailableVersions address before any registry access. The splash keeps the main
''' form disabled until it closes, and it closes only after MainProgramIsReady has been called and
''' its displayDuration has passed. Form positions are saved and reloaded under the form's name.
''' </summary>
Public Class pcSplashTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test. UseFreshRegistry
    ''' acts only on its first call, so all tests share one registry folder.
    ''' </summary>
    Public Sub New()
        UseFreshRegistry()
        AvailableVersionsUrl = AvailableVersionsStandIn
    End Sub

    ''' <summary>
    ''' Runs the message loop by hand every 10 ms so the splash's timer can fire on this thread. It
    ''' gives up after about five seconds, so a condition that never comes true ends the wait and
    ''' the next assert reports the failure.
    ''' </summary>
    Private Sub PumpUntil(ByVal done As Func(Of Boolean))
        Dim waited As Stopwatch = Stopwatch.StartNew()
        Do Until done() OrElse waited.ElapsedMilliseconds > 5000
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' A 30-day trial with a 100 ms display keeps the automatic close quick. An empty key leaves
    ''' the decision to the trial dates, and the tests pass a wrong key to end the trial early.
    ''' </summary>
    Private Function Splash(ByVal installed As Date, ByVal key As String) As pcSplash
        Return New pcSplash With {.InstallDate = installed, .TrialPeriod = 30, .UserName = "Example Clinic", .LicenceKey = key, .PurchaseLink = "purchase.htm", .displayDuration = 100}
    End Function

    <Fact>
    Public Sub InTheTrialTheSplashShowsTheDaysLeftAndTheTimerClosesIt()
        Using main As New Form
            main.Show()
            ' Installed 10.5 days ago with a 30-day period, so 19.5 days remain. The label reports
            ' 20 days left and an expiry twenty days from today.
            Dim trial As pcSplash = Splash(Date.Now.AddDays(-10.5), "")
            Assert.Empty(Answering(Sub() trial.ShowSplash(main, "1.0.0.0", "pc Appointment Checker Tools", True)))
            Assert.True(trial.isTrial)
            Assert.False(trial.isRegistered)
            Assert.Equal("Trial: 20 day(s) left. Expires " & Date.Now.AddDays(20).ToShortDateString, Find(Of Label)(trial, "lblLicenceDetails").Text)
            Assert.DoesNotContain("available", Find(Of Label)(trial, "lblUpgradeVersion").Text)
            ' While the splash is up, the main form stays disabled.
            Assert.False(main.Enabled)
            ' Here MainProgramIsReady comes before displayDuration has passed, so the splash stays
            ' visible until its own timer closes it.
            trial.MainProgramIsReady()
            Assert.True(trial.Visible)
            PumpUntil(Function() Not trial.Visible)
            Assert.False(trial.Visible)
            Assert.True(main.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub WithoutTheCheckTheSplashShowsTheDetailsAndTheUpgrade()
        Using main As New Form
            main.Show()
            Dim plain As pcSplash = Splash(Date.Now, "")
            Dim shown As List(Of String) = Answering(Sub() plain.ShowSplash(main, "1.0.0.0", "pc Appointment Referral Checker", "Licenced to Example Clinic"))
            Assert.Equal({"A newer version (1.1.0.0) is available for downloading"}, shown)
            Assert.EndsWith(" (Version 1.1.0.0 available for download)", Find(Of Label)(plain, "lblUpgradeVersion").Text)
            Assert.Equal("Licenced to Example Clinic", Find(Of Label)(plain, "lblLicenceDetails").Text)
            ' This time the 100 ms display has long passed, so MainProgramIsReady hides the splash
            ' at once and re-enables the main form.
            Dim ticked As Stopwatch = Stopwatch.StartNew()
            PumpUntil(Function() ticked.ElapsedMilliseconds > 500)
            Assert.True(plain.Visible)
            Assert.False(main.Enabled)
            plain.MainProgramIsReady()
            Assert.False(plain.Visible)
            Assert.True(main.Enabled)

            ' The running version is the web's, or newer by a part of more digits (0.10 after 0.9).
            For Each running As String() In {New String() {"1.1.0.0", "pc Appointment Referral Checker"}, New String() {"0.10.0.0", "pc Appointment Checker Tools"}}
                Dim current As pcSplash = Splash(Date.Now, "")
                Assert.Empty(Answering(Sub() current.ShowSplash(main, running(0), running(1), "Licenced to Example Clinic")))
                Assert.DoesNotContain("available", Find(Of Label)(current, "lblUpgradeVersion").Text)
                ' Closing each splash here puts the main form back before the next case.
                current.MainProgramIsReady()
            Next
        End Using
    End Sub
    <Fact>
    Public Sub PastTheTrialOrWithAWrongKeyRegistrationIsAsked()
        ' These are two ways to end up unregistered: forty days past install on a 30-day trial, or
        ' a wrong key one day in.
        For Each expired As pcSplash In {Splash(Date.Now.AddDays(-40), ""), Splash(Date.Now.AddDays(-1), "ABCD-EFGH-IJKL-MNOP")}
            Using main As New Form
                main.Show()
                Dim details As String = Nothing
                Dim registration As pcRegisterApplication = Nothing
                ' Handling answers the expiry box with OK. It cancels the registration form from
                ' the message loop and reads the licence label while that form is still open.
                Dim shown As List(Of String) = Handling(Sub() expired.ShowSplash(main, "1.0.0.0", "pc Appointment Checker Tools", True),
                                                        Sub(form)
                                                            If TypeOf form Is pcRegisterApplication Then
                                                                registration = CType(form, pcRegisterApplication)
                                                                ' The label is read while registration is being
                                                                ' asked, which is when it must already say the trial
                                                                ' has expired.
                                                                details = Find(Of Label)(expired, "lblLicenceDetails").Text
                                                                Find(Of Button)(form, "pbCancel").PerformClick()
                                                            End If
                                                        End Sub)
                Assert.Equal({"Your trial period has expired. You must purchase a licence to continue using this product"}, shown)
                Assert.Equal("Trial expired", details)
                Assert.NotNull(registration)
                Assert.False(expired.isTrial)
                Assert.False(expired.isRegistered)
                ' After expiry and a cancelled registration, the splash asks the application to
                ' exit.
                Assert.True(ExitWasRequested())
            End Using
        Next
    End Sub

    <Fact>
    Public Sub FormPositionsAreSavedAndRestoredByName()
        ' A plain pcSplash is enough for its position helpers.
        Dim positions As New pcSplash
        Using saved As New Form With {.Bounds = New Rectangle(110, 120, 430, 340)}, restored As New Form
            positions.SaveFormPosition(saved)
            positions.LoadFormPosition(restored)
            Assert.Equal(saved.Bounds, restored.Bounds)

            ' A minimised form does not overwrite its saved position, so Left reads back as 110,
            ' not 5.
            saved.WindowState = FormWindowState.Minimized
            saved.Left = 5
            positions.SaveFormPosition(saved)
            positions.LoadFormPosition(restored)
            Assert.Equal(110, restored.Left)
        End Using
        ' The child is saved under its name, frmChild. A top-level form with no name therefore
        ' still loads the bounds saved first.
        Using parent As New Form With {.IsMdiContainer = True}
            Dim child As New Form With {.Name = "frmChild", .MdiParent = parent, .Bounds = New Rectangle(15, 25, 200, 150)}
            Dim again As New Form With {.Name = "frmChild", .MdiParent = parent}
            positions.SaveFormPosition(child)
            positions.LoadFormPosition(again)
            Assert.Equal(child.Bounds, again.Bounds)
            Using topLevel As New Form
                positions.LoadFormPosition(topLevel)
                Assert.Equal(New Rectangle(110, 120, 430, 340), topLevel.Bounds)
            End Using
        End Using
    End Sub
End Class
