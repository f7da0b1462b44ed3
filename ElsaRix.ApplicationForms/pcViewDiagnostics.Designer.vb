Option Strict On
Option Explicit On 
Partial Class pcViewDiagnostics
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents pbOK As System.Windows.Forms.Button
    Friend WithEvents pbEmailLog As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(pcViewDiagnostics))
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.pbOK = New System.Windows.Forms.Button
        Me.pbEmailLog = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(548, 272)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = ""
        '
        'pbOK
        '
        Me.pbOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbOK.Location = New System.Drawing.Point(184, 280)
        Me.pbOK.Name = "pbOK"
        Me.pbOK.TabIndex = 1
        Me.pbOK.Text = "OK"
        '
        'pbEmailLog
        '
        Me.pbEmailLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbEmailLog.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbEmailLog.Location = New System.Drawing.Point(280, 280)
        Me.pbEmailLog.Name = "pbEmailLog"
        Me.pbEmailLog.TabIndex = 2
        Me.pbEmailLog.Text = "Email Log"
        '
        'pcViewDiagnostics
        '
        Me.AcceptButton = Me.pbOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(552, 310)
        Me.Controls.Add(Me.pbEmailLog)
        Me.Controls.Add(Me.pbOK)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "pcViewDiagnostics"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Diagnostics"
        Me.ResumeLayout(False)

    End Sub

End Class
