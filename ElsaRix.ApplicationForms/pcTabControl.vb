Option Strict On
Option Explicit On 
''' <summary>
''' Keeps ampersand shortcut captions only on the selected tab. The full captions are held in
''' shortcutLookup, keyed by control name.
''' </summary>
Public Class pcTabControl
    Inherits System.Windows.Forms.TabControl
    '************************************************************
    '
    ' pcTabControl.vb, class file
    '   extension of the tab control
    '
    '************************************************************

    Private shortcutLookup As New SortedList
    ''' <summary>
    ''' The tab whose captions currently show shortcuts. It is Nothing until InitShortcuts runs, and
    ''' while it is Nothing a tab change leaves all captions untouched.
    ''' </summary>
    Private lastTab As TabPage

    'change tab indexes of a tab control
    Public Sub InsertTabAt(ByVal whatTab As System.Windows.Forms.TabPage, ByVal position As Integer)
        ' Moves a tab to a position by appending it, then cycling the tabs from that position to
        ' the end. Tabs before the position keep their index, and an out-of-range position is
        ' clamped: past the end appends, below zero inserts first.
        Dim l As Integer
        Dim tempTab As System.Windows.Forms.TabPage
        Dim insertAt As Integer
        Dim selectedBefore As System.Windows.Forms.TabPage = Me.SelectedTab

        'before insert -- current selected tab
        '    should be current selected tab after insert
        'e.g., if current tab is tab1, and you insert
        'a new tab at 3, the current tab should correctly
        'be tab1 after step 2

        'have to make sure the tab is within the
        'bounds of the existing tabs

        If position > Me.TabPages.Count Then
            insertAt = Me.TabPages.Count
        ElseIf position < 0 Then
            insertAt = 0
        Else
            insertAt = position
        End If

        'add the tab to the end
        Me.TabPages.Add(whatTab)

        'loop through each tab, starting at the end,
        'and work up to the tab where you want to insert
        'the new tab, each time removing one tab then
        'adding it at the end -- in essence FIFO of
        'tabs that need to be moved
        If insertAt < Me.TabPages.Count - 1 Then
            ' Runs once for each tab behind the target. With A,B,C and a new D at 1, the list is
            ' A,B,C,D; moving B and then C to the end gives A,D,B,C.
            For l = insertAt To Me.TabPages.Count - 2
                'take the tab that needs to be moved
                tempTab = Me.TabPages.Item(insertAt)

                'remove it from the list
                Me.TabPages.Remove(tempTab)

                'add it to the end of the tabes
                Me.TabPages.Add(tempTab)
            Next l
        End If
        If selectedBefore IsNot Nothing Then Me.SelectedTab = selectedBefore

    End Sub

    'init the shortcuts list
    Public Sub InitShortcuts()
        ' Call this once all tabs and controls exist. Only the direct children of each tab page
        ' are scanned, so controls inside nested containers keep their captions.
        Dim currTab As TabPage
        Dim currControl As Control

        shortcutLookup.Clear()

        For Each currTab In Me.TabPages
            ' Control names with shortcuts must be unique across all tabs, as SortedList.Add
            ' throws on a duplicate key.
            For Each currControl In currTab.Controls
                'check to see if there is an &
                If InStr(currControl.Text, "&") > 0 Then
                    'build shortcut lookup
                    shortcutLookup.Add(currControl.Name, currControl.Text)
                    'clear all shortcuts except for current tab
                    If Me.SelectedTab IsNot currTab Then
                        ' This is the only place the captions are stripped, so the lookup holds
                        ' the only full copy. A doubled && meant as a literal ampersand is
                        ' stripped too.
                        currControl.Text = Replace(currControl.Text, "&", "")
                    End If
                End If
            Next currControl
        Next currTab

        lastTab = Me.SelectedTab

    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
        Dim currControl As Control
        Dim sOriginalCaption As String
        'change the caption of underlined shortcut keys for the current tab

        If (lastTab IsNot Nothing And Not Me.DesignMode) Then

            'iterate through the last tab and restore the shortcut key
            For Each currControl In lastTab.Controls
                ' A control with no stored caption gives Nothing, because SortedList returns
                ' Nothing for a missing key, and it is left alone.
                sOriginalCaption = CStr(shortcutLookup.Item(currControl.Name))
                If sOriginalCaption Is Nothing Then
                    'leave alone
                Else
                    'clear all the shortcuts from the last tab
                    currControl.Text = Replace(currControl.Text, "&", "")
                End If
            Next

            'reset the last tab to the new tab
            lastTab = Me.SelectedTab

            'iterate through the current tab and add the shortcut key; with every tab removed
            'none is selected
            If lastTab IsNot Nothing Then
                For Each currControl In lastTab.Controls
                    sOriginalCaption = CStr(shortcutLookup.Item(currControl.Name))
                    If sOriginalCaption Is Nothing Then
                        'leave alone
                    Else
                        'restore the caption with the current underlined character
                        currControl.Text = sOriginalCaption
                    End If
                Next
            End If


        End If

        ' Called after the captions are swapped, so SelectedIndexChanged handlers see the new
        ' tab's shortcuts.
        MyBase.OnSelectedIndexChanged(e)

    End Sub


End Class
