''' <summary>
''' Wraps the finance-record stored procedures: each method packs its arguments into a dictionary
''' keyed by procedure parameter name and passes it to the one SqlHelper built in the constructor.
''' Writes go through ExecuteStoredProcedure and return its integer. Reads go through
''' GetMultipleResultSets, and every read except FillDropdown keeps only the first table.
''' DeleteRecord never calls CheckBeforeDelete, so any usage check before a delete is the caller's
''' job.
''' </summary>
Public Class FinanceDL
    Dim objSqlhelper As SqlHelper
    Public Sub New()
        objSqlhelper = New SqlHelper()
    End Sub
    Public Function InsertUpdateRecord(intFinanceId As Integer, strFinance As String, strAddress As String, intCityId As Integer, strContactPerson As String, strPhone As String, strFax As String, strEmail As String) As Integer
        Dim intResult As Integer
        Dim params As New Dictionary(Of String, Object)
        ' Key spellings must match the parameters declared by this procedure, @ prefix included;
        ' DeleteRecord sends the same id under @id because it targets a different procedure.
        params.Add("@Finance_id", intFinanceId)
        params.Add("@Finance", strFinance)
        params.Add("@Address", strAddress)
        params.Add("@city_id", intCityId)
        params.Add("@contact_per", strContactPerson)
        params.Add("@phone", strPhone)
        params.Add("@fax", strFax)
        params.Add("@email", strEmail)
        intResult = objSqlhelper.ExecuteStoredProcedure("SP_Web_Finance_InsertUpadate", params, Nothing)
        Return intResult
    End Function

    Public Function DeleteRecord(intFinanceId As Integer) As Integer
        Dim params As New Dictionary(Of String, Object)
        params.Add("@id", intFinanceId)
        Return objSqlhelper.ExecuteStoredProcedure("SP_finance_Delete", params, Nothing)
    End Function

    Public Function GetAllFinance(intFinanceId As Integer, strFinance As String) As DataTable
        Dim params As New Dictionary(Of String, Object)
        Dim ds As New DataSet
        params.Add("@Finance_id", intFinanceId)
        params.Add("@Finance", strFinance)
        ds = objSqlhelper.GetMultipleResultSets("Sp_Web_GetAllFinance", params)
        ' Only the first result set is returned, and if the procedure yields no tables Tables(0)
        ' throws instead of returning an empty table.
        Return ds.Tables(0)
    End Function

    Public Function FillDropdown(intGUID As Integer) As DataSet
        Dim ds As New DataSet
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        ds = objSqlhelper.GetMultipleResultSets("SP_Web_GetCity", params)
        Return ds
    End Function

    ''' <summary>
    ''' The caller builds the dictionary, so its keys must already carry the @ prefix and the
    ''' parameter names of Sp_Web_GetFinance.
    ''' </summary>
    Public Function GetAllFinanceForEdit(ByVal params As Dictionary(Of String, Object)) As DataTable
        Dim ds As DataSet = objSqlhelper.GetMultipleResultSets("Sp_Web_GetFinance", params)
        Return ds.Tables(0)
    End Function

    Public Function CheckBeforeDelete(intFinanceId As Integer) As DataTable
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@FinanceId", intFinanceId)
        Return objSqlhelper.GetMultipleResultSets("Sp_Web_FinanceIsUsed", ParamCol).Tables(0)
    End Function

End Class
