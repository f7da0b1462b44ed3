' Holds a product's licence and trial settings and decides whether it runs as a trial or as a
' registered copy. The caller sets the install date, trial period or fixed end date, user name,
' licence key and application name, then calls CheckRegistration. That method fills in the machine
' name and the isTrial and isRegistered flags. The remaining-days figure is recomputed from the
' current clock on every read, so it changes over time without any further call.
Option Explicit On 

Public Class pcTrial


    'keep some global variables with respect to the registration
    Private m_LicenceKey As String
    Private m_UserName As String
    Private m_isRegistered As Boolean
    Private m_isTrial As Boolean
    Private m_installDate As Date
    Private m_trialPeriod As Integer = 0
    Private m_trialPeriodLeft
    Private m_fixedTrialEndDate As Date
    Private m_isFixedTrialEndDate As Boolean
    Private m_applicationName As String
    Private m_MachineName As String
    Private m_PurchaseLink As String
    Private m_ProductName As String

    Public ReadOnly Property ProductName() As String
        Get
            Return m_ProductName
        End Get
    End Property


    Public ReadOnly Property MachineName() As String
        Get
            Return m_MachineName
        End Get
    End Property


    Public ReadOnly Property isRegistered() As Boolean
        Get
            Return m_isRegistered
        End Get
    End Property

    ''' <summary>
    ''' With a fixed end date this counts days until that date; otherwise it takes the trial period
    ''' minus the days since install, e.g. a 30-day period installed 12 days ago gives 18. .Days
    ''' drops part days, and the result goes negative once the trial has run out.
    ''' </summary>
    Public ReadOnly Property TrialPeriodLeft() As Integer
        Get
            If m_isFixedTrialEndDate Then
                Return m_fixedTrialEndDate.Subtract(DateTime.Now).Days
            Else
                Return m_trialPeriod - System.DateTime.Now.Subtract(m_installDate).Days
            End If

        End Get
    End Property

    Public Property IsFixedTrialDate() As Boolean
        Get
            Return m_isFixedTrialEndDate
        End Get
        Set(ByVal Value As Boolean)
            m_isFixedTrialEndDate = Value
        End Set
    End Property

    Public Property FixedTrialEndDate() As Date
        Get
            Return m_fixedTrialEndDate
        End Get
        Set(ByVal Value As Date)
            m_fixedTrialEndDate = Value
        End Set
    End Property

    Public ReadOnly Property TrialExpires() As String
        Get
            'if we have a fixed trial end date, return that, otherwise 
            'calculate the trial end based on the time left
            If m_isFixedTrialEndDate Then
                Return m_fixedTrialEndDate.ToShortDateString
            Else
                ' Adds the remaining whole days to the current time, so the shown date is roughly
                ' the install date plus the trial period. It uses the same clock-based figure as
                ' TrialPeriodLeft.
                Return CStr(Date.Now.Add(TimeSpan.FromDays(CDbl(TrialPeriodLeft))).ToShortDateString)
            End If


        End Get
    End Property


    Public ReadOnly Property isTrial() As Boolean
        Get
            Return m_isTrial
        End Get
    End Property

    Public Property TrialPeriod() As Integer
        Get
            'if we have a fixed trial end date, they return the
            'days between --- otherwise the trial period
            If m_isFixedTrialEndDate Then
                ' With a fixed end date this returns the days remaining, not the stored period.
                ' The setter still writes m_trialPeriod, which is used only once the fixed-date
                ' flag is cleared.
                Return m_fixedTrialEndDate.Subtract(DateTime.Now).Days
            Else
                Return m_trialPeriod
            End If
        End Get
        Set(ByVal Value As Integer)
            m_trialPeriod = Value
        End Set
    End Property

    Public Property ApplicationName() As String
        Get
            Return m_applicationName
        End Get
        Set(ByVal Value As String)
            m_applicationName = Value
        End Set
    End Property

    Public Property InstallDate() As Date
        Get
            Return m_installDate
        End Get
        Set(ByVal Value As Date)
            m_installDate = Value
        End Set
    End Property


    Public Property PurchaseLink() As String
        Get
            Return m_PurchaseLink
        End Get
        Set(ByVal Value As String)
            m_PurchaseLink = Value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(ByVal Value As String)
            m_UserName = Value
        End Set
    End Property

    Public Property LicenceKey() As String
        Get
            Return m_LicenceKey
        End Get
        Set(ByVal Value As String)
            m_LicenceKey = Value
        End Set
    End Property

    Public Sub CheckRegistration()
        Dim c_RegisterApp As New pcRegisterApplication
        Dim c_License As pcLicence

        'flag a clock that was set back before the install date
        If System.DateTime.Now.Subtract(m_installDate).Days < 0 Then
            m_trialPeriodLeft = -1
        End If

        'get the machine name
        m_MachineName = CStr(c_RegisterApp.MachineName)

        ' Takes the licence path when the trial has expired or when any key has been entered, so
        ' entering a key during the trial ends trial mode at once. In VB string comparison Nothing
        ' equals "", so a null key counts as empty.
        If TrialPeriodLeft < 0 Or Not LicenceKey = "" Then
            m_isTrial = False
            ' Every value the licence check uses, including the machine name fetched above, is set
            ' before isValidKey is read.
            c_License = New pcLicence(UserName, LicenceKey)
            c_License.ApplicationName = m_applicationName
            c_License.MachineName = m_MachineName

            If c_License.isValidKey Then
                m_isRegistered = True
            Else
                m_isRegistered = False
            End If

        Else 'they are in trial mode
            ' A remaining count of exactly 0 still lands here, so the last day of the trial is
            ' usable.
            m_isTrial = True
            m_isRegistered = False
        End If

    End Sub


End Class
