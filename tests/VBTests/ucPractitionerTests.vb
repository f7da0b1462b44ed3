''' <summary>
''' Tests ucPractitioner.ucPractitioner. It lists practitioners as code, dash, name in a checked
''' list box taken from the configuration data. It reads and writes the ticked practitioners as a
''' string of codes, each ended by a slash. The fresh registry setup also points the clinical system
''' data at clinical-system.xml.
''' </summary>
Public Class ucPractitionerTests
    <Fact>
    Public Sub ListsTheConfigurationsPractitionersAndTicksTheSelected()
        UseFreshRegistry()
        Using host As New Form
            Dim practitioners As New ucPractitioner.ucPractitioner
            host.Controls.Add(practitioners)
            host.Show()
            Dim list As CheckedListBox = practitioners.Controls.OfType(Of CheckedListBox).Single
            Assert.Equal({"A1 - Dr Anne Able", "B2 - Dr Ben Baker", "C3 - Dr Cara Cole"}, list.Items.Cast(Of String))
            ' Empty and Nothing both tick nothing and leave the string empty.
            practitioners.SelectPractioners("")
            practitioners.SelectPractioners(Nothing)
            Assert.Equal("", practitioners.SelectedPractitionersAsString)
            practitioners.SelectPractioners("A1/B2/")
            ' Codes are ticked in list order, and the string is rebuilt in that order.
            Assert.Equal({0, 1}, list.CheckedIndices.Cast(Of Integer))
            Assert.Equal("A1/B2/", practitioners.SelectedPractitionersAsString)
        End Using
    End Sub

    <Fact>
    Public Sub ListsTheConfigurationSetAfterCreationAndTicksTheWholeCode()
        UseFreshRegistry()
        Using host As New Form
            ' A ConfgurationId set after construction still decides the list, which loads when the
            ' control is shown.
            Dim practitioners As New ucPractitioner.ucPractitioner With {.ConfgurationId = 1}
            host.Controls.Add(practitioners)
            host.Show()
            Dim list As CheckedListBox = practitioners.Controls.OfType(Of CheckedListBox).Single
            Assert.Equal({"D40 - Dr Dina Drew", "D4 - Dr Dan Dunn"}, list.Items.Cast(Of String))
            ' D4/ ticks only D4 and not D40, whose code starts with D4, so codes are matched
            ' whole.
            practitioners.SelectPractioners("D4/")
            Assert.Equal("D4/", practitioners.SelectedPractitionersAsString)
        End Using
    End Sub
End Class
