Partial Class ucSchedule

	'ucSchedule overrides dispose to clean up the component list.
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

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
    Friend WithEvents pbSchedule As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblSchedule As System.Windows.Forms.Label
    Friend WithEvents ckEnableSchedule As System.Windows.Forms.CheckBox
    Friend WithEvents lblLastRunStatus As System.Windows.Forms.Label
    Friend WithEvents lblLastRunTime As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblNextRunTime As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents efAccount As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents efComments As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblNotAvailable As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucSchedule))
        Me.pbSchedule = New System.Windows.Forms.Button
        Me.Label15 = New System.Windows.Forms.Label
        Me.lblSchedule = New System.Windows.Forms.Label
        Me.ckEnableSchedule = New System.Windows.Forms.CheckBox
        Me.lblLastRunStatus = New System.Windows.Forms.Label
        Me.lblLastRunTime = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.lblNextRunTime = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.efAccount = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.efComments = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblNotAvailable = New System.Windows.Forms.Label
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pbSchedule
        '
        Me.pbSchedule.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbSchedule.Enabled = False
        Me.pbSchedule.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbSchedule.Location = New System.Drawing.Point(336, 112)
        Me.pbSchedule.Name = "pbSchedule"
        Me.pbSchedule.Size = New System.Drawing.Size(64, 23)
        Me.pbSchedule.TabIndex = 30
        Me.pbSchedule.Text = "Schedule"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 113)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(64, 23)
        Me.Label15.TabIndex = 29
        Me.Label15.Text = "Schedule"
        '
        'lblSchedule
        '
        Me.lblSchedule.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSchedule.Location = New System.Drawing.Point(80, 104)
        Me.lblSchedule.Name = "lblSchedule"
        Me.lblSchedule.Size = New System.Drawing.Size(248, 40)
        Me.lblSchedule.TabIndex = 28
        Me.lblSchedule.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ckEnableSchedule
        '
        Me.ckEnableSchedule.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.HelpProvider1.SetHelpString(Me.ckEnableSchedule, "Enables the schedule below.")
        Me.ckEnableSchedule.Location = New System.Drawing.Point(0, 0)
        Me.ckEnableSchedule.Name = "ckEnableSchedule"
        Me.HelpProvider1.SetShowHelp(Me.ckEnableSchedule, True)
        Me.ckEnableSchedule.Size = New System.Drawing.Size(112, 24)
        Me.ckEnableSchedule.TabIndex = 27
        Me.ckEnableSchedule.Text = "Enable Schedule"
        '
        'lblLastRunStatus
        '
        Me.lblLastRunStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLastRunStatus.Location = New System.Drawing.Point(96, 184)
        Me.lblLastRunStatus.Name = "lblLastRunStatus"
        Me.lblLastRunStatus.Size = New System.Drawing.Size(304, 23)
        Me.lblLastRunStatus.TabIndex = 26
        '
        'lblLastRunTime
        '
        Me.lblLastRunTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLastRunTime.Location = New System.Drawing.Point(96, 152)
        Me.lblLastRunTime.Name = "lblLastRunTime"
        Me.lblLastRunTime.Size = New System.Drawing.Size(304, 23)
        Me.lblLastRunTime.TabIndex = 25
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 152)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 23)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "Last Run Time"
        '
        'lblNextRunTime
        '
        Me.lblNextRunTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNextRunTime.Location = New System.Drawing.Point(96, 224)
        Me.lblNextRunTime.Name = "lblNextRunTime"
        Me.lblNextRunTime.Size = New System.Drawing.Size(304, 23)
        Me.lblNextRunTime.TabIndex = 23
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 184)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(88, 23)
        Me.Label13.TabIndex = 22
        Me.Label13.Text = "Last Run Status"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 224)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 23)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "Next Run Time"
        '
        'efAccount
        '
        Me.efAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.efAccount.Enabled = False
        Me.efAccount.Location = New System.Drawing.Point(80, 80)
        Me.efAccount.Name = "efAccount"
        Me.efAccount.Size = New System.Drawing.Size(328, 20)
        Me.efAccount.TabIndex = 20
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 80)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(56, 23)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Run As"
        '
        'efComments
        '
        Me.efComments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.efComments.Enabled = False
        Me.HelpProvider1.SetHelpString(Me.efComments, "Comments shown in the Control Panel - ScheduleTasks.")
        Me.efComments.Location = New System.Drawing.Point(144, 32)
        Me.efComments.Name = "efComments"
        Me.HelpProvider1.SetShowHelp(Me.efComments, True)
        Me.efComments.Size = New System.Drawing.Size(264, 20)
        Me.efComments.TabIndex = 18
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(72, 31)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 23)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "Comments"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.TabIndex = 31
        Me.PictureBox1.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.efAccount)
        Me.GroupBox1.Controls.Add(Me.lblSchedule)
        Me.GroupBox1.Controls.Add(Me.lblNextRunTime)
        Me.GroupBox1.Controls.Add(Me.lblLastRunStatus)
        Me.GroupBox1.Controls.Add(Me.lblLastRunTime)
        Me.GroupBox1.Controls.Add(Me.efComments)
        Me.GroupBox1.Controls.Add(Me.pbSchedule)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(0, 24)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(416, 256)
        Me.GroupBox1.TabIndex = 32
        Me.GroupBox1.TabStop = False
        '
        'lblNotAvailable
        '
        Me.lblNotAvailable.AutoSize = True
        Me.lblNotAvailable.Location = New System.Drawing.Point(8, 5)
        Me.lblNotAvailable.Name = "lblNotAvailable"
        Me.lblNotAvailable.Size = New System.Drawing.Size(146, 13)
        Me.lblNotAvailable.TabIndex = 33
        Me.lblNotAvailable.Text = "This option is not available in "
        Me.lblNotAvailable.Visible = False
        '
        'ucSchedule
        '
        Me.Controls.Add(Me.lblNotAvailable)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ckEnableSchedule)
        Me.Name = "ucSchedule"
        Me.Size = New System.Drawing.Size(416, 280)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
