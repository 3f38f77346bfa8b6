''' <summary>
''' Orders ListView rows by the text of one subitem column, for use as a ListView item sorter. Each
''' comparison tries numeric order first, then date order, then plain string order, depending on
''' whether both cell texts parse. Descending order comes from swapping the operands rather than
''' negating the result.
''' </summary>
Public Class ListViewItemComparer
    Implements IComparer
    Private col As Integer
    Private order As SortOrder
    Public Sub New()
        col = 0
        order = SortOrder.Ascending
    End Sub
    Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
        col = column
        Me.order = order
    End Sub
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim returnVal As Integer
        ' Cast the objects to be compared to ListViewItem objects.
        Dim listviewX As ListViewItem
        listviewX = CType(x, ListViewItem)
        Dim listviewY As ListViewItem
        listviewY = CType(y, ListViewItem)
        ' Compare the two items.
        Dim itemX As String
        Dim itemY As String
        ' A row with too few subitems compares as an empty string instead of throwing; for
        ' example, col 3 on a row with only 2 subitems gives "".
        If listviewX.SubItems.Count <= col Then
            itemX = ""
        Else
            itemX = listviewX.SubItems(col).Text
        End If
        If listviewY.SubItems.Count <= col Then
            itemY = ""
        Else
            itemY = listviewY.SubItems(col).Text
        End If

        If order = SortOrder.Ascending Then
            ' Both texts must parse as numbers. Numeric order puts "9" before "10", while the
            ' string fallback would put "10" first.
            If IsNumeric(itemX) And IsNumeric(itemY) Then
                Dim numberValue As Double = CDbl(itemX)
                returnVal = numberValue.CompareTo(CDbl(itemY))
            ElseIf IsDate(itemX) And IsDate(itemY) Then
                returnVal = Date.Compare(CDate(itemX), CDate(itemY))
            Else
                returnVal = String.Compare(itemX, itemY)
            End If
        Else
            ' Any order other than Ascending, including SortOrder.None, reaches this branch, and
            ' swapping x and y reverses each of the three orderings.
            If IsNumeric(itemX) And IsNumeric(itemY) Then
                Dim numberValue As Double = CDbl(itemY)
                returnVal = numberValue.CompareTo(CDbl(itemX))
            ElseIf IsDate(itemX) And IsDate(itemY) Then
                returnVal = Date.Compare(CDate(itemY), CDate(itemX))
            Else
                returnVal = String.Compare(itemY, itemX)
            End If
        End If
        Return returnVal
    End Function
End Class
