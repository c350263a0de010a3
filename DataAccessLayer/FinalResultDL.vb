' Maintains the final-result master through stored procedures: insert, update and delete of a
' result text, a paged listing, an in-use check and a count by text. Every call goes through the
' one SqlHelper held by the instance, and every call except the delete sends @GUID. Results are
' returned without further handling.
Option Explicit On
Imports System.Data.SqlClient
Public Class FinalResultDL
    ''' <summary>
    ''' Shared by every method of the instance; each FinalResultDL creates one helper.
    ''' </summary>
    Dim objsqlhelper As New SqlHelper()
    Public Function UpdateFinalResult(ByVal intId As Integer, ByVal strResult As String, ByVal intGUID As Integer) As Object
        Dim params As Dictionary(Of String, Object)
        Dim strSPName As String = "SP_FinalResult_Update"
        Dim objResult As Object
        params = New Dictionary(Of String, Object)
        params.Add("@id", intId)
        params.Add("@result", strResult)
        params.Add("@GUID", intGUID)
        ' Nothing requests no output parameters; the helper's result is returned untyped.
        objResult = objsqlhelper.ExecuteStoredProcedure(strSPName, params, Nothing)
        Return objResult
    End Function

    Public Function InsertFinalResult(ByVal strResult As String, ByVal intGUID As Integer) As Object
        Dim params As Dictionary(Of String, Object)
        Dim strSPName As String = "SP_FINALRESULT_Insert"
        Dim objResult As Object
        params = New Dictionary(Of String, Object)
        params.Add("@result", strResult)
        params.Add("@GUID", intGUID)
        objResult = objsqlhelper.ExecuteStoredProcedure(strSPName, params, Nothing)
        Return objResult
    End Function

    Public Function DeleteFinalResult(ByVal intId As Integer) As Object
        Dim params As Dictionary(Of String, Object)
        Dim strSPName As String = "SP_FinalResult_Delete"
        Dim objResult As Object
        params = New Dictionary(Of String, Object)
        ' Only the id is sent; no @GUID scopes the delete.
        params.Add("@id", intId)
        objResult = objsqlhelper.ExecuteStoredProcedure(strSPName, params, Nothing)
        Return objResult
    End Function


    Public Function GetAllMaster(ByVal intPageIndex As Integer, ByVal intPageSize As Integer, ByVal intGUID As Integer) As DataSet
        Dim objDataSet As New DataSet
        Dim params As New Dictionary(Of String, Object)
        params.Add("@PageIndex", intPageIndex)
        params.Add("@PageSize", intPageSize)
        params.Add("@GUID", intGUID)
        ' The whole DataSet is returned, so every table the procedure emits reaches the caller.
        objDataSet = objsqlhelper.GetMultipleResultSets("SP_Web_GetFinalResult", params)
        Return objDataSet
    End Function
    Public Function CheckBeforeDelete(ByVal Id As Integer, ByVal intGUID As Integer) As DataTable
        Dim objDTTable As DataTable
        Dim params As New Dictionary(Of String, Object)
        ' The id travels under the key @Final_Result rather than @id; the caller reads the answer
        ' from the rows of the first table.
        params.Add("@Final_Result", Id)
        params.Add("@GUID", intGUID)
        objDTTable = objsqlhelper.GetMultipleResultSets("SP_Web_FinalResultIsUsed", params).Tables(0)
        Return objDTTable
    End Function

    Public Function Get_Final_Result_Count(ByVal Result As String, ByVal Result_id As Integer, ByVal intGUID As Integer) As Integer

        Dim objDataSet As DataSet
        Dim params = New Dictionary(Of String, Object)
        params.Add("@Result", Result)
        params.Add("@Result_id", Result_id)
        params.Add("@GUID", intGUID)
        objDataSet = objsqlhelper.GetMultipleResultSets("SP_Web_Final_Result_Count", params)
        ' Returns the first cell of the first row, converted implicitly to Integer. An empty table
        ' throws IndexOutOfRangeException, and a DBNull cell throws InvalidCastException.
        Return objDataSet.Tables(0).Rows(0).Item(0)

    End Function
End Class
