Imports System.Reflection

''' <summary>
''' Answers the message boxes an action shows: under Mono each box is a MessageBoxForm in
''' Application.OpenForms, read and answered from a timer started before the action.
''' </summary>
Public Module MessageBoxes
    ''' <summary>
    ''' Runs the action, answering each box with the next of the button captions given ("OK" when
    ''' none are left); returns the text of each box in order.
    ''' </summary>
    Public Function Answering(ByVal action As Action, ByVal ParamArray answers() As String) As List(Of String)
        Dim texts As New List(Of String)
        Dim pending As New Queue(Of String)(answers)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If box.GetType.Name <> "MessageBoxForm" OrElse Not box.Visible Then Continue For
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
End Module
