''' <summary>
''' Shows an About dialog by passing host, SMTP server and licence key to the embedded UcAbout1
''' control and then opening itself modally. The property setters pass values straight to the
''' control, so callers should set them before showing the form. ShowAboutBox pushes the host and
''' server again, hands over the product details, then calls ShowDialog, which raises Load, which
''' calls ShowAboutBox a second time. The Visible check keeps that nested call from opening a second
''' dialog.
''' </summary>
Public Class pcAbout
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Cached so ShowAboutBox and Load can push these values to the control again, after the
    ''' setters have already done so once.
    ''' </summary>
    Private m_wwwHost As String
    Private m_licenceKey As String
    Private m_SMTPserver As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub ShowAboutBox(ByVal MainForm As System.Windows.Forms.Form, ByVal ProductVersion As String, ByVal ProductName As String, ByVal LicenceDetails As String)
        UcAbout1.wwwHost = m_wwwHost
        UcAbout1.SMTPServer = m_SMTPserver
        UcAbout1.ShowAboutBox(MainForm, ProductVersion, ProductName, LicenceDetails, True)
        ' ShowDialog throws InvalidOperationException on a form that is already visible, so the
        ' dialog is only opened when hidden.
        If Me.Visible = False Then
            Me.ShowDialog()
        End If
    End Sub

    Private Sub pcAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UcAbout1.wwwHost = m_wwwHost
        ' Load runs inside ShowDialog. ucAbout keeps the details it was given first, so this fills
        ' it with this application's name and version and empty licence details only when the
        ' form was shown without ShowAboutBox.
        ShowAboutBox(Me.ParentForm, Application.ProductVersion, Application.ProductName, "")
    End Sub

    Public Property LicenceKey() As String
        Get
            Return m_licenceKey
        End Get
        Set(ByVal Value As String)
            m_licenceKey = Value
            UcAbout1.LicenceKey = m_licenceKey
        End Set
    End Property

    <System.ComponentModel.Description("The http name for web links. Used to direct processing to test server")> _
    Public Property wwwHost() As String
        Get
            Return m_wwwHost
        End Get
        Set(ByVal Value As String)
            m_wwwHost = Value
            UcAbout1.wwwHost = m_wwwHost
        End Set
    End Property

    Public Property SMTPServer() As String
        Get
            Return m_SMTPserver
        End Get
        Set(ByVal Value As String)
            m_SMTPserver = Value
            UcAbout1.SMTPServer = m_SMTPserver
        End Set
    End Property
End Class
