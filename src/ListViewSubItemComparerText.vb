' Sorts ListView rows by the text of one sub-item column. It compares the values as numbers when
' both parse as Decimal, as dates when both parse as Date, and as strings otherwise. The column
' and direction are fixed at construction, and Descending reverses every result.
Imports System.Collections
Imports System.Windows.Forms

Friend Class ListViewSubItemComparerText
    Implements System.Collections.IComparer

    Friend _Col As Integer
    Friend _Order As SortOrder

    Friend Sub New()
        ' Initialize the column to '0'.
        _Col = 0
        _Order = Windows.Forms.SortOrder.Ascending
    End Sub

    Friend Sub New(ByVal Col As Integer, ByVal Order As SortOrder)
        ' Initialize the column and the sort order.
        _Col = Col
        _Order = Order
    End Sub

    Friend Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim rtnint As Integer = -1
        ' Only what GetP returns for the cell text and "." is compared, and the column index must
        ' exist in both rows.
        Dim xText As String = GetP(DirectCast(x, ListViewItem).SubItems(_Col).Text, ".")
        Dim yText As String = GetP(DirectCast(y, ListViewItem).SubItems(_Col).Text, ".")
        Dim xDecimal, yDecimal As Decimal
        Dim xDate, yDate As Date
        If Decimal.TryParse(xText, xDecimal) AndAlso Decimal.TryParse(yText, yDecimal) Then
            ' Numeric order puts "9" before "10", the reverse of what the string fallback would
            ' give.
            rtnint = Decimal.Compare(xDecimal, yDecimal)
            GoTo there
        End If
        If Date.TryParse(xText, xDate) AndAlso Date.TryParse(yText, yDate) Then
            rtnint = Date.Compare(xDate, yDate)
            GoTo there
        End If
        ' Reached only when neither the Decimal nor the Date parse succeeds for both values.
        rtnint = String.Compare(xText, yText)
there:
        If _Order = SortOrder.Descending Then rtnint *= -1
        Return rtnint
    End Function
End Class
