''' <summary>
''' Edits a task's schedule as a single daily or weekly trigger, with a monthly view as well. The
''' caller must set Task before the form loads, because that setter caches the task's trigger list,
''' and the Load handler reads the first trigger from that list to pick the frequency and fill in
''' the controls. The frequency combo box decides which group box is shown. OK rebuilds the trigger
''' list from the visible controls, saves the task and closes the form, while Cancel closes it
''' without touching the task.
''' </summary>
Public Class frmSchedule

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private m_schedule As TaskScheduler.TriggerList
    Private m_task As TaskScheduler.Task
    Private Property TriggerList() As TaskScheduler.TriggerList
        Get
            Return (m_schedule)
        End Get
        Set(ByVal Value As TaskScheduler.TriggerList)
            m_schedule = Value
        End Set
    End Property
    Public Property Task() As TaskScheduler.Task
        Get
            Return (m_task)
        End Get
        Set(ByVal Value As TaskScheduler.Task)
            m_task = Value
            ' Caches the task's trigger collection so that Load can read it. Setting Task to
            ' Nothing fails here when Triggers is read.
            m_schedule = m_task.Triggers()
        End Set
    End Property
    Private Sub frmSchedule_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Chooses the view by the runtime type name of the first trigger, so the list must hold at
        ' least one trigger. A type whose name matches none of the three cases leaves the controls
        ' at their designer defaults.
        Select Case m_schedule.Item(0).GetType().Name
            Case "DailyTrigger"
                grDaily.Visible = True
                grWeekly.Visible = False
                grMonthly.Visible = False
                ' Setting SelectedItem in code also raises SelectedIndexChanged, which sets the
                ' same group visibility again.
                cbFreqency.SelectedItem = "Daily"

                ' The start time is written in the long time format that the Time picker reads.
                DateTimePicker1.Text = TimeSerial(CType(m_schedule.Item(0), TaskScheduler.StartableTrigger).StartHour, CType(m_schedule.Item(0), TaskScheduler.StartableTrigger).StartMinute, 0).ToLongTimeString
                ' DaysInterval is the gap in days between runs, so 2 means every other day.
                upDailyFreq.Text = CType(m_schedule.Item(0), TaskScheduler.DailyTrigger).DaysInterval.ToString

            Case "WeeklyTrigger"
                grDaily.Visible = False
                grWeekly.Visible = True
                grMonthly.Visible = False

                DateTimePicker1.Text = TimeSerial(CType(m_schedule.Item(0), TaskScheduler.StartableTrigger).StartHour, CType(m_schedule.Item(0), TaskScheduler.StartableTrigger).StartMinute, 0).ToLongTimeString
                cbFreqency.SelectedItem = "Weekly"

                upWeekFreq.Text = CType(m_schedule.Item(0), TaskScheduler.WeeklyTrigger).WeeksInterval.ToString
                ' WeekDays is a bit mask, and each check box is ticked when its day's flag bit is
                ' set. For example, a mask holding Monday and Friday ticks only those two boxes.
                ckMonday.Checked = (CType(m_schedule.Item(0), TaskScheduler.WeeklyTrigger).WeekDays And TaskScheduler.DaysOfTheWeek._Monday) <> 0
                ckTuesday.Checked = (CType(m_schedule.Item(0), TaskScheduler.WeeklyTrigger).WeekDays And TaskScheduler.DaysOfTheWeek._Tuesday) <> 0
                ckWednesday.Checked = (CType(m_schedule.Item(0), TaskScheduler.WeeklyTrigger).WeekDays And TaskScheduler.DaysOfTheWeek._Wednesday) <> 0
                ckThursday.Checked = (CType(m_schedule.Item(0), TaskScheduler.WeeklyTrigger).WeekDays And TaskScheduler.DaysOfTheWeek._Thursday) <> 0
                ckFriday.Checked = (CType(m_schedule.Item(0), TaskScheduler.WeeklyTrigger).WeekDays And TaskScheduler.DaysOfTheWeek._Friday) <> 0
                ckSaturday.Checked = (CType(m_schedule.Item(0), TaskScheduler.WeeklyTrigger).WeekDays And TaskScheduler.DaysOfTheWeek._Saturday) <> 0
                ckSunday.Checked = (CType(m_schedule.Item(0), TaskScheduler.WeeklyTrigger).WeekDays And TaskScheduler.DaysOfTheWeek._Sunday) <> 0

            Case "MonthlyTrigger"
                grDaily.Visible = False
                grWeekly.Visible = False
                grMonthly.Visible = True

                DateTimePicker1.Text = TimeSerial(CType(m_schedule.Item(0), TaskScheduler.StartableTrigger).StartHour, CType(m_schedule.Item(0), TaskScheduler.StartableTrigger).StartMinute, 0).ToLongTimeString
                cbFreqency.SelectedItem = "Monthly"
        End Select

    End Sub

    Private Sub cbFreqency_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFreqency.SelectedIndexChanged

        ' Shows only the group box for the chosen frequency. An unmatched or empty selection
        ' leaves the current visibility unchanged.
        Select Case (CStr(cbFreqency.SelectedItem))
            Case "Daily"
                grDaily.Visible = True
                grWeekly.Visible = False
                grMonthly.Visible = False
            Case "Weekly"
                grDaily.Visible = False
                grWeekly.Visible = True
                grMonthly.Visible = False
            Case "Monthly"
                grDaily.Visible = False
                grWeekly.Visible = False
                grMonthly.Visible = True
        End Select


    End Sub

    Private Sub pbOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbOK.Click
        Select Case CStr(cbFreqency.SelectedItem)
            Case "Daily"
                ' Clearing before adding replaces any existing triggers with exactly one new
                ' trigger built from the picker's hour and minute.
                m_task.Triggers.Clear()
                ' Convert.ToInt16 throws OverflowException if the interval is outside the Int16
                ' range.
                m_task.Triggers.Add(New TaskScheduler.DailyTrigger(CShort(DateTimePicker1.Value.Hour), CShort(DateTimePicker1.Value.Minute), Convert.ToInt16(upDailyFreq.Value)))

            Case "Weekly"
                ' Starts at zero, the enum default, and each checked box ORs in its day flag.
                ' Checking Monday and Friday yields a mask holding just those two bits.
                Dim weekDays As TaskScheduler.DaysOfTheWeek
                If (ckMonday.Checked) Then weekDays = weekDays Or TaskScheduler.DaysOfTheWeek._Monday
                If (ckTuesday.Checked) Then weekDays = weekDays Or TaskScheduler.DaysOfTheWeek._Tuesday
                If (ckWednesday.Checked) Then weekDays = weekDays Or TaskScheduler.DaysOfTheWeek._Wednesday
                If (ckThursday.Checked) Then weekDays = weekDays Or TaskScheduler.DaysOfTheWeek._Thursday
                If (ckFriday.Checked) Then weekDays = weekDays Or TaskScheduler.DaysOfTheWeek._Friday
                If (ckSaturday.Checked) Then weekDays = weekDays Or TaskScheduler.DaysOfTheWeek._Saturday
                If (ckSunday.Checked) Then weekDays = weekDays Or TaskScheduler.DaysOfTheWeek._Sunday

                ' With no day checked, the method returns before clearing anything, so the task
                ' keeps its old triggers and the form stays open.
                If weekDays = 0 Then
                    MsgBox("Invalid weekly task. Ensure one or more days are checked.", MsgBoxStyle.Exclamation, "Task Scheduler")
                    Exit Sub
                End If

                m_task.Triggers.Clear()
                m_task.Triggers.Add(New TaskScheduler.WeeklyTrigger(CShort(DateTimePicker1.Value.Hour), CShort(DateTimePicker1.Value.Minute), weekDays, Convert.ToInt16(upWeekFreq.Value)))

            Case "Monthly"
                Dim dayOfMonth(2) As Integer
                dayOfMonth(0) = 2
                dayOfMonth(1) = 5
                dayOfMonth(2) = 7
                m_task.Triggers.Clear()
                m_task.Triggers.Add(New TaskScheduler.MonthlyTrigger(3, 4, dayOfMonth, TaskScheduler.MonthsOfTheYear._December))

        End Select
        ' Save runs after every branch. If no frequency is selected, the task is saved with its
        ' triggers unchanged.
        m_task.Save()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Closes without saving. Only pbOK_Click changes the task's triggers.
    ''' </summary>
    Private Sub pbCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbCancel.Click
        Me.Close()
    End Sub
End Class
