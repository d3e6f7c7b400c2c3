Namespace Global.PCL
    ''' <summary>
    ''' Sorts a ListView by one column. Numbers and dates compare as numbers and dates, other text
    ''' as text.
    ''' </summary>
    Public Class clsListViewItemSorter
        Implements IComparer

        ''' <summary>
        ''' column and order are fixed for each sorter; sortListView builds a new sorter on every
        ''' click.
        ''' </summary>
        Private ReadOnly column As Integer
        Private ReadOnly order As SortOrder

        Private Sub New(ByVal column As Integer, ByVal order As SortOrder)
            Me.column = column
            Me.order = order
        End Sub

        ''' <summary>
        ''' Sorts by the clicked column; a second click on the same column reverses the order.
        ''' </summary>
        Public Shared Sub sortListView(ByVal lv As ListView, ByVal e As ColumnClickEventArgs)
            Dim last As clsListViewItemSorter = TryCast(lv.ListViewItemSorter, clsListViewItemSorter)
            Dim order As SortOrder = SortOrder.Ascending
            ' Descending is chosen only after an ascending sort on the same column. So clicking
            ' column 1 three times gives ascending, descending, then ascending again.
            If last IsNot Nothing AndAlso last.column = e.Column AndAlso last.order = SortOrder.Ascending Then
                order = SortOrder.Descending
            End If
            lv.ListViewItemSorter = New clsListViewItemSorter(e.Column, order)
            lv.Sort()
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim a As String = CellText(x)
            Dim b As String = CellText(y)
            Dim numberA, numberB As Double
            Dim dateA, dateB As Date
            Dim result As Integer
            ' Both cells must parse with the current culture. For "9" against "12" this gives 9 <
            ' 12, where comparing them as text would put "12" first. A pair in which only one cell
            ' parses falls through to the date test and then to text.
            If Double.TryParse(a, numberA) AndAlso Double.TryParse(b, numberB) Then
                result = numberA.CompareTo(numberB)
            ElseIf Date.TryParse(a, dateA) AndAlso Date.TryParse(b, dateB) Then
                result = dateA.CompareTo(dateB)
            Else
                result = String.Compare(a, b, True)
            End If
            ' Descending negates the ascending result.
            Return If(order = SortOrder.Descending, -result, result)
        End Function

        Private Function CellText(ByVal item As Object) As String
            Dim cells As ListViewItem.ListViewSubItemCollection = CType(item, ListViewItem).SubItems
            ' A row with fewer subitems than column counts as empty text, which comes before any
            ' non-empty text when ascending.
            Return If(column < cells.Count, cells(column).Text, "")
        End Function
    End Class
End Namespace
