Imports System.Data
Imports System.Data.SqlClient
''' <summary>
''' Inserts, updates, deletes, lists and usage-checks publications through stored procedures. No
''' method in this class sends a GUID value, unlike the occupation and position classes.
''' </summary>
Public Class PublicationDL
    Private objSqlHelper As DataAccessLayer.SqlHelper
    Sub New()
        objSqlHelper = New DataAccessLayer.SqlHelper
    End Sub
#Region "Insert Publication:"
    ''' <summary>
    ''' The brackets only delimit the procedure name. The result of ExecuteStoredProcedure comes
    ''' back untyped as Object.
    ''' </summary>
    Public Function InsertPublication(ByVal strPublication As String) As Object
        Dim SPName As String = "[SP_Publication_Insert]"
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@Publication", strPublication)
        Return objSqlHelper.ExecuteStoredProcedure(SPName, dicParams, Nothing)
    End Function

#End Region

#Region "Update Publication:"
    Public Function UpdatePublication(ByVal intId As Int32, ByVal strPublication As String) As Object
        Dim SPName As String = "[SP_Publication_Update]"
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@Publication_Id", intId)
        dicParams.Add("@Publication", strPublication)
        Return objSqlHelper.ExecuteStoredProcedure(SPName, dicParams, Nothing)
    End Function

#End Region

#Region "Delete Publication:"
    ''' <summary>
    ''' Deletes by id alone. CheckBeforeDelete is the separate usage check.
    ''' </summary>
    Public Function DeletePublication(ByVal intId As Int32) As Object
        Dim SPName As String = "SP_Publication_Delete"
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@publication_Id ", intId)
        Return objSqlHelper.ExecuteStoredProcedure(SPName, dicParams, Nothing)
    End Function
#End Region
#Region "Get All Publication:"
    ''' <summary>
    ''' Returns the first table of the unpaged list. GetAllRecord below returns the whole paged
    ''' DataSet instead.
    ''' </summary>
    Public Function GetAllPublication() As DataTable
        ' Sends no parameters. Tables(0) throws if the procedure yields no result set.
        Dim ds As DataSet = objSqlHelper.GetMultipleResultSets("Sp_GetAllPublication", Nothing)
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' The whole DataSet is returned so every result set of the paged procedure reaches the caller.
    ''' </summary>
    Public Function GetAllRecord(ByVal intPageIndex As Int32, ByVal intPageSize As Int32) As DataSet
        ' PageIndex and PageSize go through unchanged, so the procedure decides what a page holds.
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@PageIndex", intPageIndex)
        dicParams.Add("@PageSize", intPageSize)
        Return objSqlHelper.GetMultipleResultSets("SP_Web_GetPublication", dicParams)
    End Function
#End Region

#Region "Check Before Delete:"
    Public Function CheckBeforeDelete(ByVal Id As Int32) As DataTable
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@PublicationId", Id)
        Dim dtResult As DataTable = objSqlHelper.GetMultipleResultSets("Sp_Web_PublicationIsUsed", dicParams).Tables(0)
        Return dtResult
    End Function


#End Region

End Class
