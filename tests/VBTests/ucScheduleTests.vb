' Tests ucSchedule's control and its frmSchedule and frmUser dialogs against a task scheduler that
' keeps its tasks in the folder named by TASK_SCHEDULER_FOLDER. Ticking the enable box creates the
' task after frmUser asks for the account. A new control then loads the comment, account, trigger
' text and next run time. saveTaskSettings writes the box back as the Disabled flag. frmSchedule
' replaces the trigger, and frmUser closes only once the passwords match. The constructor gives
' each test its own folder, so tasks saved by one test are not seen by another.
Imports System.IO

Public Class ucScheduleTests
    Public Sub New()
        ' xUnit makes one instance per test, so every test starts from a new, empty folder.
        Environment.SetEnvironmentVariable("TASK_SCHEDULER_FOLDER", Path.Combine(Path.GetTempPath(), "tasks-" & Guid.NewGuid.ToString("N")))
    End Sub

    ''' <summary>
    ''' These settings give the task a name, program, comment, creator and working directory that
    ''' the tests read back later.
    ''' </summary>
    Private Function Schedule(ByVal host As Form, Optional ByVal taskName As String = "pc Appointment Checker") As ucSchedule.ucSchedule
        Dim control As New ucSchedule.ucSchedule With {.TaskName = taskName, .TaskApplicationName = "pcAppointmentCheckerConsole.exe", .TaskComment = "Overnight report", .TaskCreator = "clinic", .TaskWorkingDirectory = "/opt/checker"}
        host.Controls.Add(control)
        host.Show()
        Return control
    End Function

    Private Function EnableBox(ByVal control As ucSchedule.ucSchedule) As CheckBox
        Return control.Controls.Find("ckEnableSchedule", True).OfType(Of CheckBox).Single
    End Function

    ''' <summary>Checks the box, answering the account dialog that creating the task shows.</summary>
    Private Sub CheckAnsweringTheAccount(ByVal enable As CheckBox)
        ' Handling fills in frmUser from the message loop and clicks its first button, which
        ' accepts matching passwords, so checking the box can finish creating the task.
        Handling(Sub() enable.Checked = True,
                 Sub(form)
                     If Not TypeOf form Is ucSchedule.frmUser Then Return
                     Find(Of TextBox)(form, "efAccount").Text = "CLINIC\scheduler"
                     Find(Of TextBox)(form, "efPassword").Text = "secret"
                     Find(Of TextBox)(form, "efConfirmPassword").Text = "secret"
                     form.Controls.OfType(Of Button).First.PerformClick()
                 End Sub)
    End Sub

    <Fact>
    Public Sub EnablingCreatesTheTaskAndANewControlLoadsIt()
        Using host As New Form
            CheckAnsweringTheAccount(EnableBox(Schedule(host)))
        End Using

        ' A new ScheduledTasks is opened after the form is disposed, so the values come from what
        ' was saved.
        Dim task As TaskScheduler.Task = New TaskScheduler.ScheduledTasks().OpenTask("pc Appointment Checker")
        Assert.Equal("pcAppointmentCheckerConsole.exe", task.ApplicationName)
        Assert.Equal("Overnight report", task.Comment)
        Assert.Equal("clinic", task.Creator)
        Assert.Equal("/opt/checker", task.WorkingDirectory)
        Assert.Equal("CLINIC\scheduler", task.AccountName)
        ' A newly created task gets a daily trigger at 8:30.
        Assert.Equal("At 8:30 every day", task.Triggers(0).ToString)

        Using host As New Form
            Dim changes As Integer = 0
            Dim control As ucSchedule.ucSchedule = Schedule(host)
            ' OptionsChanged is counted from here on. Loading raised none, and the two box changes
            ' below should give exactly two.
            AddHandler control.OptionsChanged, Sub() changes += 1
            Dim enable As CheckBox = control.Controls.Find("ckEnableSchedule", True).OfType(Of CheckBox).Single
            Assert.True(enable.Checked)
            Assert.Equal("Overnight report", control.Controls.Find("efComments", True)(0).Text)
            Assert.Equal("CLINIC\scheduler", control.Controls.Find("efAccount", True)(0).Text)
            Assert.Equal("At 8:30 every day", control.Controls.Find("lblSchedule", True)(0).Text)
            Assert.Equal(task.NextRunTime.ToString, control.Controls.Find("lblNextRunTime", True)(0).Text)
            Assert.Equal(0, changes)

            ' Unticking changes only the control. saveTaskSettings then stores the Disabled flag,
            ' and after ticking again it clears every flag.
            enable.Checked = False
            control.saveTaskSettings()
            Assert.Equal(TaskScheduler.TaskFlags.Disabled, New TaskScheduler.ScheduledTasks().OpenTask("pc Appointment Checker").Flags)
            enable.Checked = True
            control.saveTaskSettings()
            Assert.Equal(0, CInt(New TaskScheduler.ScheduledTasks().OpenTask("pc Appointment Checker").Flags))
            Assert.Equal(2, changes)
        End Using
    End Sub

    <Fact>
    Public Sub AnUnnamedTaskIsFoundAgainUnderTheProductName()
        Using host As New Form
            ' A task created with an empty TaskName is saved under the product name, and a second
            ' control with an empty name finds it again.
            CheckAnsweringTheAccount(EnableBox(Schedule(host, "")))
        End Using
        Assert.Single(New TaskScheduler.ScheduledTasks().GetTaskNames())
        Using host As New Form
            Assert.True(EnableBox(Schedule(host, "")).Checked)
        End Using
    End Sub

    <Fact>
    Public Sub AFailedCreationClearsTheBoxAndLeavesNothingToEdit()
        Using host As New Form
            Dim control As ucSchedule.ucSchedule = Schedule(host)
            ' Another program makes the task meanwhile, so creating it fails.
            DailyTask().Save()
            Dim enable As CheckBox = EnableBox(control)
            ' Creation fails because the task already exists. The box unticks itself, and the
            ' comment box and schedule button stay disabled.
            enable.Checked = True
            Assert.False(enable.Checked)
            Dim comments As Control = control.Controls.Find("efComments", True)(0)
            Assert.False(comments.Enabled)
            Assert.False(control.Controls.Find("pbSchedule", True)(0).Enabled)
            ' Editing the disabled comment box afterwards must not raise an error.
            comments.Text = "Edited"
        End Using
    End Sub

    <Fact>
    Public Sub ADisabledTaskWithOtherFlagsLoadsUncheckedAndOneWithoutTriggersOpensNoSchedule()
        Dim task As TaskScheduler.Task = DailyTask()
        ' Disabled is set together with another flag bit. The box looks at the Disabled bit, so it
        ' loads unticked.
        task.Flags = TaskScheduler.TaskFlags.Disabled Or CType(1, TaskScheduler.TaskFlags)
        task.Save()
        Using host As New Form
            Assert.False(EnableBox(Schedule(host)).Checked)
        End Using

        ' Without Disabled the box loads ticked despite the other bit. With no triggers left, the
        ' schedule button opens nothing and shows no box.
        task.Flags = CType(1, TaskScheduler.TaskFlags)
        task.Triggers.Clear()
        task.Save()
        Using host As New Form
            Dim control As ucSchedule.ucSchedule = Schedule(host)
            Assert.True(EnableBox(control).Checked)
            Assert.Empty(Answering(Sub() control.Controls.Find("pbSchedule", True).OfType(Of Button).Single.PerformClick()))
        End Using
    End Sub

    Private Function DailyTask() As TaskScheduler.Task
        ' The task exists in the folder only once Save is called. The trigger matches the daily
        ' 8:30 one a new task gets.
        Dim task As TaskScheduler.Task = New TaskScheduler.ScheduledTasks().CreateTask("pc Appointment Checker")
        task.Triggers.Add(New TaskScheduler.DailyTrigger(8, 30, 1))
        Return task
    End Function

    Private Function Check(ByVal form As Form, ByVal name As String) As CheckBox
        Return form.Controls.Find(name, True).OfType(Of CheckBox).Single
    End Function

    <Fact>
    Public Sub frmScheduleReplacesTheTriggerWithTheWeeklyOne()
        ' The dialog shows the unsaved task's trigger as Daily at 8:30. Choosing Weekly with
        ' Monday and Thursday and pressing OK saves the task with that weekly trigger alone.
        Using schedule As New ucSchedule.frmSchedule With {.Task = DailyTask()}
            schedule.Show()
            Dim frequency As ComboBox = schedule.Controls.Find("cbFreqency", True).OfType(Of ComboBox).Single
            Assert.Equal("Daily", frequency.SelectedItem)
            Assert.Equal(New TimeSpan(8, 30, 0), schedule.Controls.Find("DateTimePicker1", True).OfType(Of DateTimePicker).Single.Value.TimeOfDay)
            frequency.SelectedItem = "Weekly"
            Check(schedule, "ckMonday").Checked = True
            Check(schedule, "ckThursday").Checked = True
            schedule.Controls.Find("pbOK", True).OfType(Of Button).Single.PerformClick()
        End Using
        Dim saved As TaskScheduler.Task = New TaskScheduler.ScheduledTasks().OpenTask("pc Appointment Checker")
        Assert.Single(saved.Triggers)
        ' WeekDays is a flags value, so the two days are combined with Or.
        Assert.Equal(TaskScheduler.DaysOfTheWeek._Monday Or TaskScheduler.DaysOfTheWeek._Thursday, CType(saved.Triggers(0), TaskScheduler.WeeklyTrigger).WeekDays)
    End Sub

    <Fact>
    Public Sub frmScheduleRefusesAWeekWithNoDay()
        Using schedule As New ucSchedule.frmSchedule With {.Task = DailyTask()}
            schedule.Show()
            schedule.Controls.Find("cbFreqency", True).OfType(Of ComboBox).Single.SelectedItem = "Weekly"
            ' With no day ticked, OK shows the message, keeps the form open and saves nothing.
            Dim shown As List(Of String) = Answering(Sub() schedule.Controls.Find("pbOK", True).OfType(Of Button).Single.PerformClick())
            Assert.Equal({"Invalid weekly task. Ensure one or more days are checked."}, shown)
            Assert.True(schedule.Visible)
        End Using
        Assert.Empty(New TaskScheduler.ScheduledTasks().GetTaskNames())
    End Sub

    <Fact>
    Public Sub frmUserKeepsOpenUntilThePasswordsMatch()
        Using user As New ucSchedule.frmUser
            user.Show()
            user.Controls.Find("efPassword", True)(0).Text = "one"
            user.Controls.Find("efConfirmPassword", True)(0).Text = "two"
            ' Mismatched passwords keep the form open and leave Account as Nothing.
            Dim shown As List(Of String) = Answering(Sub() user.Controls.OfType(Of Button).First.PerformClick())
            Assert.Equal({"Passwords don't match. Try again."}, shown)
            Assert.True(user.Visible)
            Assert.Null(user.Account)
            user.Controls.Find("efConfirmPassword", True)(0).Text = "one"
            user.Controls.OfType(Of Button).First.PerformClick()
            Assert.False(user.Visible)
            Assert.Equal("one", user.Password)
            ' Once the passwords match, the form hides and Account ends with a backslash followed
            ' by the current user name.
            Assert.EndsWith("\" & Environment.UserName, user.Account)
        End Using
    End Sub
End Class
