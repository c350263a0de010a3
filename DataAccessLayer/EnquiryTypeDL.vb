' Maintains the enquiry-type master through stored procedures: insert, update, delete, a paged
' listing, an in-use check and a count by name. Each method fills a dictionary keyed by
' @-parameter names and hands it to the one SqlHelper held by the instance. Every call except the
' delete is scoped by @GUID, and each result is returned as the helper yields it, with no further
' handling.
Imports System.Data.SqlClient
Public Class EnquiryTypeDL
    ''' <summary>
    ''' One helper per EnquiryTypeDL instance, reused by every method called on that instance.
    ''' </summary>
    Private objSqlHelper As New SqlHelper

    Public Function InsertEnquiryType(ByVal strEnquiryType As String, ByVal intGUID As Integer) As Object
        Dim params As Dictionary(Of String, Object)
        Dim strSPName As String = "Sp_EnquiryType_Insert"
        Dim objResult As Object
        params = New Dictionary(Of String, Object)
        params.Add("@Enquirytype", strEnquiryType)
        params.Add("@GUID", intGUID)
        ' Nothing as the third argument requests no output parameters; the helper's result goes
        ' back untyped as Object.
        objResult = objSqlHelper.ExecuteStoredProcedure(strSPName, params, Nothing)
        Return objResult
    End Function
    Public Function UpdateEnquiryType(ByVal intId As Integer, ByVal strEnquiryType As String, ByVal intGUID As Integer) As Object
        Dim params As Dictionary(Of String, Object)
        Dim strSPName As String = "Sp_Enquirytype_Update"
        Dim objResult As Object
        params = New Dictionary(Of String, Object)
        params.Add("@Enquirytype_id", intId)
        params.Add("@Enquirytype", strEnquiryType)
        params.Add("@GUID", intGUID)
        objResult = objSqlHelper.ExecuteStoredProcedure(strSPName, params, Nothing)
        Return objResult

    End Function

    Public Function DeleteRecord(ByVal intId As Integer) As Integer
        Dim params As Dictionary(Of String, Object)
        Dim intAffectedRows As Integer
        params = New Dictionary(Of String, Object)
        params.Add("@Enquirytype_id", intId)
        ' The helper's result is converted implicitly to Integer, so a value that cannot convert
        ' raises InvalidCastException here.
        intAffectedRows = objSqlHelper.ExecuteStoredProcedure("Sp_Enquirytype_delete", params, Nothing)
        Return intAffectedRows

    End Function

    Public Function GetAllEnquiryType(ByVal params As Dictionary(Of String, Object)) As DataSet
        Dim objDataSet As DataSet
        ' The caller builds the whole parameter set, including any @GUID; nothing is added here.
        objDataSet = objSqlHelper.GetMultipleResultSets("Sp_GetAllEnquiryType", params)
        Return objDataSet
    End Function


    Public Function GetAllRecord(ByVal intPageIndex As Integer, ByVal intPageSize As Integer, ByVal intGUID As Integer) As DataSet

        Dim dsRecords As DataSet

        Dim params As New Dictionary(Of String, Object)
        params.Add("@PageIndex", intPageIndex)
        params.Add("@PageSize", intPageSize)
        params.Add("@GUID", intGUID)
        ' The whole DataSet is returned, so every table the procedure emits reaches the caller.
        dsRecords = objSqlHelper.GetMultipleResultSets("SP_Web_GetEnquirytype", params)

        Return dsRecords

    End Function


    Public Function CheckBeforeDelete(ByVal Id As Integer, ByVal intGUID As Integer) As DataTable

        Dim objDTTable As DataTable
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Enquirytype_id", Id)
        params.Add("@GUID", intGUID)
        ' Only the first result table is returned; its rows are left for the caller to interpret.
        objDTTable = objSqlHelper.GetMultipleResultSets("Sp_Web_EnquiryTypeIsUsed", params).Tables(0)
        Return objDTTable
    End Function

    Public Function Get_Enquiry_Type_Count(ByVal EnquiryType As String, ByVal EnquiryType_Id As Integer, ByVal intGUID As Integer) As Integer
        Dim objDataSet As DataSet
        Dim params = New Dictionary(Of String, Object)
        params.Add("@EnquiryType", EnquiryType)
        params.Add("@EnquiryType_Id", EnquiryType_Id)
        params.Add("@GUID", intGUID)
        objDataSet = objSqlHelper.GetMultipleResultSets("SP_Web_Enquiry_Type_Count", params)
        ' Returns the first cell of the first row, converted implicitly to Integer. An empty first
        ' table throws IndexOutOfRangeException, and a DBNull cell throws InvalidCastException.
        Return objDataSet.Tables(0).Rows(0).Item(0)
    End Function
End Class
