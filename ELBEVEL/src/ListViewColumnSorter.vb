''' <summary>
''' Sorts the rows of a ListView by the text of one column. Cells that both read as numbers are
''' compared as numbers, others as text without case. Order None leaves the rows as added.
''' </summary>
Public Class ListViewColumnSorter
    Implements System.Collections.IComparer

    Public Property SortColumn As Integer = 0
    Public Property Order As System.Windows.Forms.SortOrder = System.Windows.Forms.SortOrder.None

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        If Order = System.Windows.Forms.SortOrder.None Then Return 0
        Dim txtX As String = CellText(CType(x, ListViewItem)), txtY As String = CellText(CType(y, ListViewItem))
        Dim numX, numY As Double
        Dim result As Integer
        If Double.TryParse(txtX, numX) AndAlso Double.TryParse(txtY, numY) Then
            result = numX.CompareTo(numY)
        Else
            result = String.Compare(txtX, txtY, StringComparison.CurrentCultureIgnoreCase)
        End If
        If Order = System.Windows.Forms.SortOrder.Descending Then result = -result
        Return result
    End Function

    ' A row with fewer cells than the sort column counts as empty there.
    Private Function CellText(ByVal itm As ListViewItem) As String
        If SortColumn < itm.SubItems.Count Then Return itm.SubItems(SortColumn).Text
        Return ""
    End Function
End Class
