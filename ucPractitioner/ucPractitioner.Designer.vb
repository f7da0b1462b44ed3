<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucPractitioner
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.clbPractitioner = New System.Windows.Forms.CheckedListBox()
        Me.SuspendLayout()
        '
        'clbPractitioner
        '
        Me.clbPractitioner.CheckOnClick = True
        Me.clbPractitioner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.clbPractitioner.FormattingEnabled = True
        Me.clbPractitioner.Location = New System.Drawing.Point(0, 0)
        Me.clbPractitioner.Name = "clbPractitioner"
        Me.clbPractitioner.Size = New System.Drawing.Size(459, 289)
        Me.clbPractitioner.TabIndex = 0
        Me.clbPractitioner.ThreeDCheckBoxes = True
        '
        'ucPractitioner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.clbPractitioner)
        Me.Name = "ucPractitioner"
        Me.Size = New System.Drawing.Size(459, 290)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents clbPractitioner As System.Windows.Forms.CheckedListBox

End Class
