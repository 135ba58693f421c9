''' <summary>
''' Orders ListViewItems by the size in bytes of the file whose path each item holds in Tag, reading
''' both lengths from disk at every comparison. The Long.CompareTo result is negated when _Order is
''' Descending, so a 10-byte file comes before a 20-byte one in ascending order and after it in
''' descending order.
''' </summary>
Friend Class ListViewSubItemComparerFileLength
    Implements IComparer
    Friend _Order As SortOrder

    Friend Sub New()
        _Order = SortOrder.Ascending
    End Sub

    Friend Sub New(ByVal Col As Integer, ByVal Order As SortOrder)
        _Order = Order
    End Sub

    Friend Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim iRetValue As Integer = -1
        Dim sFilePath1, sFilePath2 As String
        Dim lLength1, lLength2 As Long

        sFilePath1 = CStr(CType(x, ListViewItem).Tag)
        sFilePath2 = CStr(CType(y, ListViewItem).Tag)

        lLength1 = (New IO.FileInfo(sFilePath1)).Length
        lLength2 = (New IO.FileInfo(sFilePath2)).Length

        iRetValue = lLength1.CompareTo(lLength2)


        If _Order = SortOrder.Descending Then
            iRetValue *= -1
        End If
        Return iRetValue
    End Function
End Class
