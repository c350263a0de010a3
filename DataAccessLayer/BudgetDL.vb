' Runs the budget master's stored procedures for saving, deleting, paged listing, the in-use check
' and the duplicate-name count. One SqlHelper is created in the constructor and shared by all the
' methods except Get_Budget_Count, which builds its own.
Imports System.Data
Imports System.Data.SqlClient
Public Class BudgetDL
    Private objSqlHelper As SqlHelper
    Public Sub New()
        objSqlHelper = New SqlHelper
    End Sub

    ''' <summary>
    ''' No return type is declared, so this returns Object holding the helper's integer status, and
    ''' callers receive it late-bound.
    ''' </summary>
    Public Function InsertUpdateBudget(ByVal intId As Integer, ByVal strBudget As String, ByVal intGUID As Integer)

        Dim strSPName As String = "Sp_Budget_InsertUpdate"
        Dim lstParams As New Dictionary(Of String, Object)
        lstParams.Add("@Id", intId)
        lstParams.Add("@Name", strBudget)
        lstParams.Add("@GUID", intGUID)
        Return objSqlHelper.ExecuteStoredProcedure(strSPName, lstParams)
    End Function

    Public Function DeleteBudget(ByVal intId As Integer) As Integer
        ' The square brackets are T-SQL identifier delimiters; the name resolves the same as
        ' without them.
        Dim strSPName As String = "[Sp_Web_Budget_Delete]"
        Dim lstParams As New Dictionary(Of String, Object)
        lstParams.Add("@Budget_id", intId)
        Return objSqlHelper.ExecuteStoredProcedure(strSPName, lstParams)
    End Function
    ''' <summary>
    ''' To Get All Records
    ''' </summary>
    Public Function GetAllRecord(ByVal intPageIndex As Int32, ByVal intPageSize As Integer, ByVal intGUID As Int32) As DataSet
        Dim lstParams As New Dictionary(Of String, Object)
        Dim dsResult As DataSet
        lstParams.Add("@PageIndex", intPageIndex)
        lstParams.Add("@PageSize", intPageSize)
        lstParams.Add("@GUID", intGUID)
        dsResult = objSqlHelper.GetMultipleResultSets("SP_Web_GetBudget", lstParams)
        Return dsResult
    End Function
    ''' <summary>
    ''' Returns only the first table of the usage procedure; DeleteBudget sends just the id, so the
    ''' check belongs to the caller before deleting.
    ''' </summary>
    Public Function CheckBeforeDelete(ByVal Id As Integer, ByVal intGUID As Integer) As DataTable
        Dim dtBuild As DataTable
        Dim param As New Dictionary(Of String, Object)
        param.Add("@budgetId", Id)
        param.Add("@GUID", intGUID)
        dtBuild = objSqlHelper.GetMultipleResultSets("Sp_Web_BudgetIsUsed", param).Tables(0)
        Return dtBuild
    End Function

    Public Function Get_Budget_Count(ByVal budget As String, ByVal budget_id As Int32, ByVal intGUID As Int32) As Int32
        Dim check As Integer
        ' Visual Basic names are case-insensitive, so this local shadows the shared field and the
        ' method runs on a fresh helper.
        Dim objSqlhelper As New SqlHelper
        Dim param As New Dictionary(Of String, Object)
        Dim ds As DataSet
        param.Add("@budget", budget)
        param.Add("@budget_id", budget_id)
        param.Add("@GUID", intGUID)
        ds = objSqlhelper.GetMultipleResultSets("SP_Web_Budget_Count", param)
        ' The count is the first cell of the first row; an empty result throws
        ' IndexOutOfRangeException.
        check = ds.Tables(0).Rows(0).Item(0)
        Return check
    End Function
End Class
