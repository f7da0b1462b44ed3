Partial Class frmSchedule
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents grDaily As System.Windows.Forms.GroupBox
    Friend WithEvents grWeekly As System.Windows.Forms.GroupBox
    Friend WithEvents grMonthly As System.Windows.Forms.GroupBox
    Friend WithEvents cbFreqency As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents upDailyFreq As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ckMonday As System.Windows.Forms.CheckBox
    Friend WithEvents ckTuesday As System.Windows.Forms.CheckBox
    Friend WithEvents ckWednesday As System.Windows.Forms.CheckBox
    Friend WithEvents ckThursday As System.Windows.Forms.CheckBox
    Friend WithEvents ckFriday As System.Windows.Forms.CheckBox
    Friend WithEvents ckSaturday As System.Windows.Forms.CheckBox
    Friend WithEvents ckSunday As System.Windows.Forms.CheckBox
    Friend WithEvents upWeekFreq As System.Windows.Forms.NumericUpDown
    Friend WithEvents pbOK As System.Windows.Forms.Button
    Friend WithEvents pbCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbFreqency = New System.Windows.Forms.ComboBox()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.grDaily = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.upDailyFreq = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.grWeekly = New System.Windows.Forms.GroupBox()
        Me.ckSunday = New System.Windows.Forms.CheckBox()
        Me.ckSaturday = New System.Windows.Forms.CheckBox()
        Me.ckFriday = New System.Windows.Forms.CheckBox()
        Me.ckThursday = New System.Windows.Forms.CheckBox()
        Me.ckWednesday = New System.Windows.Forms.CheckBox()
        Me.ckTuesday = New System.Windows.Forms.CheckBox()
        Me.ckMonday = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.upWeekFreq = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.grMonthly = New System.Windows.Forms.GroupBox()
        Me.pbOK = New System.Windows.Forms.Button()
        Me.pbCancel = New System.Windows.Forms.Button()
        Me.grDaily.SuspendLayout()
        CType(Me.upDailyFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grWeekly.SuspendLayout()
        CType(Me.upWeekFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Schedule Task"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(144, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Start Time"
        '
        'cbFreqency
        '
        Me.cbFreqency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFreqency.Items.AddRange(New Object() {"Daily", "Weekly"})
        Me.cbFreqency.Location = New System.Drawing.Point(16, 56)
        Me.cbFreqency.Name = "cbFreqency"
        Me.cbFreqency.Size = New System.Drawing.Size(104, 21)
        Me.cbFreqency.TabIndex = 2
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.DateTimePicker1.Location = New System.Drawing.Point(128, 56)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.ShowUpDown = True
        Me.DateTimePicker1.Size = New System.Drawing.Size(152, 20)
        Me.DateTimePicker1.TabIndex = 3
        '
        'grDaily
        '
        Me.grDaily.Controls.Add(Me.Label4)
        Me.grDaily.Controls.Add(Me.upDailyFreq)
        Me.grDaily.Controls.Add(Me.Label3)
        Me.grDaily.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grDaily.Location = New System.Drawing.Point(16, 96)
        Me.grDaily.Name = "grDaily"
        Me.grDaily.Size = New System.Drawing.Size(248, 64)
        Me.grDaily.TabIndex = 4
        Me.grDaily.TabStop = False
        Me.grDaily.Text = "Schedule Task Daily"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(128, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 23)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Day(s)"
        '
        'upDailyFreq
        '
        Me.upDailyFreq.Location = New System.Drawing.Point(64, 25)
        Me.upDailyFreq.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.upDailyFreq.Name = "upDailyFreq"
        Me.upDailyFreq.Size = New System.Drawing.Size(48, 20)
        Me.upDailyFreq.TabIndex = 1
        Me.upDailyFreq.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 23)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Every "
        '
        'grWeekly
        '
        Me.grWeekly.Controls.Add(Me.ckSunday)
        Me.grWeekly.Controls.Add(Me.ckSaturday)
        Me.grWeekly.Controls.Add(Me.ckFriday)
        Me.grWeekly.Controls.Add(Me.ckThursday)
        Me.grWeekly.Controls.Add(Me.ckWednesday)
        Me.grWeekly.Controls.Add(Me.ckTuesday)
        Me.grWeekly.Controls.Add(Me.ckMonday)
        Me.grWeekly.Controls.Add(Me.Label5)
        Me.grWeekly.Controls.Add(Me.upWeekFreq)
        Me.grWeekly.Controls.Add(Me.Label6)
        Me.grWeekly.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grWeekly.Location = New System.Drawing.Point(16, 96)
        Me.grWeekly.Name = "grWeekly"
        Me.grWeekly.Size = New System.Drawing.Size(248, 160)
        Me.grWeekly.TabIndex = 5
        Me.grWeekly.TabStop = False
        Me.grWeekly.Text = "Schedule Task Weekly "
        '
        'ckSunday
        '
        Me.ckSunday.Location = New System.Drawing.Point(112, 128)
        Me.ckSunday.Name = "ckSunday"
        Me.ckSunday.Size = New System.Drawing.Size(80, 24)
        Me.ckSunday.TabIndex = 12
        Me.ckSunday.Text = "Sunday"
        '
        'ckSaturday
        '
        Me.ckSaturday.Location = New System.Drawing.Point(112, 104)
        Me.ckSaturday.Name = "ckSaturday"
        Me.ckSaturday.Size = New System.Drawing.Size(80, 24)
        Me.ckSaturday.TabIndex = 11
        Me.ckSaturday.Text = "Saturday"
        '
        'ckFriday
        '
        Me.ckFriday.Location = New System.Drawing.Point(112, 80)
        Me.ckFriday.Name = "ckFriday"
        Me.ckFriday.Size = New System.Drawing.Size(80, 24)
        Me.ckFriday.TabIndex = 10
        Me.ckFriday.Text = "Friday"
        '
        'ckThursday
        '
        Me.ckThursday.Location = New System.Drawing.Point(112, 56)
        Me.ckThursday.Name = "ckThursday"
        Me.ckThursday.Size = New System.Drawing.Size(80, 24)
        Me.ckThursday.TabIndex = 9
        Me.ckThursday.Text = "Thursday"
        '
        'ckWednesday
        '
        Me.ckWednesday.Location = New System.Drawing.Point(16, 104)
        Me.ckWednesday.Name = "ckWednesday"
        Me.ckWednesday.Size = New System.Drawing.Size(88, 24)
        Me.ckWednesday.TabIndex = 8
        Me.ckWednesday.Text = "Wednesday"
        '
        'ckTuesday
        '
        Me.ckTuesday.Location = New System.Drawing.Point(16, 80)
        Me.ckTuesday.Name = "ckTuesday"
        Me.ckTuesday.Size = New System.Drawing.Size(72, 24)
        Me.ckTuesday.TabIndex = 7
        Me.ckTuesday.Text = "Tuesday"
        '
        'ckMonday
        '
        Me.ckMonday.Location = New System.Drawing.Point(16, 56)
        Me.ckMonday.Name = "ckMonday"
        Me.ckMonday.Size = New System.Drawing.Size(64, 24)
        Me.ckMonday.TabIndex = 6
        Me.ckMonday.Text = "Monday"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(140, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 23)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Week(s)"
        '
        'upWeekFreq
        '
        Me.upWeekFreq.Location = New System.Drawing.Point(76, 24)
        Me.upWeekFreq.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.upWeekFreq.Name = "upWeekFreq"
        Me.upWeekFreq.Size = New System.Drawing.Size(48, 20)
        Me.upWeekFreq.TabIndex = 4
        Me.upWeekFreq.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(28, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 23)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Every "
        '
        'grMonthly
        '
        Me.grMonthly.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grMonthly.Location = New System.Drawing.Point(16, 168)
        Me.grMonthly.Name = "grMonthly"
        Me.grMonthly.Size = New System.Drawing.Size(240, 56)
        Me.grMonthly.TabIndex = 6
        Me.grMonthly.TabStop = False
        Me.grMonthly.Text = "Schedule Task Monthly"
        '
        'pbOK
        '
        Me.pbOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbOK.Location = New System.Drawing.Point(40, 264)
        Me.pbOK.Name = "pbOK"
        Me.pbOK.TabIndex = 7
        Me.pbOK.Text = "OK"
        '
        'pbCancel
        '
        Me.pbCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.pbCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.pbCancel.Location = New System.Drawing.Point(136, 264)
        Me.pbCancel.Name = "pbCancel"
        Me.pbCancel.TabIndex = 8
        Me.pbCancel.Text = "Cancel"
        '
        'frmSchedule
        '
        Me.AcceptButton = Me.pbOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.pbCancel
        Me.ClientSize = New System.Drawing.Size(292, 304)
        Me.Controls.Add(Me.pbCancel)
        Me.Controls.Add(Me.pbOK)
        Me.Controls.Add(Me.grMonthly)
        Me.Controls.Add(Me.grWeekly)
        Me.Controls.Add(Me.grDaily)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.cbFreqency)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSchedule"
        Me.Text = "Schedule"
        Me.grDaily.ResumeLayout(False)
        CType(Me.upDailyFreq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grWeekly.ResumeLayout(False)
        CType(Me.upWeekFreq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
