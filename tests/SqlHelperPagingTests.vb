Imports DataAccessLayer

Public Class SqlHelperPagingTests
    ''' <summary>
    ''' Builds a one-column table where row i holds the integer i, so each value equals its
    ''' zero-based position.
    ''' </summary>
    Private Shared Function Numbers(ByVal count As Integer) As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("N", GetType(Integer))
        For i As Integer = 0 To count - 1
            dt.Rows.Add(i)
        Next
        Return dt
    End Function

    <Fact>
    Public Sub FilterDataPageWise_ReturnsTheZeroBasedPageAndTheTotalCount()
        ' Page 2 with size 10 is zero-based: it skips 2*10=20 of the 25 rows and keeps 20 to 24,
        ' while table 1 holds the unpaged count.
        Dim ds = New SqlHelper().FilterDataPageWise(Numbers(25), 2, 10)
        Assert.Equal({20, 21, 22, 23, 24}, ds.Tables(0).AsEnumerable().Select(Function(r) r.Field(Of Integer)("N")).ToArray())
        Assert.Equal(25, ds.Tables(1).Rows(0)("RecordCount"))
    End Sub

    <Fact>
    Public Sub FilterDataPageWise_PastTheLastPageReturnsTheWholeTable()
        ' Page 3 of size 10 would start at row 30, past all 5 rows, and all 5 rows are expected
        ' back, not an empty page.
        Dim ds = New SqlHelper().FilterDataPageWise(Numbers(5), 3, 10)
        Assert.Equal(5, ds.Tables(0).Rows.Count)
        Assert.Equal(5, ds.Tables(1).Rows(0)("RecordCount"))
    End Sub
End Class
