''' <summary>
''' Orders ListView items by the text of one subitem column, for use as an IComparer in a list sort.
''' Compare picks a rule from X's text: a date with AM/PM, then a positive leading number, then
''' case-insensitive text. The result is then kept, negated or zeroed according to Order. The caller
''' sets SortColumn and Order before sorting. The defaults are column 0 and SortOrder.None, which
''' makes every pair compare equal.
''' </summary>
Public Class ListViewColumnSorter
    Implements System.Collections.IComparer
    Private ColumnToSort As Integer
    Private OrderOfSort As SortOrder
    Private ObjectCopare As CaseInsensitiveComparer

    Public Property SortColumn() As Object
        Get
            Return ColumnToSort
        End Get
        Set(ByVal value As Object)
            ' The value is converted to Integer on assignment, so it must be a numeric column
            ' index.
            ColumnToSort = value
        End Set
    End Property

    Public Property Order() As SortOrder
        Get
            Return OrderOfSort
        End Get
        Set(ByVal value As SortOrder)
            OrderOfSort = value
        End Set
    End Property

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim compareResult As Integer
        Dim listviewX As ListViewItem
        Dim listviewY As ListViewItem
        listviewX = CType(x, ListViewItem)
        listviewY = CType(y, ListViewItem)

        ' The rule is chosen from X's text alone, and Y is checked separately inside each branch.
        If IsItemDateTime(listviewX.SubItems.Item(ColumnToSort).Text) = True Then
            ' A "-" placeholder or other non-date text in Y always places a dated X after it in ascending order.
            If listviewY.SubItems.Item(ColumnToSort).Text = "-" OrElse Not IsDate(listviewY.SubItems.Item(ColumnToSort).Text) Then
                compareResult = 1
            Else
                Dim DateX As Date = CDate(listviewX.SubItems.Item(ColumnToSort).Text)
                Dim DateY As Date = CDate(listviewY.SubItems.Item(ColumnToSort).Text)
                compareResult = DateTime.Compare(DateX, DateY)
            End If
        ElseIf Val(listviewX.SubItems(ColumnToSort).Text) > 0 Then
            compareResult = ObjectCopare.Compare(Val(listviewX.SubItems.Item(ColumnToSort).Text), Val(listviewY.SubItems(ColumnToSort).Text))
            ' Equal numbers such as "12 ms" and "12ms" are then ordered by their full text.
            If compareResult = 0 Then
                compareResult = ObjectCopare.Compare(listviewX.SubItems.Item(ColumnToSort).Text, listviewY.SubItems.Item(ColumnToSort).Text)
            End If
        Else
            compareResult = ObjectCopare.Compare(listviewX.SubItems.Item(ColumnToSort).Text, listviewY.SubItems.Item(ColumnToSort).Text)
        End If

        Select Case OrderOfSort
            Case SortOrder.Ascending
                Return compareResult
            Case SortOrder.Descending
                Return (-compareResult)
            Case Else
                ' SortOrder.None returns 0 for every pair.
                Return 0
        End Select
    End Function
    Public Function IsItemDateTime(ByVal strIn As String) As Boolean
        Dim ItemDate As DateTime
        Try
            ' Only text containing uppercase "AM" or "PM" is tested, and text that CDate cannot
            ' parse lands in the Catch and returns False.
            If strIn.Contains("AM") OrElse strIn.Contains("PM") Then
                ItemDate = CDate(strIn)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub New()
        ColumnToSort = 0
        OrderOfSort = SortOrder.None
        ObjectCopare = New CaseInsensitiveComparer()
    End Sub
End Class
