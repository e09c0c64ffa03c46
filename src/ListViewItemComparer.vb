''' <summary>
''' Orders ListView items by the text of one subitem column using String.Compare, negating the
''' result for descending order; the parameterless constructor sorts on column 0 ascending.
''' </summary>
Friend Class ListViewItemComparer
    Implements IComparer
    Private col As Integer

    Private order As System.Windows.Forms.SortOrder

    Public Sub New()
        On Error Resume Next
        col = 0
        order = Windows.Forms.SortOrder.Ascending
    End Sub

    Public Sub New(ByVal column As Integer, ByVal order As System.Windows.Forms.SortOrder)
        On Error Resume Next
        col = column
        Me.order = order
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        On Error Resume Next
        Dim returnVal As Integer = -1

        ' If the cast or the subitem index fails, Resume Next keeps the initial -1, which
        ' descending order turns into 1.
        returnVal = String.Compare(CType(x, Windows.Forms.ListViewItem).SubItems(col).Text, CType(y, Windows.Forms.ListViewItem).SubItems(col).Text)

        If Order = Windows.Forms.SortOrder.Descending Then
            ' Invert the value returned by String.Compare.
            returnVal *= -1
        End If

        Return returnVal
    End Function
End Class
