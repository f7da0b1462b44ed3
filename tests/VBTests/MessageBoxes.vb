Imports System.Reflection

''' <summary>
''' Answers the message boxes and dialogs an action shows: under Mono each message box is a
''' MessageBoxForm in Application.OpenForms, read and answered from a timer started before the
''' action.
''' </summary>
Public Module MessageBoxes
    ''' <summary>
    ''' Runs the action, answering each box with the next of the button captions given ("OK" when
    ''' none are left); returns the text of each box in order.
    ''' </summary>
    Public Function Answering(ByVal action As Action, ByVal ParamArray answers() As String) As List(Of String)
        Return Handling(action, Sub(form)
                                End Sub, answers)
    End Function

    ''' <summary>
    ''' The same, handing every other form that shows to onForm, once.
    ''' </summary>
    Public Function Handling(ByVal action As Action, ByVal onForm As Action(Of Form), ByVal ParamArray answers() As String) As List(Of String)
        Dim texts As New List(Of String)
        Dim pending As New Queue(Of String)(answers)
        Dim seen As New HashSet(Of Form)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If Not box.Visible OrElse Not seen.Add(box) Then Continue For
                                           If box.GetType.Name <> "MessageBoxForm" Then
                                               ' Run from the message loop, not the tick, so that the timer
                                               ' can answer the boxes that onForm's clicks show.
                                               box.BeginInvoke(New Action(Sub() onForm(box)))
                                               Continue For
                                           End If
                                           texts.Add(CStr(box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                           Dim answer As String = If(pending.Count > 0, pending.Dequeue(), "OK")
                                           box.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = answer).PerformClick()
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return texts
    End Function

    ''' <summary>
    ''' Whether Application.Exit was called since the last look: under Mono its quit message ends the
    ''' next modal loop at once, so a probe dialog that closes itself after half a second ends sooner.
    ''' Looking consumes that message, so later dialogs run as usual.
    ''' </summary>
    Public Function ExitWasRequested() As Boolean
        Dim timedOut As Boolean = False
        Using probe As New Form, timer As New Timer With {.Interval = 500}
            AddHandler timer.Tick, Sub()
                                       timedOut = True
                                       probe.Close()
                                   End Sub
            timer.Start()
            probe.ShowDialog()
        End Using
        Return Not timedOut
    End Function

    ''' <summary>The control of that name on the form, wherever it sits.</summary>
    Public Function Find(Of T As Control)(ByVal form As Control, ByVal name As String) As T
        Return form.Controls.Find(name, True).OfType(Of T).Single
    End Function

    ''' <summary>Clicks a link label's first link, as the user does.</summary>
    Public Sub ClickLink(ByVal label As LinkLabel)
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(label, {New LinkLabelLinkClickedEventArgs(label.Links(0))})
    End Sub
End Module
