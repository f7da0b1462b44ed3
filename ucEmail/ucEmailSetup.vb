''' <summary>
''' The e-mail settings of the overnight report: recipients, sender, subject, SMTP server and
''' whether the report is sent.
''' </summary>
Public Class ucEmailSetup
    ''' <summary>
    ''' Holds the HelpProvider most recently passed to the HelpProvider property, including Nothing,
    ''' so that the getter returns it unchanged.
    ''' </summary>
    Private m_HelpProvider As HelpProvider

    ''' <summary>
    ''' Each property reads and writes its control directly, so the on-screen value is the only copy
    ''' and a later edit by the user shows up in the next Get.
    ''' </summary>
    Public Property Recipient() As String
        Get
            Return efTo.Text
        End Get
        Set(ByVal Value As String)
            efTo.Text = Value
        End Set
    End Property

    Public Property from() As String
        Get
            Return efFrom.Text
        End Get
        Set(ByVal Value As String)
            efFrom.Text = Value
        End Set
    End Property

    Public Property cc() As String
        Get
            Return efCC.Text
        End Get
        Set(ByVal Value As String)
            efCC.Text = Value
        End Set
    End Property

    Public Property bcc() As String
        Get
            Return efBCC.Text
        End Get
        Set(ByVal Value As String)
            efBCC.Text = Value
        End Set
    End Property

    Public Property Subject() As String
        Get
            Return efSubject.Text
        End Get
        Set(ByVal Value As String)
            efSubject.Text = Value
        End Set
    End Property

    Public Property SMTP() As String
        Get
            Return efSMTP.Text
        End Get
        Set(ByVal Value As String)
            efSMTP.Text = Value
        End Set
    End Property

    Public Property EnableSend() As Boolean
        Get
            Return ckEnableSend.Checked
        End Get
        Set(ByVal Value As Boolean)
            ckEnableSend.Checked = Value
        End Set
    End Property

    ''' <summary>
    ''' Changes only the caption of the send check box; its checked state stays with EnableSend.
    ''' </summary>
    Public Property SendCheckBoxLabel() As String
        Get
            Return ckEnableSend.Text
        End Get
        Set(ByVal Value As String)
            ckEnableSend.Text = Value
        End Set
    End Property

    Public Property HelpProvider() As HelpProvider
        Get
            Return m_HelpProvider
        End Get
        Set(ByVal Value As HelpProvider)
            m_HelpProvider = Value
            ' A Nothing value is stored in the field but not copied to HelpProvider1, which
            ' therefore keeps its previous provider while the getter returns Nothing.
            If Not IsNothing(m_HelpProvider) Then
                Me.HelpProvider1 = m_HelpProvider
            End If
        End Set
    End Property

    ''' <summary>
    ''' Checks the entries: with sending on, From and To must be valid addresses; a CC or BCC given
    ''' must be valid either way. The first wrong entry is named in a message box and False is
    ''' returned.
    ''' </summary>
    Public Function saveSettings() As Boolean
        ' The pcEmail instance is used here only for its address check.
        Dim mail As New ElsaRix.ApplicationForms.pcEmail
        Dim wrongEntry As String = ""
        ' The ElseIf chain stops at the first failure in the order From, To, CC, BCC; for example,
        ' with sending off, an empty From and an invalid CC, the result is "CC".
        If EnableSend And Not mail.isValidEmailAddress(efFrom.Text) Then
            wrongEntry = "From"
        ElseIf EnableSend And Not mail.isValidEmailAddress(efTo.Text) Then
            wrongEntry = "To"
        ElseIf efCC.Text <> "" And Not mail.isValidEmailAddress(efCC.Text) Then
            wrongEntry = "CC"
        ElseIf efBCC.Text <> "" And Not mail.isValidEmailAddress(efBCC.Text) Then
            wrongEntry = "BCC"
        End If
        ' An empty wrongEntry means that every check passed.
        If wrongEntry <> "" Then
            MsgBox("Please enter a valid e-mail address in " & wrongEntry & ".", MsgBoxStyle.Exclamation, "E-mail settings")
            Return False
        End If
        ' Nothing is stored here; callers read the checked values back through the properties.
        Return True
    End Function
End Class
