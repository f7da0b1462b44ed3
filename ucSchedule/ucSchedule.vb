Imports System.Windows.Forms
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports TaskScheduler
Imports ElsaRix.ApplicationForms

Public Class ucSchedule
    Inherits System.Windows.Forms.UserControl

    Dim m_isLoaded As Boolean = False
    Public Event OptionsChanged()

    Private m_TaskName As String
    Private m_CurrentTask As TaskScheduler.Task
    Private m_TaskApplicationName As String
    Private m_TaskParameters As String
    Private m_TaskComment As String
    Private m_TaskCreator As String
    Private m_TaskWorkingDirectory As String
    Private m_HelpProvider As HelpProvider

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    Public Property TaskName() As String
        Get
            Return m_TaskName
        End Get
        Set(ByVal Value As String)
            m_TaskName = Value
        End Set
    End Property

    Public Property TaskApplicationName() As String
        Get
            Return m_TaskApplicationName
        End Get
        Set(ByVal Value As String)
            m_TaskApplicationName = Value
        End Set
    End Property

    Public Property TaskCreator() As String
        Get
            Return m_TaskCreator
        End Get
        Set(ByVal Value As String)
            m_TaskCreator = Value
        End Set
    End Property

    Public Property TaskParameters() As String
        Get
            Return m_TaskParameters
        End Get
        Set(ByVal Value As String)
            m_TaskParameters = Value
        End Set
    End Property

    Public Property TaskComment() As String
        Get
            Return m_TaskComment
        End Get
        Set(ByVal Value As String)
            m_TaskComment = Value
        End Set
    End Property

    Public Property TaskWorkingDirectory() As String
        Get
            Return m_TaskWorkingDirectory
        End Get
        Set(ByVal Value As String)
            m_TaskWorkingDirectory = Value
        End Set
    End Property

    Public Property HelpProvider() As HelpProvider
        Get
            Return m_HelpProvider
        End Get
        Set(ByVal Value As HelpProvider)
            m_HelpProvider = Value
            ' Passing Nothing keeps the current HelpProvider1.
            If Not IsNothing(m_HelpProvider) Then
                Me.HelpProvider1 = m_HelpProvider
            End If
        End Set
    End Property

    Private Sub EnableTaskSettings(ByVal enabled As Boolean)
        lblLastRunTime.Enabled = enabled
        efComments.Enabled = enabled
        efAccount.Enabled = enabled
        lblNextRunTime.Enabled = enabled
        lblLastRunStatus.Enabled = enabled
        lblSchedule.Enabled = enabled
        pbSchedule.Enabled = enabled

    End Sub

    Private Sub getTasks()

        Try

            ' Create a schedule task object and get the enabled tasks.
            Dim taskScheduleUtility As New ScheduledTasks
            Dim tasks As String() = taskScheduleUtility.GetTaskNames()
            ' An empty TaskName means the product name, which createNewTask gives the task.
            If m_TaskName = "" Then m_TaskName = System.Windows.Forms.Application.ProductName

            ' Are there any enabled tasks?
            Dim sTaskName As String
            For Each sTaskName In tasks
                m_CurrentTask = taskScheduleUtility.OpenTask(sTaskName)
                ' Is this the task we are looking for?
                If m_CurrentTask.Name = m_TaskName Then
                    Call loadTaskSettings()
                    Exit For
                End If
            Next

            ' With no tasks at all, m_CurrentTask stays Nothing and the first check of the box
            ' creates the task.
            If Not IsNothing(m_CurrentTask) Then
                ' The loop leaves the last task it opened in m_CurrentTask even when none matched,
                ' so the name is checked again here and a non-matching task is dropped.
                If m_CurrentTask.Name = m_TaskName Then
                    ' Is this task enabled or disabled?
                    If (m_CurrentTask.Flags And TaskFlags.Disabled) = 0 Then
                        ' Setting Checked raises ckEnableSchedule_CheckedChanged with
                        ' m_CurrentTask already found, so the handler adjusts flags rather than
                        ' creating a task.
                        ckEnableSchedule.Checked = True
                    Else
                        ckEnableSchedule.Checked = False
                    End If

                    ' Enable/Disable the settings accordingly
                    EnableTaskSettings(ckEnableSchedule.Checked)

                Else
                    ' None found, clear task
                    pbSchedule.Enabled = False
                    m_CurrentTask = Nothing
                End If
            End If


        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' Published first and then raised again as error 2103, so a read failure also reaches
            ' the code loading the control.
            Err.Raise(2103, "Get Tasks", "Error reading Scheduled tasks. " & ex.Message)

        End Try


    End Sub

    Private Sub pbSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSchedule.Click
        ' The Schedule Form shows the task's first trigger, so it needs a task with one.
        If IsNothing(m_CurrentTask) OrElse m_CurrentTask.Triggers.Count = 0 Then Exit Sub

        ' First show the Schedule Form.
        Dim taskScheduleForm As New frmSchedule
        taskScheduleForm.StartPosition = FormStartPosition.CenterParent
        taskScheduleForm.Task = m_CurrentTask
        taskScheduleForm.ShowDialog(Me)
        taskScheduleForm.Dispose()

        ' Display the schedule in the textbox
        lblSchedule.Text = m_CurrentTask.Triggers.Item(0).ToString()

        ' Is this task enabled or disabled?
        If (m_CurrentTask.Flags And TaskFlags.Disabled) = 0 Then
            lblNextRunTime.Text = m_CurrentTask.NextRunTime.ToLongTimeString & " " & m_CurrentTask.NextRunTime.ToShortDateString
        Else
            ' Clear the next run time field if the task is disabled.
            lblNextRunTime.Text = ""
        End If

        optionsHaveChanged()

    End Sub

    Private Sub efComments_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles efComments.TextChanged
        optionsHaveChanged()
        ' The comment changes only in memory until saveTaskSettings or createNewTask calls Save.
        If Not IsNothing(m_CurrentTask) Then m_CurrentTask.Comment = efComments.Text

    End Sub

    Private Sub createNewTask()
        ' Create the task
        ' Then display the settings form.

        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            ' Create a schedule task object.
            Dim taskScheduleUtility As New ScheduledTasks
            Dim userForm As New frmUser

            ' Create the task

            If m_TaskName = "" Then
                ' An empty TaskName falls back to the product name; m_TaskName itself stays empty.
                m_CurrentTask = taskScheduleUtility.CreateTask(System.Windows.Forms.Application.ProductName)
            Else
                m_CurrentTask = taskScheduleUtility.CreateTask(m_TaskName)
            End If

            m_CurrentTask.ApplicationName = m_TaskApplicationName
            m_CurrentTask.Creator = ""
            m_CurrentTask.Comment = m_TaskComment


            ' The default is kept in TaskCreator, so later calls reuse this user name.
            If m_TaskCreator = "" Then m_TaskCreator = System.Environment.UserName

            m_CurrentTask.Creator = m_TaskCreator
            m_CurrentTask.WorkingDirectory = m_TaskWorkingDirectory

            ' Get the username and password
            userForm.ShowDialog(Me)

            ' With no account, any password typed is not passed on.
            If userForm.Account = "" Then
                m_CurrentTask.SetAccountInformation(userForm.Account, "")
            Else
                m_CurrentTask.SetAccountInformation(userForm.Account, userForm.Password)
            End If
            userForm.Dispose()

            ' Set the properties of the task.
            m_CurrentTask.IdleWaitDeadlineMinutes = 20
            m_CurrentTask.IdleWaitMinutes = 10
            m_CurrentTask.MaxRunTime = New TimeSpan(1, 0, 0) ' 1 hour timespan
            m_CurrentTask.Priority = System.Diagnostics.ProcessPriorityClass.High

            ' Set when the task should start - (default) 8:30AM every day.
            m_CurrentTask.Triggers.Add(New DailyTrigger(8, 30, 1))
            ' Saved at once, so the new task is in the scheduler even if saveTaskSettings is never
            ' called.
            m_CurrentTask.Save()

            ' Load the task settings.
            loadTaskSettings()

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        Catch ex As Exception
            ExceptionManager.Publish(ex)
            ' No task was made: the box is cleared again, which disables the settings.
            m_CurrentTask = Nothing
            ckEnableSchedule.Checked = False
        End Try

    End Sub

    ''' <summary>
    ''' A failure part-way through leaves the fields already filled and skips the rest without
    ''' reporting it.
    ''' </summary>
    Private Sub loadTaskSettings()

        ' Load all the current settings for this task.

        Try
            ' Set the Screen Variables
            efComments.Text = m_CurrentTask.Comment
            efAccount.Text = m_CurrentTask.AccountName

            ' Only display the last run time if it has been run once
            If m_CurrentTask.Status.ToString <> TaskScheduler.TaskStatus.NeverRun.ToString() Then
                lblLastRunTime.Text = m_CurrentTask.MostRecentRunTime.ToString()
            End If

            ' Display the last run result
            lblLastRunStatus.Text = m_CurrentTask.ExitCode.ToString

            'Display the triggers (schedule of when and how often to run)
            lblSchedule.Text = m_CurrentTask.Triggers.Item(0).ToString()

            lblNextRunTime.Text = m_CurrentTask.NextRunTime.ToString()
        Catch ex As Exception
            ' Exception generated when settings not available - Ignore

        End Try
    End Sub
    Private Sub ucSchedule_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim osVersion As New pcOSVersion

        ' Hides every top-level control; the settings inside GroupBox1 go with it. The label then
        ' reads, for example, "This option is not available in " followed by the OS name and ".
        ' Please use the Control Panel."
        If osVersion.isRunningOnVista Then
            ' Not supported on this Operating system
            Dim aCtrl As System.Windows.Forms.Control
            For Each aCtrl In Me.Controls
                ' Hide all the controls
                aCtrl.Visible = False
            Next

            ' Display the reason.
            lblNotAvailable.Visible = True
            lblNotAvailable.Text &= osVersion.OSName() & ". Please use the Control Panel."
        Else
            ' These are supported
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            ' Call the function to get all the enabled tasks.
            Call getTasks()

            If Not IsNothing(m_HelpProvider) Then
                Me.HelpProvider1 = m_HelpProvider
            End If

            ' Set loaded to true
            m_isLoaded = True

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        End If


    End Sub
    ''' <summary>
    ''' Stays silent until Load has finished reading the tasks, so filling the fields from the
    ''' existing task does not report a change to the host.
    ''' </summary>
    Public Sub optionsHaveChanged()

        ' If loaded, raise the event via the Control creator.
        If m_isLoaded Then
            RaiseEvent OptionsChanged()
        End If

    End Sub
    ''' <summary>
    ''' Does nothing before a task exists; save errors are published, not raised.
    ''' </summary>
    Public Sub saveTaskSettings()

        ' Save the task.
        Try
            If Not IsNothing(m_CurrentTask) Then
                m_CurrentTask.Save()
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)

        End Try
    End Sub

    Private Sub ckEnableSchedule_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckEnableSchedule.CheckedChanged
        ' Enable/Disable the event.
        If IsNothing(m_CurrentTask) Then
            ' Create the task if it doesn't exist yet; clearing the box after a failed creation
            ' creates none.
            If ckEnableSchedule.Checked Then createNewTask()
        Else
            If ckEnableSchedule.Checked Then
                ' Xor only clears the Disabled bit because this check confirms it is set; without
                ' the check, Xor would set it instead.
                If (m_CurrentTask.Flags And TaskScheduler.TaskFlags.Disabled) > 0 Then
                    m_CurrentTask.Flags = m_CurrentTask.Flags Xor TaskScheduler.TaskFlags.Disabled
                End If
            Else
                ' Or is harmless to repeat; the bit stays set if it is already set.
                m_CurrentTask.Flags = m_CurrentTask.Flags Or TaskScheduler.TaskFlags.Disabled
            End If
        End If

        ' After createNewTask, the settings are also enabled or disabled to match the checkbox.
        EnableTaskSettings(sender.checked)
        optionsHaveChanged()

    End Sub

    Private Sub efAccount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles efAccount.TextChanged
        optionsHaveChanged()
    End Sub
End Class
