Partial Public Class pcAbout

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents UcAbout1 As ucAbout
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.UcAbout1 = New ucAbout()
        Me.SuspendLayout()
        '
        'UcAbout1
        '
        Me.UcAbout1.Location = New System.Drawing.Point(0, 0)
        Me.UcAbout1.Name = "UcAbout1"
        Me.UcAbout1.Size = New System.Drawing.Size(520, 416)
        Me.UcAbout1.TabIndex = 0
        Me.UcAbout1.wwwHost = Nothing
        '
        'pcAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(514, 416)
        Me.ControlBox = False
        Me.Controls.Add(Me.UcAbout1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "pcAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About "
        Me.ResumeLayout(False)

    End Sub

End Class
