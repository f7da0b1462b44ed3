Option Explicit On 

'========================================================================
'
'pcRegisterApplication.vb
'
' Shell Form to Register Application
'========================================================================

''' <summary>         
''' Summary of pcRegisterApplication.         
''' </summary>       
Partial Public Class pcRegisterApplication

    ''' <summary>
    ''' Reads the machine name once, when the form is built, and shows it in efMachineName. The same
    ''' value is later appended to the purchase address.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_MachineName = System.Environment.MachineName
        efMachineName.Text = m_MachineName
    End Sub 'New


#Region "declarations"

    'declarations
    Private m_isRegistered As Boolean = False
    ''' <summary>
    ''' Address opened by llPurchaseLink; the machine name is added to it as a query parameter when
    ''' the link is clicked.
    ''' </summary>
    Private m_PurchaseLink As String
    Private m_Name As String            'name entered by user
    Private m_Key As String             'licence key entered by user
    Private m_ApplicationName As String 'the name of the application for which this licence key is for

    Private m_MachineName As String

    ''' <summary>
    ''' Web site address. If it is left empty, Load puts a fixed default address on llWebSite
    ''' instead.
    ''' </summary>
    Private m_wwwHost As String

#End Region

#Region "properties"

    ''' <summary>
    ''' Stays False until pbOk_Click accepts a key, and is set back to False by Cancel or by a
    ''' rejected key. Callers read it after the form closes.
    ''' </summary>
    ReadOnly Property isRegistered()
        Get
            Return m_isRegistered
        End Get
    End Property

    ReadOnly Property MachineName()
        Get
            Return m_MachineName
        End Get
    End Property

    Property wwwHost() As String
        Get
            Return m_wwwHost
        End Get
        Set(ByVal Value As String)
            m_wwwHost = Value
            ' Writes straight into the first link of llWebSite, so the label's target changes at
            ' once, not only when the form loads.
            llWebSite.Links.Item(0).LinkData = Value
        End Set
    End Property

    Property PurchaseLink() As String
        Get
            Return m_PurchaseLink
        End Get
        Set(ByVal Value As String)
            m_PurchaseLink = Value
            ' Writes into the first link of llPurchaseLink. Load does not reset this link, so the
            ' address set here is the one that is opened.
            llPurchaseLink.Links.Item(0).LinkData = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before the form is shown, because Load copies it into the heading and pbOk_Click
    ''' passes it to the licence check.
    ''' </summary>
    Property ApplicationName() As String
        Get
            Return m_ApplicationName
        End Get
        Set(ByVal Value As String)
            m_ApplicationName = Value
        End Set
    End Property

    Property UserName() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property

    Property LicenceKey() As String
        Get
            Return m_Key
        End Get
        Set(ByVal Value As String)
            m_Key = Value
        End Set
    End Property

#End Region

#Region "private methods"

    Private Sub llPurchaseLink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llPurchaseLink.LinkClicked
        ' Exits when the clicked link carries no data.
        If CStr(e.Link.LinkData) Is Nothing Then Exit Sub
        ' Opens the address through the shell with "?comp=" and the machine name appended. For
        ' example, machine PC1 adds "?comp=PC1".
        If e.Link.LinkData <> "" Then System.Diagnostics.Process.Start(CStr(e.Link.LinkData + "?comp=" + m_MachineName))
    End Sub 'llPurchaseLink_LinkClicked

    Private Sub pbCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCancel.Click
        m_isRegistered = False
    End Sub 'pbCancel_Click

    ''' <summary>
    ''' Copies the typed name and key into the fields before validating, so UserName and LicenceKey
    ''' hold the last attempt even when it fails.
    ''' </summary>
    Private Sub pbOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbOk.Click
        m_Name = efName.Text
        m_Key = efKey.Text

        Dim oLicence As pcLicence = New pcLicence(m_Name, m_Key)

        ' The key is checked together with the machine name and the application name, not only
        ' with the name.
        oLicence.MachineName = System.Environment.MachineName
        oLicence.ApplicationName = m_ApplicationName

        ' Only a valid key closes the form. Otherwise the form stays open and shows an error so
        ' the user can try again.
        If CBool(oLicence.isValidKey()) = True Then
            m_isRegistered = True
            Me.Close()
        Else
            m_isRegistered = False
            MsgBox("An invalid key has been entered. Please check your licence key and organisation name and try again.", MsgBoxStyle.Critical, "Invalid key")

        End If
    End Sub 'pbOk_Click

    ''' <summary>
    ''' Fills the text boxes from UserName and LicenceKey, so values set before the form is shown
    ''' appear ready for editing.
    ''' </summary>
    Private Sub pcRegisterApplication_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblProductRegistration.Text = m_ApplicationName & " registration"
        efKey.Text = m_Key
        efName.Text = m_Name

        ' An unset wwwHost counts as empty here, because VB compares Nothing as equal to "". In
        ' that case the default site address is used.
        If m_wwwHost = "" Then
            llWebSite.Links.Item(0).LinkData = "http://www.elsarix.com"
        Else
            llWebSite.Links.Item(0).LinkData = m_wwwHost
        End If
    End Sub 'pcRegisterApplication_Load

    Private Sub llWebSite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llWebSite.LinkClicked
        If CStr(e.Link.LinkData) Is Nothing Then Exit Sub
        If e.Link.LinkData <> "" Then System.Diagnostics.Process.Start(CStr(e.Link.LinkData))
    End Sub 'llWebSite_LinkClicked

#End Region

End Class
