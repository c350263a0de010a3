Imports System.Data
Imports System.Data.SqlClient
''' <summary>
''' Each method copies its arguments into a dictionary keyed by the stored procedure's @ parameter
''' names and passes it to a SqlHelper. Writes return ExecuteStoredProcedure's result untyped as
''' Object. Reads return a whole DataSet, its first table, or a single cell.
''' </summary>
Public Class OccupationDL

    ''' <summary>
    ''' Created once in the constructor and shared by every method except Get_Occupation_Update,
    ''' which builds its own helper.
    ''' </summary>
    Private objsqlhelper As DataAccessLayer.SqlHelper
    Sub New()
        objsqlhelper = New DataAccessLayer.SqlHelper
    End Sub
#Region "Update Occupation:"
    ''' <summary>
    ''' Sends the row id, the new text and the GUID value. The result of ExecuteStoredProcedure is
    ''' passed back unchanged as Object.
    ''' </summary>
    Public Function UpdateOccupation(ByVal intId As Int32, ByVal strOccupation As String, ByVal intGUID As Integer) As Object
        Dim SPName As String = "SP_Occupation_Update"
        Dim dicParams As New Dictionary(Of String, Object)

        dicParams.Add("@id", intId)
        dicParams.Add("@Occupation", strOccupation)
        dicParams.Add("@GUID", intGUID)

        Return objsqlhelper.ExecuteStoredProcedure(SPName, dicParams, Nothing)
    End Function
#End Region

#Region "Insert Occupation:"
    ''' <summary>
    ''' Takes the same inputs as the update but no id, so nothing identifies an existing row.
    ''' </summary>
    Public Function InsertOccupation(ByVal strOccupation As String, ByVal intGUID As Integer) As Object
        Dim SPName As String = "SP_Occupation_Insert"
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@Occupation", strOccupation)
        dicParams.Add("@GUID", intGUID)
        Return objsqlhelper.ExecuteStoredProcedure(SPName, dicParams, Nothing)
    End Function
#End Region

#Region "Delete Occupation:"
    ''' <summary>
    ''' Only the id is sent, with no GUID, unlike insert and update. No usage check runs here;
    ''' CheckBeforeDelete is a separate call.
    ''' </summary>
    Public Function DeleteOccupation(ByVal intId As Int32) As Object
        Dim SPName As String = "SP_Occupation_Delete"
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@id", intId)
        Return objsqlhelper.ExecuteStoredProcedure(SPName, dicParams, Nothing)
    End Function
#End Region

#Region "GetRecods:"
    ''' <summary>
    ''' PageIndex and PageSize go through unchanged, so the procedure alone decides which rows
    ''' belong to a page.
    ''' </summary>
    Public Function GetAllMaster(ByVal intPageIndex As Int32, ByVal intPageSize As Int32, ByVal intGUID As Integer) As DataSet
        Dim objDataSet As New DataSet
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@PageIndex", intPageIndex)
        dicParams.Add("@PageSize", intPageSize)
        dicParams.Add("@GUID", intGUID)

        ' The whole DataSet is returned so every result set from the paged procedure reaches the
        ' caller.
        objDataSet = objsqlhelper.GetMultipleResultSets("[SP_Web_GetOccupation]", dicParams)
        Return objDataSet

    End Function
#End Region

#Region "Check Before Delete:"

    Public Function CheckBeforeDelete(ByVal Id As Int32, ByVal intGUID As Integer) As DataTable
        Dim dicParams As New Dictionary(Of String, Object)
        ' The numeric id is sent under @Occupation, the same parameter name that carries the
        ' occupation text in the insert and update calls.
        dicParams.Add("@Occupation", Id)
        dicParams.Add("@GUID", intGUID)
        ' Tables(0) throws if the procedure yields no result set. An empty first table is returned
        ' as it is.
        Dim dtResult As DataTable = objsqlhelper.GetMultipleResultSets("SP_Web_OccupationIsUsed", dicParams).Tables(0)
        Return dtResult
    End Function

#End Region

#Region "Get_Occupation_Update:"
    ''' <summary>
    ''' Both the name and the id go to the count procedure, and the first cell of its first result
    ''' set is returned.
    ''' </summary>
    Public Function Get_Occupation_Update(ByVal OccupationName As String, ByVal Occupation_id As Integer, ByVal intGUID As Integer) As Integer
        'Define MultipleResultset Procedure   
        Dim objSqlHelper As DataAccessLayer.SqlHelper = New DataAccessLayer.SqlHelper
        Dim dt As DataTable
        Dim multipleResultSetsSPName As String = "SP_Web_Occupation_Count"
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@Occupation", OccupationName)
        dicParams.Add("@Occupation_id", Occupation_id)
        dicParams.Add("@GUID", intGUID)
        ' objSqlHelper here is the local helper declared above. Because Visual Basic names ignore
        ' letter case, it hides the field objsqlhelper inside this method.
        dt = objSqlHelper.GetMultipleResultSets(multipleResultSetsSPName, dicParams).Tables(0)
        ' The first cell is converted to Integer. An empty result set throws instead of returning
        ' 0.
        Return dt.Rows(0).Item(0)

    End Function
#End Region
End Class
