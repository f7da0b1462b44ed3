Partial Public Class pcRegisterApplication
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblProductRegistration As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents efMachineName As System.Windows.Forms.TextBox
    Friend WithEvents efName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents efKey As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pbOk As System.Windows.Forms.Button
    Friend WithEvents pbCancel As System.Windows.Forms.Button
    Friend WithEvents llPurchaseLink As System.Windows.Forms.LinkLabel
    Friend WithEvents llWebSite As System.Windows.Forms.LinkLabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblProductRegistration = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.efKey = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.efName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.efMachineName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.llPurchaseLink = New System.Windows.Forms.LinkLabel()
        Me.pbOk = New System.Windows.Forms.Button()
        Me.pbCancel = New System.Windows.Forms.Button()
        Me.llWebSite = New System.Windows.Forms.LinkLabel()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblProductRegistration
        '
        Me.lblProductRegistration.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductRegistration.Location = New System.Drawing.Point(16, 8)
        Me.lblProductRegistration.Name = "lblProductRegistration"
        Me.lblProductRegistration.Size = New System.Drawing.Size(192, 23)
        Me.lblProductRegistration.TabIndex = 0
        Me.lblProductRegistration.Text = "Registration"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.efKey)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.efName)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.efMachineName)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(24, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(368, 144)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Enter your registration details"
        '
        'efKey
        '
        Me.efKey.Location = New System.Drawing.Point(120, 112)
        Me.efKey.Name = "efKey"
        Me.efKey.Size = New System.Drawing.Size(216, 20)
        Me.efKey.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 23)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Licence key"
        '
        'efName
        '
        Me.efName.Location = New System.Drawing.Point(120, 80)
        Me.efName.Name = "efName"
        Me.efName.Size = New System.Drawing.Size(216, 20)
        Me.efName.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 23)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Your name"
        '
        'efMachineName
        '
        Me.efMachineName.Location = New System.Drawing.Point(120, 48)
        Me.efMachineName.Name = "efMachineName"
        Me.efMachineName.ReadOnly = True
        Me.efMachineName.Size = New System.Drawing.Size(216, 20)
        Me.efMachineName.TabIndex = 2
        Me.efMachineName.TabStop = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 23)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Machine Name"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(336, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Please enter your registration details from your registration email."
        '
        'llPurchaseLink
        '
        Me.llPurchaseLink.Location = New System.Drawing.Point(8, 232)
        Me.llPurchaseLink.Name = "llPurchaseLink"
        Me.llPurchaseLink.Size = New System.Drawing.Size(112, 23)
        Me.llPurchaseLink.TabIndex = 2
        Me.llPurchaseLink.TabStop = True
        Me.llPurchaseLink.Text = "Purchase online now"
        '
        'pbOk
        '
        Me.pbOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbOk.Location = New System.Drawing.Point(168, 224)
        Me.pbOk.Name = "pbOk"
        Me.pbOk.Size = New System.Drawing.Size(75, 23)
        Me.pbOk.TabIndex = 3
        Me.pbOk.Text = "OK"
        '
        'pbCancel
        '
        Me.pbCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.pbCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbCancel.Location = New System.Drawing.Point(264, 224)
        Me.pbCancel.Name = "pbCancel"
        Me.pbCancel.Size = New System.Drawing.Size(75, 23)
        Me.pbCancel.TabIndex = 4
        Me.pbCancel.Text = "Cancel"
        '
        'llWebSite
        '
        Me.llWebSite.Location = New System.Drawing.Point(240, 8)
        Me.llWebSite.Name = "llWebSite"
        Me.llWebSite.Size = New System.Drawing.Size(176, 23)
        Me.llWebSite.TabIndex = 5
        Me.llWebSite.TabStop = True
        Me.llWebSite.Text = "www.ElsaRix.com"
        '
        'pcRegisterApplication
        '
        Me.AcceptButton = Me.pbOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.pbCancel
        Me.ClientSize = New System.Drawing.Size(424, 270)
        Me.Controls.Add(Me.llWebSite)
        Me.Controls.Add(Me.pbCancel)
        Me.Controls.Add(Me.pbOk)
        Me.Controls.Add(Me.llPurchaseLink)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblProductRegistration)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "pcRegisterApplication"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Register Application"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
