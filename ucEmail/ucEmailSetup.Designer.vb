<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucEmailSetup
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents efTo As System.Windows.Forms.TextBox
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents efFrom As System.Windows.Forms.TextBox
    Friend WithEvents lblCC As System.Windows.Forms.Label
    Friend WithEvents efCC As System.Windows.Forms.TextBox
    Friend WithEvents lblBCC As System.Windows.Forms.Label
    Friend WithEvents efBCC As System.Windows.Forms.TextBox
    Friend WithEvents lblSubject As System.Windows.Forms.Label
    Friend WithEvents efSubject As System.Windows.Forms.TextBox
    Friend WithEvents lblSMTP As System.Windows.Forms.Label
    Friend WithEvents efSMTP As System.Windows.Forms.TextBox
    Friend WithEvents ckEnableSend As System.Windows.Forms.CheckBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTo = New System.Windows.Forms.Label
        Me.efTo = New System.Windows.Forms.TextBox
        Me.lblFrom = New System.Windows.Forms.Label
        Me.efFrom = New System.Windows.Forms.TextBox
        Me.lblCC = New System.Windows.Forms.Label
        Me.efCC = New System.Windows.Forms.TextBox
        Me.lblBCC = New System.Windows.Forms.Label
        Me.efBCC = New System.Windows.Forms.TextBox
        Me.lblSubject = New System.Windows.Forms.Label
        Me.efSubject = New System.Windows.Forms.TextBox
        Me.lblSMTP = New System.Windows.Forms.Label
        Me.efSMTP = New System.Windows.Forms.TextBox
        Me.ckEnableSend = New System.Windows.Forms.CheckBox
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.SuspendLayout()
        '
        'lblTo
        '
        Me.lblTo.Location = New System.Drawing.Point(8, 11)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(96, 20)
        Me.lblTo.Text = "To:"
        '
        'efTo
        '
        Me.efTo.Location = New System.Drawing.Point(112, 8)
        Me.efTo.Name = "efTo"
        Me.efTo.Size = New System.Drawing.Size(380, 20)
        Me.efTo.TabIndex = 0
        '
        'lblFrom
        '
        Me.lblFrom.Location = New System.Drawing.Point(8, 39)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(96, 20)
        Me.lblFrom.Text = "From:"
        '
        'efFrom
        '
        Me.efFrom.Location = New System.Drawing.Point(112, 36)
        Me.efFrom.Name = "efFrom"
        Me.efFrom.Size = New System.Drawing.Size(380, 20)
        Me.efFrom.TabIndex = 1
        '
        'lblCC
        '
        Me.lblCC.Location = New System.Drawing.Point(8, 67)
        Me.lblCC.Name = "lblCC"
        Me.lblCC.Size = New System.Drawing.Size(96, 20)
        Me.lblCC.Text = "CC:"
        '
        'efCC
        '
        Me.efCC.Location = New System.Drawing.Point(112, 64)
        Me.efCC.Name = "efCC"
        Me.efCC.Size = New System.Drawing.Size(380, 20)
        Me.efCC.TabIndex = 2
        '
        'lblBCC
        '
        Me.lblBCC.Location = New System.Drawing.Point(8, 95)
        Me.lblBCC.Name = "lblBCC"
        Me.lblBCC.Size = New System.Drawing.Size(96, 20)
        Me.lblBCC.Text = "BCC:"
        '
        'efBCC
        '
        Me.efBCC.Location = New System.Drawing.Point(112, 92)
        Me.efBCC.Name = "efBCC"
        Me.efBCC.Size = New System.Drawing.Size(380, 20)
        Me.efBCC.TabIndex = 3
        '
        'lblSubject
        '
        Me.lblSubject.Location = New System.Drawing.Point(8, 123)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.Size = New System.Drawing.Size(96, 20)
        Me.lblSubject.Text = "Subject:"
        '
        'efSubject
        '
        Me.efSubject.Location = New System.Drawing.Point(112, 120)
        Me.efSubject.Name = "efSubject"
        Me.efSubject.Size = New System.Drawing.Size(380, 20)
        Me.efSubject.TabIndex = 4
        '
        'lblSMTP
        '
        Me.lblSMTP.Location = New System.Drawing.Point(8, 151)
        Me.lblSMTP.Name = "lblSMTP"
        Me.lblSMTP.Size = New System.Drawing.Size(96, 20)
        Me.lblSMTP.Text = "SMTP server:"
        '
        'efSMTP
        '
        Me.efSMTP.Location = New System.Drawing.Point(112, 148)
        Me.efSMTP.Name = "efSMTP"
        Me.efSMTP.Size = New System.Drawing.Size(380, 20)
        Me.efSMTP.TabIndex = 5
        '
        'ckEnableSend
        '
        Me.ckEnableSend.Location = New System.Drawing.Point(112, 176)
        Me.ckEnableSend.Name = "ckEnableSend"
        Me.ckEnableSend.Size = New System.Drawing.Size(380, 24)
        Me.ckEnableSend.TabIndex = 6
        '
        'ucEmailSetup
        '
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.efTo)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.efFrom)
        Me.Controls.Add(Me.lblCC)
        Me.Controls.Add(Me.efCC)
        Me.Controls.Add(Me.lblBCC)
        Me.Controls.Add(Me.efBCC)
        Me.Controls.Add(Me.lblSubject)
        Me.Controls.Add(Me.efSubject)
        Me.Controls.Add(Me.lblSMTP)
        Me.Controls.Add(Me.efSMTP)
        Me.Controls.Add(Me.ckEnableSend)
        Me.Name = "ucEmailSetup"
        Me.Size = New System.Drawing.Size(500, 210)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
