''' <summary>
''' The ListView comparer that modSrvList.ColumnSort installs: compares the texts of one column.
''' </summary>
Public Class clsListviewSorter
    Implements IComparer

    Private ReadOnly m_ColumnNumber As Integer
    Private ReadOnly m_SortOrder As SortOrder

    Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)
        m_ColumnNumber = column_number
        m_SortOrder = sort_order
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim item_x As ListViewItem = DirectCast(x, ListViewItem)
        Dim item_y As ListViewItem = DirectCast(y, ListViewItem)
        ' Compares the column texts as culture-sensitive strings, so numbers sort as text ("10"
        ' before "9"); an item with fewer subitems than the column number throws.
        Dim result As Integer = String.Compare(item_x.SubItems(m_ColumnNumber).Text, item_y.SubItems(m_ColumnNumber).Text)
        ' Any other order, None included, sorts ascending.
        If m_SortOrder = SortOrder.Descending Then
            Return -result
        End If
        Return result
    End Function
End Class
