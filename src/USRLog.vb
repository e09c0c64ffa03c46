''' <summary>
''' Fills a list from the NET_STAT rows in Tag, starting one HostResolver thread per row;
''' ResolveTimer copies each finished name into the second column, and header clicks sort.
''' </summary>
Public Class USRLog
    Private SortColumn As Integer = -1, Order As SortOrder = SortOrder.None

    ' Tag holds NET_STAT's rows, one a line: address:port||received||sent
    Private Sub USRLog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Dropping CR lets both CRLF and LF split the rows.
        For Each Row As String In Split(Replace(CStr(Me.Tag), vbCr, ""), vbLf)
            If Row = "" Then Continue For
            Dim Fields() As String = Split(Row, "||")
            ReDim Preserve Fields(2)
            Dim Item As ListViewItem = ListView1.Items.Add(New ListViewItem(New String() {Fields(0), "", Fields(1), Fields(2)}))
            Dim Resolver As New HostResolver(Fields(0)), Resolving As New Threading.Thread(AddressOf Resolver.DoResolve)
            Resolving.IsBackground = True : Resolving.Start()
            Item.Tag = Resolving
        Next
    End Sub

    ' Each HostResolver leaves the host name in its thread's Name.
    Private Sub ResolveTimer_Tick(sender As Object, e As EventArgs) Handles ResolveTimer.Tick
        For Each Item As ListViewItem In ListView1.Items
            If Item.Tag IsNot Nothing AndAlso Item.Tag.Name <> "" Then Item.SubItems(1).Text = Item.Tag.Name : Item.Tag = Nothing
        Next
    End Sub

    Private Sub ListView1_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' A second click on the column already sorted ascending flips it to descending; any other
        ' click sorts ascending.
        Order = If(e.Column = SortColumn And Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        SortColumn = e.Column
        ListView1.ListViewItemSorter = New ListViewItemComparer(e.Column, Order)
    End Sub
End Class
