Imports DataAccessLayer

<Collection("Database")>
Public Class SqlHelperTests
    ''' <summary>
    ''' Comes from the "Database" collection fixture: Answer scripts the result sets that a named
    ''' procedure returns, and LastCall exposes the parameters that the procedure last received.
    ''' </summary>
    Private ReadOnly Db As Database

    Public Sub New(ByVal db As Database)
        Me.Db = db
    End Sub

    <Fact>
    Public Sub GetMultipleResultSets_ReturnsEachResultSetAsATableOfTheDataSet()
        ' The scripted answer holds two result sets, expected as table 0 (Name rows A and C) and
        ' table 1 (Total 2) in that order.
        Db.Answer("SP_Test_Read", "[[{'Name':'A'},{'Name':'C'}],[{'Total':2}]]")
        ' The procedure is called with a database prefix, but the answer was registered under the
        ' bare name.
        Dim ds = New SqlHelper().GetMultipleResultSets("AdminTool..SP_Test_Read", New Dictionary(Of String, Object))
        Assert.Equal({"A", "C"}, Values(ds, "Name"))
        Assert.Equal(2, ds.Tables(1).Rows(0)("Total"))
    End Sub

    <Fact>
    Public Sub ExecuteStoredProcedure_SendsTheParametersAndReadsTheOutputsBack()
        Db.Answer("SP_Test_Write", "[[{'NewId':42,'Message':'Saved'}]]")
        ' "@NewId" is sent with 0 and also listed as an output, so the dictionary itself is
        ' updated with the value read back: 0 becomes 42.
        Dim params As New Dictionary(Of String, Object) From {{"@Name", "Plot 7"}, {"@Amount", 12.5D}, {"@When", New DateTime(2026, 3, 1, 10, 30, 0)}, {"@NewId", 0}}
        Dim affected = New SqlHelper().ExecuteStoredProcedure("SP_Test_Write", params, New List(Of String) From {"@NewId"})
        Assert.Equal(1, affected)
        Assert.Equal(42, params("@NewId"))
        Dim sent = Db.LastCall("SP_Test_Write")
        ' Text, decimal and date values are checked as the procedure received them, so type and
        ' precision survive the send.
        Assert.Equal("Plot 7", sent("@Name").ToString())
        Assert.Equal(12.5D, CDec(sent("@Amount")))
        Assert.Equal(New DateTime(2026, 3, 1, 10, 30, 0), CDate(sent("@When")))

        params.Add("@Message", "")
        ' An output that starts as an empty string and is passed with an extra integer list still
        ' comes back as "Saved".
        Call New SqlHelper().ExecuteStoredProcedure("SP_Test_Write", params, New List(Of String) From {"@Message"}, New List(Of Integer) From {20})
        Assert.Equal("Saved", params("@Message"))
        ' Starting from a non-empty value shows the output overwrites what was sent, also without
        ' the integer list.
        params("@Message") = "x"
        Call New SqlHelper().ExecuteStoredProcedure("SP_Test_Write", params, New List(Of String) From {"@Message"})
        Assert.Equal("Saved", params("@Message"))
        Using connection As New SqlClient.SqlConnection(SqlHelper.strConnectionString)
            connection.Open()
            Dim transaction = connection.BeginTransaction()
            params("@Message") = ""
            ' The overload taking the caller's open connection and transaction writes outputs into
            ' params the same way, and the commit comes after the call.
            Call New SqlHelper().ExecuteStoredProcedure(connection, transaction, "SP_Test_Write", params, New List(Of String) From {"@Message"})
            transaction.Commit()
        End Using
        Assert.Equal("Saved", params("@Message"))
    End Sub

    <Fact>
    Public Sub GetSingleResult_ReturnsTheFirstCellOfTheFirstRow()
        Db.Answer("SP_Test_Single", "[[{'Code':'X1','Other':1},{'Code':'X2','Other':2}]]")
        ' The answer has two rows and two columns, but only the first column of the first row,
        ' "X1", is returned.
        Assert.Equal("X1", New SqlHelper().GetSingleResult("SP_Test_Single", New Dictionary(Of String, Object)))
    End Sub

    <Fact>
    Public Sub ExecuteStoredProcedureForEvent_ReadsItsOutputsAsIntegers()
        Db.Answer("SP_Test_Event", "[[{'Event_Id':'17'}]]")
        Dim params As New Dictionary(Of String, Object) From {{"@Event_Id", "0"}}
        Call New SqlHelper().ExecuteStoredProcedureForEvent("SP_Test_Event", params, New List(Of String) From {"@Event_Id"})
        ' Both sent and scripted as text, the output is read back as the integer 17.
        Assert.Equal(17, params("@Event_Id"))
    End Sub
End Class
