Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Class ActionTakenDL

    ''' <summary>
    ''' One helper instance serves every method here except Get_Action_Taken_Update, which creates
    ''' its own.
    ''' </summary>
    Private objSqlHelper As New SqlHelper

    ''' <summary>
    ''' A single procedure handles both insert and update, given the id, text and GUID. The helper's
    ''' result is returned as an unconverted Object.
    ''' </summary>
    Public Function InsertUpdateActionTaken(ByVal intId As Integer, ByVal strActionTaken As String, ByVal intGUID As Integer) As Object
        Dim strSProcedureName As String = "Sp_ActionTaken_InsertUpdate"
        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@Actiontaken_id", intId)
        Params.Add("@Action_taken", strActionTaken)
        Params.Add("@GUID", intGUID)

        Return objSqlHelper.ExecuteStoredProcedure(strSProcedureName, Params, Nothing)
    End Function

    Public Function DeleteActionTaken(ByVal intId As Integer) As Integer
        ' This name is passed with its brackets; the other procedure names in this class have
        ' none.
        Dim strSProcedureName As String = "[Sp_Actiontaken_Delete]"
        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@Actiontaken_id", intId)

        Return objSqlHelper.ExecuteStoredProcedure(strSProcedureName, Params, Nothing)
    End Function

    ''' <summary>
    ''' Page index and size go through unchecked. The whole DataSet is returned so that callers can
    ''' read every result set the procedure produces.
    ''' </summary>
    Public Function GetAllRecord(ByVal intPageIndex As Integer, ByVal intPageSize As Integer, ByVal intGUID As Integer) As DataSet
        Dim myDataSet As DataSet
        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@PageIndex", intPageIndex)
        Params.Add("@PageSize", intPageSize)
        Params.Add("@GUID", intGUID)

        myDataSet = objSqlHelper.GetMultipleResultSets("SP_Web_GetActionTaken", Params)
        Return myDataSet
    End Function

    Public Function CheckBeforeDelete(ByVal Id As Integer, ByVal intGUID As Integer) As DataTable

        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@actiontakenId", Id)
        Params.Add("@GUID", intGUID)

        ' Only the first table is kept. If the procedure yields no result set, Tables(0) throws.
        Dim myDataTable As DataTable = objSqlHelper.GetMultipleResultSets("Sp_Web_ActionTakenIsUsed", Params).Tables(0)
        Return myDataTable
    End Function

    Public Function Get_Action_Taken_Update(ByVal Action_Taken As String, ByVal Actiontaken_id As Integer, ByVal intGUID As Integer) As Integer

        Dim sql As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_Action_Taken_Update"
        Dim Params As New Dictionary(Of String, Object)
        Params.Add("@Action_Taken", Action_Taken)
        Params.Add("@Actiontaken_id", Actiontaken_id)
        Params.Add("@GUID", intGUID)

        ' The scalar is the first column of the first row of the first table, converted with CInt.
        ' An empty result throws, and a DBNull value fails the conversion.
        Return CInt(sql.GetMultipleResultSets(strStoredProcedure, Params).Tables(0).Rows(0).Item(0))
    End Function

End Class
