' Fills a checked list with "code - name" entries for a configuration id, and converts the checked
' entries to and from a slash-separated code string. The constructor lists configuration 0, and
' setting ConfgurationId to another value clears the list and fills it again.
' SelectedPractitionersAsString builds a string such as "D4/A1/", and SelectPractioners accepts
' that form and checks each matching entry.
Imports System.Windows.Forms

Public Class ucPractitioner
    Dim m_CofigurationID As Integer = 0
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        listPractitioners(ConfgurationId)

    End Sub

    Private Sub listPractitioners(ByVal configurationId As Integer)
        Dim pgDS As DataSet
        Dim hcnDBService As New HCN.HCN()
        pgDS = hcnDBService.getPractitionerDataSet(configurationId)
        For Each dr As DataRow In pgDS.Tables(0).Rows
            ' Only the first table is read, and each row's Practitioner and Name columns are
            ' joined with " - ", the separator that later code relies on.
            clbPractitioner.Items.Add(dr("Practitioner") + " - " + dr("Name"))
        Next
    End Sub

    ''' <summary>
    ''' Returns the full texts of the checked entries, in list order, as a one-based Collection.
    ''' </summary>
    Public Function SelectedPractitioners() As Collection
        Dim coll As New Collection

        For Each ck In Me.clbPractitioner.CheckedItems
            Dim str As String = ck
            coll.Add(str)
        Next ck

        Return coll
    End Function
    Public Property ConfgurationId() As Integer
        Get
            Return m_CofigurationID
        End Get
        Set(ByVal Value As Integer)
            ' The constructor listed configuration 0; another configuration is listed anew.
            If Value <> m_CofigurationID Then
                clbPractitioner.Items.Clear()
                listPractitioners(Value)
            End If
            m_CofigurationID = Value
        End Set
    End Property
    Public Function SelectedPractitionersAsString() As String
        Dim str As String = ""
        Dim i As Integer = 0
        For i = 1 To SelectedPractitioners().Count
            ' Each code is the text before the first "-", trimmed and followed by "/", so checked
            ' "D4 - Smith" and "A1 - Jones" give "D4/A1/" and no checked entries give an empty
            ' string.
            str = str + SelectedPractitioners.Item(i).ToString.Substring(0, SelectedPractitioners.Item(i).ToString.IndexOf("-")).Trim + "/"
        Next
        Return str

    End Function
    Public Sub SelectPractioners(ByVal SelectedPractioners As String)
        If IsNothing(SelectedPractioners) Or SelectedPractioners = "" Then
            Exit Sub
        End If

        ' Without this, Split would yield a trailing empty entry.
        If SelectedPractioners.EndsWith("/") Then
            SelectedPractioners = SelectedPractioners.Substring(0, SelectedPractioners.Length - 1)
        End If
        ' Codes with no matching entry are skipped, and entries that are already checked stay
        ' checked.
        For Each str As String In SelectedPractioners.Split("/"c)
            If findPractitioner(str) >= 0 Then
                clbPractitioner.SetItemChecked(findPractitioner(str), True)
            End If
        Next

    End Sub
    '''<remarks>return -1 if not found</remarks>
    Private Function findPractitioner(ByVal practioner As String)
        For Each itm In clbPractitioner.Items
            Dim str As String = itm
            ' The code is matched with its " - " separator, so "D4" does not find "D40 - x".
            If str.StartsWith(practioner + " - ") Then
                Return clbPractitioner.Items.IndexOf(str)
            End If
        Next
        Return -1
    End Function


End Class
