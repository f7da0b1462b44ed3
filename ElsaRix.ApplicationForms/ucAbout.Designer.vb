<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucAbout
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

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pbDianostics As System.Windows.Forms.Button
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lvAssemblies As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Protected WithEvents pictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lblOS As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblLicenceDetails As System.Windows.Forms.Label
    Friend WithEvents lblProductName As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents pbOk As System.Windows.Forms.Button
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pbSystemInfo As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblLicenceKey As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucAbout))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblLicenceKey = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.pbSystemInfo = New System.Windows.Forms.Button
        Me.pbDianostics = New System.Windows.Forms.Button
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.Label3 = New System.Windows.Forms.Label
        Me.lvAssemblies = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.pictureBox2 = New System.Windows.Forms.PictureBox
        Me.lblOS = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblProductName = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.lblVersion = New System.Windows.Forms.Label
        Me.pbOk = New System.Windows.Forms.Button
        Me.lblCompany = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblLicenceDetails = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.lblLicenceKey)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.pbSystemInfo)
        Me.Panel1.Controls.Add(Me.pbDianostics)
        Me.Panel1.Controls.Add(Me.LinkLabel2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.lvAssemblies)
        Me.Panel1.Controls.Add(Me.pictureBox2)
        Me.Panel1.Controls.Add(Me.lblOS)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.lblProductName)
        Me.Panel1.Controls.Add(Me.LinkLabel1)
        Me.Panel1.Controls.Add(Me.lblVersion)
        Me.Panel1.Controls.Add(Me.pbOk)
        Me.Panel1.Controls.Add(Me.lblCompany)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.lblLicenceDetails)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(520, 424)
        Me.Panel1.TabIndex = 0
        '
        'lblLicenceKey
        '
        Me.lblLicenceKey.Location = New System.Drawing.Point(280, 318)
        Me.lblLicenceKey.Name = "lblLicenceKey"
        Me.lblLicenceKey.Size = New System.Drawing.Size(216, 16)
        Me.lblLicenceKey.TabIndex = 76
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 336)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(488, 8)
        Me.GroupBox1.TabIndex = 75
        Me.GroupBox1.TabStop = False
        '
        'pbSystemInfo
        '
        Me.pbSystemInfo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbSystemInfo.Location = New System.Drawing.Point(384, 254)
        Me.pbSystemInfo.Name = "pbSystemInfo"
        Me.pbSystemInfo.Size = New System.Drawing.Size(112, 23)
        Me.pbSystemInfo.TabIndex = 74
        Me.pbSystemInfo.Text = "System Information"
        '
        'pbDianostics
        '
        Me.pbDianostics.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbDianostics.Location = New System.Drawing.Point(384, 222)
        Me.pbDianostics.Name = "pbDianostics"
        Me.pbDianostics.Size = New System.Drawing.Size(112, 24)
        Me.pbDianostics.TabIndex = 73
        Me.pbDianostics.Text = "Generate Diagnostics"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel2.Location = New System.Drawing.Point(208, 150)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(192, 23)
        Me.LinkLabel2.TabIndex = 72
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Support@ContosoSoftware.example"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(224, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(264, 32)
        Me.Label3.TabIndex = 71
        Me.Label3.Text = "© 2004, 2005, 2006, 2007, 2008, 2009 Contoso Software Pty Ltd. All rights rese" & _
            "rved."
        '
        'lvAssemblies
        '
        Me.lvAssemblies.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvAssemblies.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvAssemblies.GridLines = True
        Me.lvAssemblies.Location = New System.Drawing.Point(16, 182)
        Me.lvAssemblies.Name = "lvAssemblies"
        Me.lvAssemblies.Size = New System.Drawing.Size(360, 112)
        Me.lvAssemblies.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvAssemblies.TabIndex = 70
        Me.lvAssemblies.UseCompatibleStateImageBehavior = False
        Me.lvAssemblies.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Assembly Name"
        Me.ColumnHeader1.Width = 227
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Version"
        Me.ColumnHeader2.Width = 121
        '
        'pictureBox2
        '
        Me.pictureBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pictureBox2.Location = New System.Drawing.Point(0, 64)
        Me.pictureBox2.Name = "pictureBox2"
        Me.pictureBox2.Size = New System.Drawing.Size(512, 4)
        Me.pictureBox2.TabIndex = 69
        Me.pictureBox2.TabStop = False
        '
        'lblOS
        '
        Me.lblOS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOS.BackColor = System.Drawing.Color.Transparent
        Me.lblOS.Location = New System.Drawing.Point(16, 126)
        Me.lblOS.Name = "lblOS"
        Me.lblOS.Size = New System.Drawing.Size(464, 16)
        Me.lblOS.TabIndex = 68
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(448, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 67
        Me.PictureBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(16, 302)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 16)
        Me.Label2.TabIndex = 66
        Me.Label2.Text = "This product is licenced to"
        '
        'lblProductName
        '
        Me.lblProductName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProductName.BackColor = System.Drawing.SystemColors.Window
        Me.lblProductName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductName.Location = New System.Drawing.Point(0, 0)
        Me.lblProductName.Name = "lblProductName"
        Me.lblProductName.Size = New System.Drawing.Size(512, 64)
        Me.lblProductName.TabIndex = 64
        Me.lblProductName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LinkLabel1
        '
        Me.LinkLabel1.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel1.Location = New System.Drawing.Point(16, 150)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(176, 23)
        Me.LinkLabel1.TabIndex = 63
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "www.ContosoSoftware.example"
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(16, 72)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(493, 16)
        Me.lblVersion.TabIndex = 62
        '
        'pbOk
        '
        Me.pbOk.BackColor = System.Drawing.SystemColors.Control
        Me.pbOk.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbOk.Location = New System.Drawing.Point(424, 368)
        Me.pbOk.Name = "pbOk"
        Me.pbOk.Size = New System.Drawing.Size(64, 24)
        Me.pbOk.TabIndex = 61
        Me.pbOk.Text = "OK"
        Me.pbOk.UseVisualStyleBackColor = False
        '
        'lblCompany
        '
        Me.lblCompany.BackColor = System.Drawing.Color.Transparent
        Me.lblCompany.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompany.Location = New System.Drawing.Point(16, 94)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(192, 24)
        Me.lblCompany.TabIndex = 60
        Me.lblCompany.Text = "Contoso Software Pty Ltd"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(8, 352)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(400, 56)
        Me.Label1.TabIndex = 59
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'lblLicenceDetails
        '
        Me.lblLicenceDetails.BackColor = System.Drawing.Color.Transparent
        Me.lblLicenceDetails.Location = New System.Drawing.Point(16, 318)
        Me.lblLicenceDetails.Name = "lblLicenceDetails"
        Me.lblLicenceDetails.Size = New System.Drawing.Size(256, 16)
        Me.lblLicenceDetails.TabIndex = 0
        '
        'ucAbout
        '
        Me.Controls.Add(Me.Panel1)
        Me.Name = "ucAbout"
        Me.Size = New System.Drawing.Size(512, 416)
        Me.Panel1.ResumeLayout(False)
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
