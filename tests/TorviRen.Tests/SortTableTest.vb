''' <summary>
''' Checks SortTable.DataSort, which moves one row to the top, up one, down one or to the bottom.
''' Passing one table as both source and target reorders it in place. A row already at the edge the
''' move heads for leaves the target untouched.
''' </summary>
Public Class SortTableTest

    ''' <summary>
    ''' One FileName column, the column Order reads back.
    ''' </summary>
    Private Shared Function Letters(ParamArray names() As String) As DataTable
        Dim dt As New DataTable("FileInfo")
        dt.Columns.Add("FileName", GetType(String))
        For Each n As String In names
            dt.Rows.Add(n)
        Next
        Return dt
    End Function

    Private Shared Function Order(dt As DataTable) As String
        Return String.Join("", dt.Rows.Cast(Of DataRow).Select(Function(r) r("FileName").ToString()))
    End Function

    ''' <summary>
    ''' From A,B,C,D: Top on C gives CABD; Up on row 2 swaps C with B; Down on row 1 swaps B with C;
    ''' Bottom on B gives ACDB.
    ''' </summary>
    <Theory>
    <InlineData(SortTable.SortType.Top, 2, "CABD")>
    <InlineData(SortTable.SortType.Up, 2, "ACBD")>
    <InlineData(SortTable.SortType.Down, 1, "ACBD")>
    <InlineData(SortTable.SortType.Bottom, 1, "ACDB")>
    Public Sub MovesTheRowInPlace(sortType As SortTable.SortType, rowIndex As Integer, expected As String)
        Dim dt As DataTable = Letters("A", "B", "C", "D")
        Using sort As New SortTable
            sort.DataSort(dt, dt, sortType, rowIndex)
        End Using
        Assert.Equal(expected, Order(dt))
    End Sub

    <Theory>
    <InlineData(SortTable.SortType.Top, 0)>
    <InlineData(SortTable.SortType.Up, 0)>
    <InlineData(SortTable.SortType.Down, 3)>
    <InlineData(SortTable.SortType.Bottom, 3)>
    Public Sub LeavesTheTargetAloneWhenTheRowIsAlreadyThere(sortType As SortTable.SortType, rowIndex As Integer)
        ' The target differs from the source, so any write would change its single X row.
        Dim target As DataTable = Letters("X")
        Using sort As New SortTable
            sort.DataSort(target, Letters("A", "B", "C", "D"), sortType, rowIndex)
        End Using
        Assert.Equal("X", Order(target))
    End Sub
End Class
