Imports System.Data.SqlClient
''' <summary>
''' Each method creates its own SqlHelper and parameter dictionary, so an instance keeps no state
''' between calls.
''' </summary>
Public Class VirtualNumberDL
    ''' <summary>
    ''' Dates arrive as strings. An empty string becomes DBNull, and so does Nothing, because VB
    ''' treats Nothing as equal to "". Any other value goes through Date.Parse, which uses the
    ''' current culture and throws FormatException on text it cannot parse.
    ''' </summary>
    Public Function VirtualNumberDetail_Insert(ByVal VirtualNumber As String, ByVal FromDate As String, ByVal ToDate As String, ByVal SourceID As Integer, ByVal GUID As Integer) As String
        ' Res is overwritten on both the success path and the SqlException path before the Return,
        ' so this empty initial value never reaches the caller.
        Dim Res As String = ""
        ' Only SqlException is caught, and its message text is returned in place of the helper's
        ' result, so callers get a string either way. A FormatException from Date.Parse is not
        ' caught and still reaches the caller.
        Try
            Dim objSqlHelper As New SqlHelper
            Dim strStoredProcedure As String = "SP_VirtualNumberDetail_Insert"
            Dim dictParams As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
            dictParams.Add("@Virtual_Number", VirtualNumber)
            ' Each date is checked on its own, so either, both or neither may become NULL, and the
            ' two dates are not compared with each other here.
            If FromDate = "" Then
                dictParams.Add("@FromDate", DBNull.Value)
            Else
                dictParams.Add("@FromDate", Date.Parse(FromDate))
            End If
            If ToDate = "" Then
                dictParams.Add("@ToDate", DBNull.Value)
            Else
                dictParams.Add("@ToDate", Date.Parse(ToDate))
            End If
            dictParams.Add("@SourceID", SourceID)
            dictParams.Add("@GUID", GUID)

            ' The helper's result is converted to String on assignment. On success the caller gets
            ' that value as text and on a SQL failure gets the error text, both through the same
            ' String return.
            Res = objSqlHelper.ExecuteStoredProcedure(strStoredProcedure, dictParams)
        Catch ex As SqlException
            ' The SqlException is swallowed here: its message replaces the result and nothing is
            ' logged or rethrown.
            Res = ex.Message
        End Try
        Return Res
    End Function

    ''' <summary>
    ''' Nothing is caught here, unlike the insert, so SQL and parse exceptions reach the caller.
    ''' </summary>
    Public Function VirtualNumberDetail_Update(ByVal Id As Integer, ByVal VirtualNumber As String, ByVal FromDate As String, ByVal ToDate As String, ByVal SourceID As Integer, ByVal IsActive As Integer, ByVal GUID As Integer) As Integer
        ' Takes the same inputs as the insert plus @Id and @IsActive, and returns the helper's
        ' result as an Integer rather than converting it to text.
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_VirtualNumberDetail_Update"
        Dim dictParams As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        dictParams.Add("@Id", Id)
        dictParams.Add("@Virtual_Number", VirtualNumber)
        If FromDate = "" Then
            dictParams.Add("@FromDate", DBNull.Value)
        Else
            dictParams.Add("@FromDate", Date.Parse(FromDate))
        End If
        If ToDate = "" Then
            dictParams.Add("@ToDate", DBNull.Value)
        Else
            dictParams.Add("@ToDate", Date.Parse(ToDate))
        End If
        dictParams.Add("@SourceID", SourceID)
        dictParams.Add("@IsActive", IsActive)
        dictParams.Add("@GUID", GUID)
        Return objSqlHelper.ExecuteStoredProcedure(strStoredProcedure, dictParams)
    End Function

    ''' <summary>
    ''' isActive is a String here, while the other methods in this class take it as an Integer, and
    ''' it is passed on without conversion. Id is both input and output, as in
    ''' SavePhysicalNumberHeader.
    ''' </summary>
    Public Function SaveVirtualNumberHeader(ByVal Id As Integer, ByVal VirtualNumber As String, ByVal Acquired_Date As String, ByVal Surrender_Date As String, ByVal isActive As String, ByVal GUID As Integer) As Integer
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_VirtualNumberHeader_InsertUpdate"
        Dim dictParams As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        dictParams.Add("@Id", Id)
        dictParams.Add("@Virtual_Number", VirtualNumber)
        ' "" or Nothing for either date stores NULL. Other text is parsed with the current
        ' culture, so the same text can yield different dates under different cultures.
        If Acquired_Date = "" Then
            dictParams.Add("@Acquired_Date", DBNull.Value)
        Else
            dictParams.Add("@Acquired_Date", Date.Parse(Acquired_Date))
        End If
        If Surrender_Date = "" Then
            dictParams.Add("@Surrender_Date", DBNull.Value)
        Else
            dictParams.Add("@Surrender_Date", Date.Parse(Surrender_Date))
        End If
        dictParams.Add("@isActive", isActive)
        dictParams.Add("@GUID", GUID)
        Dim lstOutputParams As New List(Of String)
        ' Listing @Id as an output makes the helper write the procedure's id into
        ' dictParams("@Id"), replacing the Id passed in.
        lstOutputParams.Add("@Id")

        objSqlHelper.ExecuteStoredProcedure(strStoredProcedure, dictParams, lstOutputParams)

        ' CInt throws InvalidCastException if the helper leaves DBNull in this entry.
        Return CInt(dictParams("@Id"))
    End Function
    ''' <summary>
    ''' FromDate and ToDate are optional here, and empty strings are stored as NULL.
    ''' </summary>
    Public Function SaveVirtualNumberDetails(ByVal Id As Integer, ByVal VirtualNo_HeaderId As Integer, ByVal VirtualNumber As String, ByVal FromDate As String, ByVal ToDate As String, ByVal SourceID As Integer, ByVal GUID As Integer, ByVal IsActive As Integer) As Integer
        ' Links a detail row to its header through VirtualNo_HeaderId. Unlike the header save, it
        ' passes no output list, so it returns the helper's result rather than a row id.
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_VirtualNumberDetail_InsertUpdate"
        Dim dictParams As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        dictParams.Add("@Id", Id)
        dictParams.Add("@VirtualNo_HeaderId", VirtualNo_HeaderId)
        dictParams.Add("@Virtual_Number", VirtualNumber)
        If FromDate = "" Then
            dictParams.Add("@FromDate", DBNull.Value)
        Else
            dictParams.Add("@FromDate", Date.Parse(FromDate))
        End If
        If ToDate = "" Then
            dictParams.Add("@ToDate", DBNull.Value)
        Else
            dictParams.Add("@ToDate", Date.Parse(ToDate))
        End If
        dictParams.Add("@SourceID", SourceID)
        dictParams.Add("@GUID", GUID)
        dictParams.Add("@IsActive", IsActive)
        Return objSqlHelper.ExecuteStoredProcedure(strStoredProcedure, dictParams)
    End Function

    ''' <summary>
    ''' Only the first result set is returned, and any further tables from the procedure are
    ''' dropped.
    ''' </summary>
    Public Function GetVirtualNumberList(ByVal GUID As Integer) As DataTable
        ' Tables(0) throws IndexOutOfRangeException when the procedure returns no result set; an
        ' empty first table is returned as it is.
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_GetVirtualNumberList"
        Dim dictParams As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        dictParams.Add("@GUID", GUID)
        Return objSqlHelper.GetMultipleResultSets(strStoredProcedure, dictParams).Tables(0)
    End Function
    ''' <summary>
    ''' Forwards only GUID and returns the first table, the same shape as GetVirtualNumberList.
    ''' </summary>
    Public Function GetEmployeeList(ByVal GUID As Integer) As DataTable
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_GetEmployeeList"
        Dim dictParams As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        dictParams.Add("@GUID", GUID)
        Return objSqlHelper.GetMultipleResultSets(strStoredProcedure, dictParams).Tables(0)
    End Function
    ''' <summary>
    ''' This lookup and GetSourceInfo_VirtualNumberDetails send the same two parameters and differ
    ''' only in the procedure called; each returns just the first table.
    ''' </summary>
    Public Function GetVirtualNumberDetails(ByVal VirtualNumber As String, ByVal GUID As Integer) As DataTable
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_GetVirtualNumberDetails"
        Dim dictParams As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        dictParams.Add("@Virtual_Number", VirtualNumber)
        dictParams.Add("@GUID", GUID)
        Return objSqlHelper.GetMultipleResultSets(strStoredProcedure, dictParams).Tables(0)
    End Function
    Public Function GetSourceInfo_VirtualNumberDetails(ByVal VirtualNumber As String, ByVal GUID As Integer) As DataTable
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_GetSourceInfo_VirtualNumberDetails"
        Dim dictParams As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        dictParams.Add("@Virtual_Number", VirtualNumber)
        dictParams.Add("@GUID", GUID)
        Return objSqlHelper.GetMultipleResultSets(strStoredProcedure, dictParams).Tables(0)
    End Function
    ''' <summary>
    ''' This getter returns every result set, unlike the others, so callers index the tables
    ''' themselves.
    ''' </summary>
    Public Function GetVirtualNumberDetailsInformation(ByVal VirtualNumber As String, ByVal GUID As Integer) As DataSet
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_GetVirtualNumberDetailsInformation"
        Dim dictParams As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        dictParams.Add("@Virtual_Number", VirtualNumber)
        dictParams.Add("@GUID", GUID)
        Return objSqlHelper.GetMultipleResultSets(strStoredProcedure, dictParams)
    End Function
    ''' <summary>
    ''' Number and Type go to the procedure as strings without trimming or checks, and the answer
    ''' comes back as rows in the first table rather than as a Boolean.
    ''' </summary>
    Public Function ISExitsKNumber(ByVal Number As String, ByVal Type As String, ByVal Guid As Integer) As DataTable
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_ISExitsKNumber"
        Dim dictParams As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        dictParams.Add("@Number", Number)
        dictParams.Add("@Type", Type)
        dictParams.Add("@GUID", Guid)
        Return objSqlHelper.GetMultipleResultSets(strStoredProcedure, dictParams).Tables(0)
    End Function
    Public Function SavePhysicalNumberHeader(ByVal Id As Integer, ByVal PhysicalNumber As String, ByVal isActive As Integer, ByVal EmpID As Integer, ByVal GUID As Integer) As Integer
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_PhysicalNumberHeader_InsertUpdate"
        Dim dictParams As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        dictParams.Add("@Id", Id)
        dictParams.Add("@PhysicalNumber", PhysicalNumber)
        dictParams.Add("@isActive", isActive)
        dictParams.Add("@EmpID", EmpID)
        dictParams.Add("@GUID", GUID)
        Dim lstOutputParams As New List(Of String)
        lstOutputParams.Add("@Id")

        objSqlHelper.ExecuteStoredProcedure(strStoredProcedure, dictParams, lstOutputParams)

        Return CInt(dictParams("@Id"))
    End Function
    ''' <summary>
    ''' Status and Type are forwarded unchanged, and the result is the helper's Integer result.
    ''' </summary>
    Public Function DeleteMappingInfoById(ByVal DetailsId As Integer, ByVal Status As Integer, ByVal Type As String) As Integer
        Dim Result As Integer
        ' The handler only rethrows what it catches, so any exception still reaches the caller.
        Try
            Dim objSqlHelper As New SqlHelper
            Dim strStoredProcedure As String = "SP_Web_DeleteMappingInfoById"
            Dim dictParams As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
            dictParams.Add("@DetailsId", DetailsId)
            dictParams.Add("@Status", Status)
            dictParams.Add("@Type", Type)
            Result = objSqlHelper.ExecuteStoredProcedure(strStoredProcedure, dictParams)
        Catch ex As Exception
            Throw ex
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Both dates are required. Date.Parse throws on an empty string, because there is no DBNull
    ''' branch here as in the virtual number methods.
    ''' </summary>
    Public Function SavePhysicalNumberDetails(ByVal Id As Integer, ByVal PhysicalNo_HeaderId As Integer, ByVal PhysicalNumber As String, ByVal FromDate As String, ByVal ToDate As String, ByVal status As Integer, ByVal VirtualNO As String, ByVal GUID As Integer) As Integer
        ' The virtual number arrives as the String VirtualNO and is sent as @VirtualNo alongside
        ' the physical number and header id. No output list is passed, so the return value is the
        ' helper's result.
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_PhysicalNumberDetails_InsertUpdate"
        Dim dictParams As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        dictParams.Add("@Id", Id)
        dictParams.Add("@PhysicalNo_HeaderId", PhysicalNo_HeaderId)
        dictParams.Add("@PhysicalNo", PhysicalNumber)
        ' A Nothing date reaches Date.Parse and throws ArgumentNullException, and "" throws
        ' FormatException, both before any database call is made.
        dictParams.Add("@FromDate", Date.Parse(FromDate))
        dictParams.Add("@ToDate", Date.Parse(ToDate))
        dictParams.Add("@VirtualNo", VirtualNO)
        dictParams.Add("@Status", status)
        dictParams.Add("@GUID", GUID)
        Return objSqlHelper.ExecuteStoredProcedure(strStoredProcedure, dictParams)
    End Function
    ''' <summary>
    ''' FromDate is required and always parsed, while an empty ToDate is stored as NULL.
    ''' </summary>
    Public Function SavePhysicalNumberEmpDetails(ByVal Id As Integer, ByVal PhysicalNumber As String, ByVal FromDate As String, ByVal ToDate As String, ByVal EMPID As Integer, ByVal GUID As Integer) As Integer
        ' Sends the physical number with EMPID and a date range. Id is input only, so the return
        ' value is the helper's result rather than a row id.
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_PhysicalNo_Emp_Details_InsertUpdate"
        Dim dictParams As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        dictParams.Add("@Id", Id)
        dictParams.Add("@PhysicalNo", PhysicalNumber)
        ' FromDate has no empty check, unlike ToDate below, so "" throws FormatException and
        ' Nothing throws ArgumentNullException here.
        dictParams.Add("@FromDate", Date.Parse(FromDate))
        If ToDate = "" Then
            dictParams.Add("@ToDate", DBNull.Value)
        Else
            dictParams.Add("@ToDate", Date.Parse(ToDate))
        End If

        dictParams.Add("@EmpID", EMPID)

        dictParams.Add("@GUID", GUID)
        Return objSqlHelper.ExecuteStoredProcedure(strStoredProcedure, dictParams)
    End Function
    Public Function GetPhysicalNumberList(ByVal intPageIndex As Integer, ByVal intPageSize As Integer, ByVal GUID As Integer) As DataSet
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_GetPhysicalNumberList"
        Dim dictParams As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        dictParams.Add("@Page", intPageIndex)
        dictParams.Add("@PageSize", intPageSize)
        dictParams.Add("@GUID", GUID)
        Return objSqlHelper.GetMultipleResultSets(strStoredProcedure, dictParams)
    End Function
    ''' <summary>
    ''' Sends PhysicalNumber and GUID and returns only the first table; if there is no result set at
    ''' all, Tables(0) throws IndexOutOfRangeException.
    ''' </summary>
    Public Function GetPhysicalNumberDetails(ByVal PhysicalNumber As String, ByVal GUID As Integer) As DataTable
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_GetPhysicalNumberDetails"
        Dim dictParams As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        dictParams.Add("@PhysicalNumber", PhysicalNumber)
        dictParams.Add("@GUID", GUID)
        Return objSqlHelper.GetMultipleResultSets(strStoredProcedure, dictParams).Tables(0)
    End Function
    ''' <summary>
    ''' Takes only GUID, so this method applies no employee or number filter.
    ''' </summary>
    Public Function GetPhysicalNumberEmpHistory(ByVal GUID As Integer) As DataTable
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_GetPhysicalNumberEmpHistory"
        Dim dictParams As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        dictParams.Add("@GUID", GUID)
        Return objSqlHelper.GetMultipleResultSets(strStoredProcedure, dictParams).Tables(0)
    End Function
End Class
