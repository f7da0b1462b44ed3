Option Explicit On

'========================================================================
'
'pcLicence.vb
'
' Control to determine license status for applications
'========================================================================

''' <summary>
''' Summary of pcLicence.
''' </summary>
Public Class pcLicence

#Region " Declarations "

    Private m_MachineName As String        'The name of the machine running the application
    Private m_UserName As String           'The user that the licence was issued to (usually the company's name)
    Private m_hashkey As String            'the hashkey to compare to the licence key is the users name to 16 characters
    Private m_isValidLicence As Boolean    'true if thelicence is valid (based on the licence key entered)
    Private m_applicationName As String    ' the application name e.g. "XSS Search", "Security guardian"
    Private m_licenceKey As String

#End Region

#Region "Constuctors and init"

    'Ctor 1 - basic constructor
    '#3 - 2005-11-04) Licence key validation now working.
    ''' <summary>
    ''' Create a licence object for the supplied username and licence key
    ''' </summary>
    ''' <param name="userName"></param>
    ''' <param name="LicenceKey"></param>
    Public Sub New(ByVal userName As String, ByVal LicenceKey As String)

        m_UserName = userName

        'validate if the key is valid
        If IsNothing(LicenceKey) Then

            'no details yet, so fake something
            m_licenceKey = ""

        Else

            LicenceKey = LicenceKey.Replace("-", "")
            m_licenceKey = LicenceKey.Replace(" ", "")

            GenerateHashKey()

        End If

    End Sub      'Sub New

#End Region


    Private Function GenerateHashKey()

        'Before we can build the licence key, we have to generate the hash
        'that the licence key depends on.
        'For this function the hash should include the user name entire, first
        'four characters, plus last four characters of the Machine name, the
        'last four characters of the application name, and then added together...
        '
        'To move up or down, learn from other Licence key systems and tests...
        '

        hash(Left(m_UserName, 4) & Right(m_MachineName, 4) & Right(m_applicationName, 4))

        If m_licenceKey = m_hashkey Then
            m_isValidLicence = True
        Else
            m_isValidLicence = False
        End If

        Return Nothing
    End Function

    Public Function isValidKey()
        Return m_isValidLicence
    End Function

    ''' <summary>Display licence key in the form AAAA - AAAA - AAAA - AAAA (machine can enter the key with or without hyphens)</summary>
    ''' <value>licence key string</value>
    ''' <returns>licence key string</returns>
    Public Property FormattedLicenceKey() As String
        Get
            Return m_hashkey.Substring(0, 4) & " - " & m_hashkey.Substring(4, 4) & " - " & _
             m_hashkey.Substring(8, 4) & " - " & m_hashkey.Substring(12, 4)
        End Get
        Set(ByVal Value As String)
            Value = Value.Replace("-", "")
            m_licenceKey = Value.Replace(" ", "")
            Me.GenerateHashKey()

        End Set
    End Property

    ''' <summary>
    ''' Get and/or Set the name of the machine to test. 
    ''' </summary>
    ''' <value>machine name</value>
    ''' <returns>machine name</returns>
    Public Property MachineName() As String
        Get
            Return m_MachineName
        End Get
        Set(ByVal Value As String)
            m_MachineName = Value
            GenerateHashKey()
        End Set
    End Property

    ''' <summary>Get the licence key</summary>
    ''' <value></value>
    ''' <returns>string licence key</returns>
    Public ReadOnly Property LicenceKey()
        Get
            Return m_hashkey
        End Get
    End Property

    Private Function hash(ByVal text As String)
        Dim i As Integer = 1
        Dim charCode As Integer
        Dim lb, ub As Integer
        Dim Result

        ub = text.Length
        For lb = 1 To ub
            charCode = Asc(Mid(text, lb, 1))
            i = CInt(Math.Sqrt(i * lb * charCode))
            i = CInt(Math.Sqrt(i * lb * Asc(Mid(text, lb, 1))))
        Next

        Rnd(-1)
        Randomize(i)

        For lb = 1 To 16

            Result = Result & Chr(Int((26 * Rnd()) + 64))
        Next

        '#3 - 2005-11-04)
        m_hashkey = CStr(Result)

        Return Result

    End Function

    ''' <summary>Get the generated hash key for this user name, plus machine name and application name</summary>
    ''' <value></value>
    ''' <returns>the hash key as a string</returns>
    Public ReadOnly Property HashKey()
        Get

            GenerateHashKey()
            Return Format(m_hashkey, "")
        End Get
    End Property

    ''' <summary>Get and or Set the UserName of which this licence key is to be validated</summary>
    ''' <value>UserName string</value>
    ''' <returns>UserName string</returns>
    Public Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(ByVal Value As String)
            m_UserName = Value
            GenerateHashKey()
        End Set
    End Property

    'ApplicationName

    ''' <summary>Get and or set the application name to compare to</summary>
    ''' <value>application name</value>
    ''' <returns>application name</returns>
    Public Property ApplicationName() As String
        Get
            Return m_applicationName
        End Get
        Set(ByVal Value As String)
            m_applicationName = Value
            GenerateHashKey()
        End Set
    End Property  'ApplicationName


End Class     'Class pcLicence
