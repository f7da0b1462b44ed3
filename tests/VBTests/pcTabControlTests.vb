''' <summary>
''' Tests pcTabControl. InsertTabAt places a page at an index clamped to the page range and keeps
''' the selected page selected. InitShortcuts keeps mnemonic ampersands only on controls of the
''' selected page and puts them back when a page is selected again. Tabs builds a control whose page
''' names match their text, and Order joins those names for comparison.
''' </summary>
Public Class pcTabControlTests
    Private Function Tabs(ByVal ParamArray names() As String) As pcTabControl
        Dim control As New pcTabControl
        For Each name As String In names
            control.TabPages.Add(New TabPage(name) With {.Name = name})
        Next
        Return control
    End Function

    Private Function Order(ByVal control As pcTabControl) As String
        Return String.Join(",", control.TabPages.Cast(Of TabPage).Select(Function(t) t.Name))
    End Function

    <Fact>
    Public Sub InsertTabAtPutsTheTabAtThePositionClamped()
        Dim control As pcTabControl = Tabs("A", "B", "C")
        ' Index 1 puts D between A and B, and index 0 puts the tab first.
        control.InsertTabAt(New TabPage("D") With {.Name = "D"}, 1)
        Assert.Equal("A,D,B,C", Order(control))
        control.InsertTabAt(New TabPage("E") With {.Name = "E"}, 0)
        Assert.Equal("E,A,D,B,C", Order(control))
        ' Out-of-range indexes are clamped: 99 appends at the end and −3 inserts at the front.
        control.InsertTabAt(New TabPage("F") With {.Name = "F"}, 99)
        Assert.Equal("E,A,D,B,C,F", Order(control))
        control.InsertTabAt(New TabPage("G") With {.Name = "G"}, -3)
        Assert.Equal("G,E,A,D,B,C,F", Order(control))
    End Sub

    <Fact>
    Public Sub InsertTabAtKeepsTheSelectedTab()
        Dim control As pcTabControl = Tabs("A", "B", "C")
        Using host As New Form
            host.Controls.Add(control)
            host.Show()
            ' Inserting at the front moves A from index 0 to index 1, yet the selection stays on A
            ' rather than on the page now at index 0.
            control.InsertTabAt(New TabPage("D") With {.Name = "D"}, -1)
            Assert.Equal("D,A,B,C", Order(control))
            Assert.Equal("A", control.SelectedTab.Name)
        End Using
    End Sub

    <Fact>
    Public Sub OnlyTheSelectedTabKeepsItsShortcuts()
        Dim control As pcTabControl = Tabs("A", "B")
        Dim save As New Button With {.Name = "pbSave", .Text = "&Save"}
        Dim send As New CheckBox With {.Name = "cbSend", .Text = "Se&nd"}
        Dim plain As New Label With {.Name = "lblPlain", .Text = "Plain"}
        control.TabPages(0).Controls.Add(save)
        control.TabPages(0).Controls.Add(plain)
        control.TabPages(1).Controls.Add(send)
        Using host As New Form
            host.Controls.Add(control)
            host.Show()
            ' While page A is selected, controls on page B lose their ampersand, so Se&nd reads
            ' Send.
            control.InitShortcuts()
            Assert.Equal("&Save", save.Text)
            Assert.Equal("Send", send.Text)
            control.SelectedIndex = 1
            Assert.Equal("Save", save.Text)
            Assert.Equal("Se&nd", send.Text)
            ' Text with no ampersand is left as it is.
            Assert.Equal("Plain", plain.Text)
            control.SelectedIndex = 0
            Assert.Equal("&Save", save.Text)
            Assert.Equal("Send", send.Text)
            control.TabPages.Clear()
            ' Clearing every page leaves SelectedTab as Nothing.
            Assert.Null(control.SelectedTab)
        End Using
    End Sub
End Class
