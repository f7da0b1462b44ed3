' Shows a timed, fading splash screen over a main form and runs a trial-or-licence check before
' it. ShowSplash fills in the labels, disables the main form, shows the splash and starts
' tmrSplash. Two events must both happen before the splash fades and the main form is re-enabled:
' the timer's tick and a call to MainProgramIsReady. The m_MainProgramReady flag and the timer's
' Enabled state record which came first. Trial days are counted from InstallDate or from a fixed
' end date. A registry helper pair saves and restores window bounds.
Option Explicit On 
Option Strict On

Imports System.drawing.Drawing2D

Public Class pcSplash

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Declare Auto Function GetSystemMetrics Lib "user32" (ByVal value As Int32) As Int32
    Const SM_REMOTESESSION As Int32 = &H1000

    Private m_MainForm As System.Windows.Forms.Form
    Private m_MainProgramReady As Boolean
    Private m_PurchaseLink As String
    Private m_LicenceKey As String
    Private m_UserName As String
    Private m_isRegistered As Boolean
    Private m_isTrial As Boolean
    Private m_installDate As Date
    ''' <summary>
    ''' Trial length in days, counted from m_installDate. It is used only while
    ''' m_isFixedTrialEndDate is False.
    ''' </summary>
    Private m_trialPeriod As Integer = 0
    Private m_trialPeriodLeft As Object
    Private m_fixedTrialEndDate As Date
    Private m_isFixedTrialEndDate As Boolean
    Private m_applicationName As String
    Private m_MachineName As String

    ''' <summary>
    ''' Kept only for the getter. The setter also pushes the value into tmrSplash.Interval.
    ''' </summary>
    Private m_splashduration As Long
    Private m_initialOpacity As Double = 0.95
    Private m_fadeDecriments As Double = 0.01

    <System.ComponentModel.Description("The name of the machine the application is on.")> _
    Public ReadOnly Property MachineName() As String
        Get
            Return m_MachineName
        End Get
    End Property

    <System.ComponentModel.Description("Is the application Licenced.")> _
    Public ReadOnly Property isRegistered() As Boolean
        Get
            Return m_isRegistered
        End Get
    End Property

    <System.ComponentModel.Description("Number of days left in the trial.")> _
    Public ReadOnly Property TrialPeriodLeft() As Integer
        Get
            ' TimeSpan.Days drops the partial day. For example, an end date 2.7 days away gives 2,
            ' and one 0.5 days past gives 0, not -1.
            If m_isFixedTrialEndDate = True Then
                Return m_fixedTrialEndDate.Subtract(Date.Now).Days()
            Else
                ' Days elapsed since install are subtracted from the trial length. For example,
                ' TrialPeriod 30 with an install 31 days and a few hours ago gives 30 - 31 = -1.
                Return m_trialPeriod - Date.Now.Subtract(m_installDate).Days
            End If
        End Get
    End Property

    <System.ComponentModel.Description("Is the trial to end on a specified date?")> _
    Public Property IsFixedTrialDate() As Boolean
        Get
            Return m_isFixedTrialEndDate
        End Get
        Set(ByVal Value As Boolean)
            m_isFixedTrialEndDate = Value
        End Set
    End Property

    <System.ComponentModel.Description("Fixed Date trial to end on.")> _
    Public Property FixedTrialEndDate() As Date
        Get
            Return m_fixedTrialEndDate
        End Get
        Set(ByVal Value As Date)
            m_fixedTrialEndDate = Value
        End Set
    End Property

    <System.ComponentModel.Description("Date the trial will end on.")> _
    Public ReadOnly Property TrialExpires() As String
        Get
            If m_isFixedTrialEndDate = True Then
                Return m_fixedTrialEndDate.ToShortDateString()
            Else
                ' Adds the remaining whole days to the current moment. The expiry date therefore
                ' follows TrialPeriodLeft, including its truncation.
                Return Date.Now.Add(System.TimeSpan.FromDays(TrialPeriodLeft)).ToShortDateString()
            End If
        End Get
    End Property

    <System.ComponentModel.Description("Is the application running in trial mode.")> _
    Public ReadOnly Property isTrial() As Boolean
        Get
            Return m_isTrial
        End Get
    End Property

    <System.ComponentModel.Description("Number of days the trial will run.")> _
    Public Property TrialPeriod() As Integer
        Get
            ' With a fixed end date, the getter reports the days remaining rather than the stored
            ' m_trialPeriod. Reading the property back may therefore not return what was set.
            If m_isFixedTrialEndDate = True Then
                Return m_fixedTrialEndDate.Subtract(Date.Now).Days()
            Else
                Return m_trialPeriod
            End If
        End Get
        Set(ByVal Value As Integer)
            m_trialPeriod = Value
        End Set
    End Property

    <System.ComponentModel.Description("How opaque the splash screen will be.")> _
    Public Property InitialOpacity() As Double
        Get
            Return m_initialOpacity
        End Get
        Set(ByVal Value As Double)
            m_initialOpacity = Value
        End Set
    End Property

    <System.ComponentModel.Description("How quicky the splash screen will fade.")> _
    Public Property FadeDecriment() As Double
        Get
            Return m_fadeDecriments
        End Get
        Set(ByVal Value As Double)
            m_fadeDecriments = Value
        End Set
    End Property

    <System.ComponentModel.Description("Name of the application running.")> _
    Public Property ApplicationName() As String
        Get
            Return m_applicationName
        End Get
        Set(ByVal Value As String)
            m_applicationName = Value
        End Set
    End Property

    <System.ComponentModel.Description("Date the application was installed.")> _
    Public Property InstallDate() As Date
        Get
            Return m_installDate
        End Get
        Set(ByVal Value As Date)
            m_installDate = Value
        End Set
    End Property

    <System.ComponentModel.Description("http link for purchases.")> _
    Public Property PurchaseLink() As String
        Get
            Return m_PurchaseLink
        End Get
        Set(ByVal Value As String)
            m_PurchaseLink = Value
        End Set
    End Property

    <System.ComponentModel.Description("Name of the user the applicaton is registered to.")> _
    Public Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(ByVal Value As String)
            m_UserName = Value
        End Set
    End Property

    <System.ComponentModel.Description("The licence key for the installation.")> _
    Public Property LicenceKey() As String
        Get
            Return m_LicenceKey
        End Get
        Set(ByVal Value As String)
            m_LicenceKey = Value
        End Set
    End Property

    <System.ComponentModel.Description("The duration to show the splash screen in miliseconds.")> _
    Public Property displayDuration() As Long
        Get
            Return m_splashduration
        End Get
        Set(ByVal Value As Long)
            m_splashduration = Value
            ' CInt throws an OverflowException for values beyond the Int32 range, so durations
            ' must fit in an Int32 of milliseconds.
            Me.tmrSplash.Interval = CInt(Value)
        End Set
    End Property

    Public Sub ShowSplash(ByVal MainForm As System.Windows.Forms.Form, ByVal ProductVersion As String, ByVal ProductName As String, ByVal HandleLicenceCheck As Boolean)
        ' The registration helper supplies the machine name and, when the key fails validation,
        ' the registration dialog whose result is read back below.
        Dim registryKey As pcRegisterApplication = New pcRegisterApplication()
        Dim licence As pcLicence

        m_applicationName = ProductName
        If Date.Now.Subtract(m_installDate).Days < 0 Then
            m_trialPeriodLeft = -1
        End If
        m_MachineName = CStr(registryKey.MachineName())

        'Check install date
        If HandleLicenceCheck = True Then
            ' The licence path is taken once the trial has run out or any key is set. A key that
            ' is set overrides days still left. Zero days left still counts as trial.
            If (Me.TrialPeriodLeft < 0 Or LicenceKey <> "") Then
                m_isTrial = False
                licence = New pcLicence(UserName, LicenceKey)
                licence.ApplicationName = m_applicationName
                licence.MachineName = m_MachineName

                If CBool(licence.isValidKey) Then
                    ' The splash is displayed before the registration flag is set, and the trial
                    ' flags are already cleared.
                    vDisplaySplashScreen(MainForm, ProductVersion, ProductName, "Licenced to " & UserName)
                    m_isRegistered = True
                Else
                    vDisplaySplashScreen(MainForm, ProductVersion, ProductName, "Trial expired")

                    ' The splash is already visible and the main form disabled when this message
                    ' and the registration dialog appear on top.
                    MsgBox("Your trial period has expired. You must purchase a licence to continue using this product", vbCritical Or vbOKOnly, "Trial Period Expired")
                    registryKey.PurchaseLink = m_PurchaseLink
                    registryKey.ApplicationName = m_applicationName
                    registryKey.ShowDialog()

                    If Not CBool(registryKey.isRegistered) Then
                        ' Application.Exit is reached when the dialog reports no registration, so
                        ' the program closes instead of continuing unlicensed.
                        Application.Exit()
                    Else
                        m_isRegistered = CBool(registryKey.isRegistered)
                        m_UserName = registryKey.efName.Text
                        m_LicenceKey = registryKey.efKey.Text
                    End If
                End If
            Else
                m_isTrial = True
                ' The message is built from TrialPeriodLeft and TrialExpires, so both follow the
                ' fixed date or install date in the same way.
                Me.vDisplaySplashScreen(MainForm, ProductVersion, ProductName, "Trial: " & Me.TrialPeriodLeft.ToString() & " day(s) left. Expires " & Me.TrialExpires)
                m_isRegistered = False
            End If
        End If
    End Sub

    Public Sub ShowSplash(ByVal MainForm As System.Windows.Forms.Form, ByVal ProductVersion As String, ByVal ProductName As String)
        vDisplaySplashScreen(MainForm, ProductVersion, ProductName, "")
    End Sub

    Public Sub ShowSplash(ByVal MainForm As System.Windows.Forms.Form, ByVal ProductVersion As String, ByVal ProductName As String, ByVal LicenceDetails As String)
        vDisplaySplashScreen(MainForm, ProductVersion, ProductName, LicenceDetails)
    End Sub

    Private Sub vDisplaySplashScreen(ByVal MainForm As System.Windows.Forms.Form, ByVal ProductVersion As String, ByVal ProductName As String, ByVal LicenceDetails As String)
        Dim OSVersion As pcOSVersion = New pcOSVersion()
        Dim availableVersion As String
        Dim isNewerOnWeb As Boolean

        m_MainForm = MainForm
        ' The main form stays disabled until tmrSplash_Tick or MainProgramIsReady closes the
        ' splash.
        m_MainForm.Enabled = False

        m_MainProgramReady = False
        ' Making the main form the owner keeps the splash above it.
        Me.Owner = Me.m_MainForm

        Me.lblVersion.Text = "Version " & ProductVersion

        ' Any string other than "N/A" is parsed by the Version class. Version throws if either
        ' string is not in major.minor[.build[.revision]] form.
        availableVersion = GetLatestWebVersion(ProductName)

        ' "N/A" means no web version could be found. Versions compare part by part as numbers.
        isNewerOnWeb = (availableVersion <> "N/A") AndAlso New Version(ProductVersion) < New Version(availableVersion)
        If isNewerOnWeb Then
            ' The note is appended to the label's existing text, so each call adds it again.
            Me.lblUpgradeVersion.Text &= " (Version " & availableVersion & " available for download)"
        End If

        Me.lblProductName.Text = ProductName
        Me.lblLicenceDetails.Text = LicenceDetails

        If OSVersion.isTerminalServicesSession Then
            ' Terminal-services sessions get a fully opaque splash, and closeSpashScreen skips the
            ' fade there as well.
            Me.Opacity = 1
        Else
            Me.Opacity = Me.m_initialOpacity
        End If
        Me.Show()
        ' Refresh paints the splash now, before the modal message box below blocks the thread.
        Me.Refresh()

        If isNewerOnWeb Then
            MsgBox("A newer version (" & availableVersion & ") is available for downloading", MsgBoxStyle.Information, "Upgrade available")
        End If

        ' The timer starts only after any upgrade message is dismissed, so displayDuration is
        ' counted from that point.
        Me.tmrSplash.Enabled = True
    End Sub

    Private Function GetLatestWebVersion(ByVal productName As String) As String
        Dim AvailFile As pcAvailableVersions = New pcAvailableVersions()

        Return AvailFile.latestVersionOnWeb(productName)
    End Function

    ''' <summary>
    ''' If the timer has already ticked, its Enabled is False and the splash closes here. Otherwise
    ''' the flag set here lets tmrSplash_Tick close it later.
    ''' </summary>
    Public Sub MainProgramIsReady()
        m_MainProgramReady = True

        If Me.tmrSplash.Enabled = False Then
            closeSpashScreen()
            ' Guards against a call made before any splash was displayed, when no main form has
            ' been stored.
            If Not m_MainForm Is Nothing Then
                m_MainForm.Enabled = True
            End If
        End If
    End Sub

    Private Sub closeSpashScreen()
        Dim OSVersion As pcOSVersion = New pcOSVersion()

        'fade out splash screen
        If Not OSVersion.isTerminalServicesSession Then
            Dim f As Single

            ' The loop steps Opacity down by FadeDecriment with no wait between steps. With the
            ' defaults 0.95 and 0.01, that is about 85 steps down to 0.1, after which the form is
            ' hidden.
            For f = CSng(Me.Opacity) To 0.1 Step CSng(Me.m_fadeDecriments * -1)
                Me.Opacity = f
            Next
        End If

        Me.Hide()
    End Sub

    Private Function GetGradienBrush(ByVal bgp As Rectangle, ByVal Color1 As Color, ByVal Color2 As Color) As System.Drawing.Brush
        Dim lgBrush As LinearGradientBrush

        ' The angle of 90 degrees runs the gradient from the top of the rectangle to its bottom.
        lgBrush = New LinearGradientBrush(bgp, Color1, Color2, 90.0F, True)
        ' The blend rises from Color1 at the top to 60% of the way to Color2 at the bottom edge.
        ' The caller owns the brush and must dispose it.
        lgBrush.SetBlendTriangularShape(1.0F, 0.6F)

        Return lgBrush
    End Function

    Private Sub tmrSplash_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSplash.Tick
        ' One-shot: the timer is switched off at the first tick. MainProgramIsReady then reads
        ' Enabled = False as "time has elapsed".
        Me.tmrSplash.Enabled = False

        If m_MainProgramReady Then
            closeSpashScreen()
            m_MainForm.Enabled = True
        End If
    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        Dim OSVersion As pcOSVersion = New pcOSVersion()
        Dim panel As Panel
        Dim bg As Brush

        ' In terminal-services sessions, no gradient is painted and the panel keeps its normal
        ' background.
        If Not OSVersion.isTerminalServicesSession Then
            panel = CType(sender, Panel)
            Dim bgp As Rectangle = New Rectangle(0, 0, panel.Width, panel.Height)
            bg = GetGradienBrush(bgp, Color.FromKnownColor(KnownColor.Highlight), Color.FromKnownColor(KnownColor.White))

            e.Graphics.FillRectangle(bg, bgp)
            bg.Dispose()
        End If
    End Sub

    Public Sub LoadFormPosition(ByVal form As System.Windows.Forms.Form)
        Try
            ' CreateSubKey opens or creates the key under HKEY_LOCAL_MACHINE. Any failure here or
            ' below is swallowed, and the form keeps its current bounds.
            Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\ElsaRix\" & Application.ProductName() & "\WindowSettings")

            ' Top-level forms share the unprefixed values, so every non-MDI form restores the same
            ' bounds. MDI children use values prefixed with their Name.
            If IsNothing(form.MdiParent) Then
                ' A missing value converts to 0 and is skipped. A stored 0 is skipped too, so a
                ' form saved at Left 0 keeps its designer position.
                If CInt(regKey.GetValue("Left")) <> 0 Then
                    form.Left = CInt(regKey.GetValue("Left"))
                End If
                If CInt(regKey.GetValue("Top")) <> 0 Then
                    form.Top = CInt(regKey.GetValue("Top"))
                End If
                If CInt(regKey.GetValue("Width")) <> 0 Then
                    form.Width = CInt(regKey.GetValue("Width"))
                End If
                If CInt(regKey.GetValue("Height")) <> 0 Then
                    form.Height = CInt(regKey.GetValue("Height"))
                End If
            Else
                If CInt(regKey.GetValue(form.Name & "-Left")) <> 0 Then
                    form.Left = CInt(regKey.GetValue(form.Name & "-Left"))
                End If
                If CInt(regKey.GetValue(form.Name & "-Top")) <> 0 Then
                    form.Top = CInt(regKey.GetValue(form.Name & "-Top"))
                End If
                If CInt(regKey.GetValue(form.Name & "-Width")) <> 0 Then
                    form.Width = CInt(regKey.GetValue(form.Name & "-Width"))
                End If
                If CInt(regKey.GetValue(form.Name & "-Height")) <> 0 Then
                    form.Height = CInt(regKey.GetValue(form.Name & "-Height"))
                End If
            End If
            regKey.Close()
        Catch ex As Exception
            'Dont to anythig just fail gracefully
        End Try
    End Sub

    Public Sub SaveFormPosition(ByVal form As System.Windows.Forms.Form)
        ' Bounds are saved only in the Normal state, so the minimized or maximized size never
        ' overwrites the restorable one.
        If form.WindowState <> FormWindowState.Minimized And form.WindowState <> FormWindowState.Maximized Then
            Try
                Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\ElsaRix\" & Application.ProductName() & "\WindowSettings")

                If IsNothing(form.MdiParent) Then
                    ' Values are written as strings, and LoadFormPosition converts them back with
                    ' CInt.
                    regKey.SetValue("Left", form.Left.ToString())
                    regKey.SetValue("Top", form.Top.ToString())
                    regKey.SetValue("Width", form.Width.ToString())
                    regKey.SetValue("Height", form.Height.ToString())
                Else
                    regKey.SetValue(form.Name & "-Left", form.Left.ToString())
                    regKey.SetValue(form.Name & "-Top", form.Top.ToString())
                    regKey.SetValue(form.Name & "-Width", form.Width.ToString())
                    regKey.SetValue(form.Name & "-Height", form.Height.ToString())
                End If
                regKey.Close()
            Catch ex As Exception
                'Dont to anythig just fail gracefully
            End Try
        End If
    End Sub
End Class
