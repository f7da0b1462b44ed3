Imports System.Drawing.Drawing2D


Public Class ucAbout
    Inherits System.Windows.Forms.UserControl

#Region "Public Methods used by consumers of the control."
    Private fProcessed As Boolean = False
    ''' <summary>
    ''' The control must already sit on a form, because ShowAbout sets ParentForm.Text.
    ''' </summary>
    Public Sub ShowAboutBox(ByVal MainForm As Form, _
      ByVal ProductVersion As String, ByVal ProductName As String, _
      ByVal LicenceDetails As String, ByVal ShowOkButton As Boolean)

        ShowAbout(MainForm, ProductVersion, ProductName, LicenceDetails, ShowOkButton)
    End Sub
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "Private support routines"

#Region "Licencing and Version checking"
    Private Function GetLatestWebVersion(ByVal productName As String) As String
        Dim availVersion As New pcAvailableVersions

        Return availVersion.latestVersionOnWeb(productName)
    End Function

#End Region
    Private Sub vGetAssemblyInformation()
        Dim currAssembly As System.Reflection.Assembly
        Dim currItem As ListViewItem
        Dim assemblies() As System.Reflection.Assembly
        Dim counter As Integer

        ' This lists only the assemblies loaded in the current AppDomain at this moment. The list
        ' sorts them by name.
        assemblies = System.Threading.Thread.GetDomain().GetAssemblies()
        For counter = 0 To assemblies.Length - 1
            currAssembly = assemblies(counter)
            Dim assemblyExplanation() As String = {currAssembly.GetName.Name, currAssembly.GetName.Version.ToString}
            currItem = New ListViewItem(assemblyExplanation)
            lvAssemblies.Items.Add(currItem)
        Next
    End Sub
    ''' <summary>
    ''' Load supplies the application's own name and version, a blank licence and no OK button. A
    ''' consumer's ShowAboutBox call only takes effect if it comes before Load.
    ''' </summary>
    Private Sub ucAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ShowAboutBox(ParentForm, Application.ProductVersion, Application.ProductName, "", False)
    End Sub

    Private m_wwwHost As String

    Private Sub SetupLinkLabelData()
        Dim strURL As String
        Dim strSubject As String


        ' Build the support request for the email
        strSubject = "Support for: " & Application.ProductName & " - " & Application.ProductVersion

        ' Webpage link
        strURL = ""
        ' A wwwHost that was never set is Nothing, which VB compares equal to "", so the default
        ' site is used.
        If m_wwwHost = "" Then
            LinkLabel1.Links(0).LinkData = "http://www.ContosoSoftware.example"
            ' Links(0) is the single link the LinkLabel creates over its whole text.
            LinkLabel2.Links(0).LinkData = "mailto:Support@ContosoSoftware.example?subject=" & strSubject
        Else
            ' We have a alternate host - primarily used for UAT purposes
            LinkLabel1.Links(0).LinkData = m_wwwHost
            LinkLabel2.Links(0).LinkData = "mailto:Support@ContosoSoftware.example?subject=" & strSubject
        End If
    End Sub

    <System.ComponentModel.Description("The http name for web links. Used to direct processing to test server")> _
    Public Property wwwHost() As String
        Get
            Return m_wwwHost
        End Get
        Set(ByVal Value As String)
            ' Rebuilding the links here keeps them current whether wwwHost is set before or after
            ' the box is shown.
            m_wwwHost = Value
            ' Update data
            SetupLinkLabelData()
        End Set
    End Property

    ''' <summary>
    ''' This closes the whole hosting form, not just this control.
    ''' </summary>
    Private Sub pbOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbOk.Click
        ' Close the parent form
        ParentForm.Close()
    End Sub

    Private Sub pbDianostics_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbDianostics.Click
        Dim fDiags As New pcDiagnostics

        ' Passes m_SMTPserver on, which stays Nothing unless SMTPServer was set.
        fDiags.SMTPServer = m_SMTPserver
        fDiags.CompileDiagnostics()

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start(CType(e.Link.LinkData, String))
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Dim fDiags As New pcDiagnostics

        ' The diagnostics are compiled before the mail client opens, so the file exists when the
        ' user attaches it.
        MsgBox("Please attach a copy of the Diagnostics file for support on this product.", MsgBoxStyle.Information, "Diagnostics required")
        fDiags.handleUi = False
        fDiags.CompileDiagnostics()
        System.Diagnostics.Process.Start(CType(e.Link.LinkData, String))
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
    End Sub

    ''' <summary>
    ''' This makes a vertical gradient (90 degrees). With focus 1 and scale 0.6, the colour moves
    ''' from Color1 to 60% of the way toward Color2 at the far edge. The caller owns the brush and
    ''' must dispose it.
    ''' </summary>
    Private Function GetGradienBrush(ByVal bgp As Rectangle, ByVal Color1 As System.Drawing.Color, ByVal Color2 As System.Drawing.Color) As Brush
        ' Setup the actual background
        GetGradienBrush = New LinearGradientBrush(bgp, Color1, Color2, 90, True)
        ' Add some midtones to the gradient
        CType(GetGradienBrush, Drawing.Drawing2D.LinearGradientBrush).SetBlendTriangularShape(1, 0.6)
    End Function


    Private Sub pbSystemInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSystemInfo.Click
        System.Diagnostics.Process.Start("msinfo32.exe")

        ' The parent form is hidden, not closed, so it can be shown again.
        ParentForm.Hide()
    End Sub

#End Region

#Region "Private Methods"

#Region " Shell All of the info"
    Private Sub ShowAbout(ByVal MainForm, ByVal ProductVersion, ByVal ProductName, ByVal LicenceDetails, ByVal ShowOkButton)
        Dim pclsOSVer As New pcOSVersion
        Dim latestWebVers As String


        ' This routine only needs to be run once.
        ' Runs only once per control instance, so the first call's arguments win and any later
        ' ShowAboutBox call is ignored.
        If fProcessed = False Then

            ' So we know that its been run once
            fProcessed = True

            ' Setup the Link Label information
            SetupLinkLabelData()

            ' Actually populate the dialog with meaningful information
            If ProductVersion = "" Then
                ' An empty version is substituted only for the download check below; lblVersion
                ' keeps its blank designer text in that case.
                ProductVersion = Application.ProductVersion
            Else
                lblVersion.Text = "Version " + ProductVersion
            End If


            ' Check to see if there is a new version on the website
            latestWebVers = GetLatestWebVersion(CStr(ProductName))
            ' "N/A" from the version lookup means no download notice is added. Versions compare
            ' part by part as numbers.
            If latestWebVers = "N/A" Then
                ' No need to display anything on the form
            ElseIf New Version(CStr(ProductVersion)) < New Version(latestWebVers) Then
                lblVersion.Text = lblVersion.Text & " (Version " & latestWebVers & " available for download)"
            End If

            'If the name is blank we use the app, otherwise we use the given name ... 
            If ProductName = "" Then
                ' An empty name is substituted only for the caption; lblProductName is left blank.
                ProductName = Application.ProductName
            Else
                lblProductName.Text = CStr(ProductName)
            End If

            ' Setup Licensing information
            lblLicenceDetails.Text = CStr(LicenceDetails)

            ' Setup Operating system information
            lblOS.Text = pclsOSVer.OSNameAndVersion
            If pclsOSVer.isTerminalServicesSession Then
                lblOS.Text = lblOS.Text & " - Terminal Services"
            End If

            ' Set the form caption to the product name
            ParentForm.Text = "About " + ProductName

            ' Should the Ok button show?
            pbOk.Visible = CType(ShowOkButton, Boolean)

            ' Get all the other assembly information
            vGetAssemblyInformation()

            ' Ensure that all text etc is correctly displayed.
            Me.Refresh()
        End If
    End Sub

#End Region


#End Region

    Private m_SMTPserver As String
    Public Property SMTPServer() As String
        Get
            Return m_SMTPserver
        End Get
        Set(ByVal Value As String)
            m_SMTPserver = Value
        End Set
    End Property

    Private m_licenceKey As String
    Public Property LicenceKey() As String
        Get
            Return m_licenceKey
        End Get
        Set(ByVal Value As String)
            m_licenceKey = Value
            ' An empty key leaves the label's previous text in place.
            If (m_licenceKey <> "") Then
                lblLicenceKey.Text = "Key: " & m_licenceKey
            End If
        End Set
    End Property


End Class
