' Maps nationality maintenance onto stored procedures: insert-or-update, delete, paged listing, a
' usage check and a count by name and id. Each method packs its arguments into a name-to-value
' dictionary and hands it to a SQL helper. Most methods use the helper created in the constructor.
' The delete sends only the id, and any usage check is a separate call to CheckBeforeDelete.
Imports System.Data
Imports System.Data.SqlClient
Imports BusinessLogicLayer
Public Class NationalityDL

    Private objSqlHelper As DataAccessLayer.SqlHelper
    Sub New()
        objSqlHelper = New DataAccessLayer.SqlHelper
    End Sub

#Region "Insert/ Update Nationality details:"
    ''' <summary>
    ''' One procedure serves both insert and update. The id is passed unchanged, and the procedure
    ''' decides which action that value selects.
    ''' </summary>
    Public Function InsertUpdateNationality(ByVal intId As Int32, ByVal strNation As String, ByVal intGUID As Integer) As Object
        ' Define Stored Procedure 
        Dim storedProcedure As String = "[Sp_Nationality_InsertUpdate]"
        Dim dicParams As New Dictionary(Of String, Object)
        ' Pass Parameter
        dicParams.Add("@Nation_Id", intId)
        dicParams.Add("@Nation", strNation)
        dicParams.Add("@GUID", intGUID)

        ' call SqlHelper.ExecuteStoredProcedure...
        Return objSqlHelper.ExecuteStoredProcedure(storedProcedure, dicParams, Nothing)
    End Function
#End Region

#Region "Delete Nationality :"
    Public Function DeleteNationality(ByVal intId As Int32) As Integer
        ' Define Stored Procedure 
        Dim storedProcedure As String = "SP_Web_Nationality_Delete"
        Dim dicParams As New Dictionary(Of String, Object)

        dicParams.Add("@Nation_Id", intId)
        Return objSqlHelper.ExecuteStoredProcedure(storedProcedure, dicParams, Nothing)

    End Function
#End Region

#Region "Get Nationality details:"
    ''' <summary>
    ''' Page index and size are passed straight through. The whole DataSet is returned, so the
    ''' caller sees every result set the procedure produces.
    ''' </summary>
    Public Function GetAllRecord(ByVal intPageIndex As Int32, ByVal intPageSize As Int32, ByVal intGUID As Integer) As DataSet
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@PageIndex", intPageIndex)
        dicParams.Add("@PageSize", intPageSize)
        dicParams.Add("@GUID", intGUID)
        Return objSqlHelper.GetMultipleResultSets("SP_Web_GetNationality", dicParams)
    End Function

#End Region

#Region "Check Nationality Used before Delete:"

    Public Function CheckBeforeDelete(ByVal Id As Int32, ByVal intGUID As Integer) As DataTable
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@nationalityId", Id)
        dicParams.Add("@GUID", intGUID)
        ' Returns the first result table as is; an empty table reaches the caller unchanged.
        Dim dtResult As DataTable = objSqlHelper.GetMultipleResultSets("Sp_Web_NationalityIsUsed", dicParams).Tables(0)
        Return dtResult
    End Function

#End Region

#Region "Get_NationalityCount :"
    Public Function Get_Nationality_Update(ByVal Nationality_Name As String, ByVal Nationality_id As Integer, ByVal intGUID As Integer) As Integer
        'Define MultipleResultset Procedure   
        Dim objSqlHelper As DataAccessLayer.SqlHelper = New DataAccessLayer.SqlHelper
        Dim dt As DataTable
        Dim multipleResultSetsSPName As String = "SP_Web_Nationality_Count"
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@Nation", Nationality_Name)
        dicParams.Add("@Nation_Id", Nationality_id)
        dicParams.Add("@GUID", intGUID)
        dt = objSqlHelper.GetMultipleResultSets(multipleResultSetsSPName, dicParams).Tables(0)
        ' Returns the first column of the first row, converted to Integer on return. If the
        ' procedure yields 1 there, the method returns 1; an empty first table makes Rows(0)
        ' throw.
        Return dt.Rows(0).Item(0)

    End Function
#End Region

End Class
