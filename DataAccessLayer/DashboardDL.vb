Imports System.Data.SqlClient
Imports System.Data
''' <summary>
''' Each method runs one dashboard procedure and returns its DataSet unchanged. The tables and
''' columns are defined entirely by that procedure.
''' </summary>
Public Class DashboardDL
    ''' <summary>
    ''' Shared by every method except GetProjectListRolewise, which creates its own helper.
    ''' </summary>
    Dim objSqlHelper As New SqlHelper
    ''' <summary>
    ''' Runs procedure number 1 of the home page series and returns the DataSet from
    ''' GetMultipleResultSets as it is. No table or row is read or checked here, so an empty
    ''' DataSet, or one holding several tables, reaches the caller unchanged.
    ''' </summary>
    Public Function GetSourceWiseEnquiries(ByVal FromDate As Date, ByVal ToDate As Date, ByVal GUID As Integer, ByVal EmpID As Integer, ByVal ProjectID As String) As DataSet

        ' The dictionary is created on each call, so parameter values never carry over between
        ' calls. Only objSqlHelper is shared across the methods of one instance.
        Dim params As New Dictionary(Of String, Object)
        Dim result As DataSet
        ' The ten home page methods differ only in the procedure suffix, 1 to 10. A change to the
        ' parameter set has to be repeated in each of them.
        Dim strStoredProcedure As String = "SP_Web_Dashboard_HomePage_1"

        ' Dates are sent as Date values with any time part left intact. FromDate is not checked to
        ' be earlier than ToDate, so a reversed range reaches the procedure as it is.
        params.Add("@From_Date", FromDate)
        ' Each key is added once per call. Dictionary.Add throws ArgumentException on a repeated
        ' key, so a parameter name that is copied twice fails before the procedure runs.
        params.Add("@To_Date", ToDate)
        ' GUID and EmpID are plain integers sent with no range check, so zero or a negative value
        ' reaches the procedure as it is.
        params.Add("@GUID", GUID)
        ' The key spelling "@Emp_id" is repeated in every method of this class. A rename in one
        ' procedure needs a matching edit only in the methods that call that procedure.
        params.Add("@Emp_id", EmpID)
        ' The key is "@Project_Id" with an underscore, unlike "@ProjectId" in ControlPanelDL. Each
        ' key must match the parameter name of its own procedure.
        params.Add("@Project_Id", ProjectID)
        ' ProjectID is a String and goes in without trimming or any test. Nothing or an empty
        ' string is passed through, not replaced with DBNull as some filters elsewhere are.
        result = objSqlHelper.GetMultipleResultSets(strStoredProcedure, params)
        Return result

    End Function
    ''' <summary>
    ''' Same five inputs as the method above, sent to procedure number 2. Any difference in the
    ''' returned tables comes from the procedure alone.
    ''' </summary>
    Public Function GetSourceWiseBookingEnquiries(ByVal FromDate As Date, ByVal ToDate As Date, ByVal GUID As Integer, ByVal EmpID As Integer, ByVal ProjectID As String) As DataSet

        Dim params As New Dictionary(Of String, Object)
        Dim result As DataSet
        ' Only this suffix changes between the numbered methods. Pointing a method at another
        ' number changes which result it returns without any change to its signature.
        Dim strStoredProcedure As String = "SP_Web_Dashboard_HomePage_2"

        params.Add("@From_Date", FromDate)
        params.Add("@To_Date", ToDate)
        params.Add("@GUID", GUID)
        params.Add("@Emp_id", EmpID)
        params.Add("@Project_Id", ProjectID)
        result = objSqlHelper.GetMultipleResultSets(strStoredProcedure, params)
        Return result

    End Function
    ''' <summary>
    ''' Sends the same five values to procedure number 3. No cost or other figure is computed in
    ''' this method; it only forwards the inputs.
    ''' </summary>
    Public Function GetSourceWiseCostPerEnquiries(ByVal FromDate As Date, ByVal ToDate As Date, ByVal GUID As Integer, ByVal EmpID As Integer, ByVal ProjectID As String) As DataSet

        Dim params As New Dictionary(Of String, Object)
        Dim result As DataSet
        Dim strStoredProcedure As String = "SP_Web_Dashboard_HomePage_3"

        params.Add("@From_Date", FromDate)
        params.Add("@To_Date", ToDate)
        params.Add("@GUID", GUID)
        params.Add("@Emp_id", EmpID)
        params.Add("@Project_Id", ProjectID)
        result = objSqlHelper.GetMultipleResultSets(strStoredProcedure, params)
        Return result

    End Function
    ''' <summary>
    ''' Sends the same five values to procedure number 4 and returns its DataSet unchanged.
    ''' </summary>
    Public Function GetSourceWiseCostPerClosureEnquiries(ByVal FromDate As Date, ByVal ToDate As Date, ByVal GUID As Integer, ByVal EmpID As Integer, ByVal ProjectID As String) As DataSet

        Dim params As New Dictionary(Of String, Object)
        Dim result As DataSet
        Dim strStoredProcedure As String = "SP_Web_Dashboard_HomePage_4"

        params.Add("@From_Date", FromDate)
        params.Add("@To_Date", ToDate)
        params.Add("@GUID", GUID)
        params.Add("@Emp_id", EmpID)
        params.Add("@Project_Id", ProjectID)
        result = objSqlHelper.GetMultipleResultSets(strStoredProcedure, params)
        Return result

    End Function
    ''' <summary>
    ''' The date range is sent here too. This method adds no age calculation of its own, so any
    ''' grouping by age is done in procedure number 5.
    ''' </summary>
    Public Function GetOpenEnquiryAgeWise(ByVal FromDate As Date, ByVal ToDate As Date, ByVal GUID As Integer, ByVal EmpID As Integer, ByVal ProjectID As String) As DataSet

        Dim params As New Dictionary(Of String, Object)
        Dim result As DataSet
        Dim strStoredProcedure As String = "SP_Web_Dashboard_HomePage_5"

        params.Add("@From_Date", FromDate)
        params.Add("@To_Date", ToDate)
        params.Add("@GUID", GUID)
        params.Add("@Emp_id", EmpID)
        params.Add("@Project_Id", ProjectID)
        result = objSqlHelper.GetMultipleResultSets(strStoredProcedure, params)
        Return result

    End Function

    ''' <summary>
    ''' Sends the same five values to procedure number 6. EmpID is sent as given, and no filtering
    ''' by employee happens in this method.
    ''' </summary>
    Public Function GetEmployeeWiseEnquiries(ByVal FromDate As Date, ByVal ToDate As Date, ByVal GUID As Integer, ByVal EmpID As Integer, ByVal ProjectID As String) As DataSet

        Dim params As New Dictionary(Of String, Object)
        Dim result As DataSet
        Dim strStoredProcedure As String = "SP_Web_Dashboard_HomePage_6"

        params.Add("@From_Date", FromDate)
        params.Add("@To_Date", ToDate)
        params.Add("@GUID", GUID)
        params.Add("@Emp_id", EmpID)
        params.Add("@Project_Id", ProjectID)
        result = objSqlHelper.GetMultipleResultSets(strStoredProcedure, params)
        Return result

    End Function

    ''' <summary>
    ''' Sends the same five values to procedure number 7 and returns its DataSet unchanged.
    ''' </summary>
    Public Function GetEmployeeWiseBookedEnquiries(ByVal FromDate As Date, ByVal ToDate As Date, ByVal GUID As Integer, ByVal EmpID As Integer, ByVal ProjectID As String) As DataSet

        Dim params As New Dictionary(Of String, Object)
        Dim result As DataSet
        Dim strStoredProcedure As String = "SP_Web_Dashboard_HomePage_7"

        params.Add("@From_Date", FromDate)
        params.Add("@To_Date", ToDate)
        params.Add("@GUID", GUID)
        params.Add("@Emp_id", EmpID)
        params.Add("@Project_Id", ProjectID)
        result = objSqlHelper.GetMultipleResultSets(strStoredProcedure, params)
        Return result

    End Function
    ''' <summary>
    ''' Sends the same five values to procedure number 8 and returns its DataSet unchanged.
    ''' </summary>
    Public Function GetEmployeePerformance(ByVal FromDate As Date, ByVal ToDate As Date, ByVal GUID As Integer, ByVal EmpID As Integer, ByVal ProjectID As String) As DataSet

        Dim params As New Dictionary(Of String, Object)
        Dim result As DataSet
        Dim strStoredProcedure As String = "SP_Web_Dashboard_HomePage_8"

        params.Add("@From_Date", FromDate)
        params.Add("@To_Date", ToDate)
        params.Add("@GUID", GUID)
        params.Add("@Emp_id", EmpID)
        params.Add("@Project_Id", ProjectID)
        result = objSqlHelper.GetMultipleResultSets(strStoredProcedure, params)
        Return result

    End Function
    ''' <summary>
    ''' Sends the same five values to procedure number 9 and returns its DataSet unchanged.
    ''' </summary>
    Public Function GetAverageclosetime(ByVal FromDate As Date, ByVal ToDate As Date, ByVal GUID As Integer, ByVal EmpID As Integer, ByVal ProjectID As String) As DataSet
        Dim params As New Dictionary(Of String, Object)
        Dim result As DataSet
        Dim strStoredProcedure As String = "SP_Web_Dashboard_HomePage_9"

        params.Add("@From_Date", FromDate)
        params.Add("@To_Date", ToDate)
        params.Add("@GUID", GUID)
        params.Add("@Emp_id", EmpID)
        params.Add("@Project_Id", ProjectID)
        result = objSqlHelper.GetMultipleResultSets(strStoredProcedure, params)
        Return result
    End Function

    ''' <summary>
    ''' Procedure number 10 is the highest suffix called in this class. A new home page call would
    ''' follow the same pattern with the next suffix.
    ''' </summary>
    Public Function GetAdvertisemonthwise(ByVal FromDate As Date, ByVal ToDate As Date, ByVal GUID As Integer, ByVal EmpID As Integer, ByVal ProjectID As String) As DataSet

        Dim params As New Dictionary(Of String, Object)
        Dim result As DataSet
        Dim strStoredProcedure As String = "SP_Web_Dashboard_HomePage_10"

        params.Add("@From_Date", FromDate)
        params.Add("@To_Date", ToDate)
        params.Add("@GUID", GUID)
        params.Add("@Emp_id", EmpID)
        params.Add("@Project_Id", ProjectID)
        result = objSqlHelper.GetMultipleResultSets(strStoredProcedure, params)
        Return result

    End Function

    ''' <summary>
    ''' Takes the same parameters as the numbered home page calls but runs a procedure outside that
    ''' numbering.
    ''' </summary>
    Public Function Getsummary(ByVal FromDate As Date, ByVal ToDate As Date, ByVal GUID As Integer, ByVal EmpID As Integer, ByVal ProjectID As String) As DataSet

        ' The keys and their order match the numbered calls exactly, so a caller can pass the same
        ' arguments to Getsummary and to any of them.
        Dim params As New Dictionary(Of String, Object)
        Dim result As DataSet
        Dim strStoredProcedure As String = "SP_MarketingSummary"

        params.Add("@From_Date", FromDate)
        params.Add("@To_Date", ToDate)
        params.Add("@GUID", GUID)
        params.Add("@Emp_id", EmpID)
        params.Add("@Project_Id", ProjectID)
        result = objSqlHelper.GetMultipleResultSets(strStoredProcedure, params)
        Return result

    End Function

    ''' <summary>
    ''' This group of methods sends no project parameter, only the dates, GUID and employee id.
    ''' </summary>
    Public Function GetEnquirySummaryDashboard(ByVal FromDate As Date, ByVal ToDate As Date, ByVal GUID As Integer, ByVal EmpID As Integer) As DataSet

        ' Only four keys are sent. Adding a project filter would need both a new method parameter
        ' and a key that matches the procedure's own parameter name.
        Dim params As New Dictionary(Of String, Object)
        Dim result As DataSet
        Dim strStoredProcedure As String = "SP_Web_GetEnquirySummaryDashboard"

        ' As above, the From and To dates keep any time part, and a reversed range is not
        ' rejected.
        params.Add("@From_Date", FromDate)
        params.Add("@To_Date", ToDate)
        params.Add("@GUID", GUID)
        params.Add("@Emp_id", EmpID)
        result = objSqlHelper.GetMultipleResultSets(strStoredProcedure, params)
        Return result

    End Function
    ''' <summary>
    ''' Same four inputs, sent to the stage-wise summary procedure, with its DataSet returned as it
    ''' is.
    ''' </summary>
    Public Function GetStageWiseSummaryDashboard(ByVal FromDate As Date, ByVal ToDate As Date, ByVal GUID As Integer, ByVal EmpID As Integer) As DataSet

        Dim params As New Dictionary(Of String, Object)
        Dim result As DataSet
        Dim strStoredProcedure As String = "SP_Web_GetStageWiseSummaryDashboard"

        params.Add("@From_Date", FromDate)
        params.Add("@To_Date", ToDate)
        params.Add("@GUID", GUID)
        params.Add("@Emp_id", EmpID)
        result = objSqlHelper.GetMultipleResultSets(strStoredProcedure, params)
        Return result

    End Function
    ''' <summary>
    ''' Same four inputs, sent to the closed-enquiries procedure, with its DataSet returned as it
    ''' is.
    ''' </summary>
    Public Function GetClosedEnquiriesDashboard(ByVal FromDate As Date, ByVal ToDate As Date, ByVal GUID As Integer, ByVal EmpID As Integer) As DataSet

        Dim params As New Dictionary(Of String, Object)
        Dim result As DataSet
        Dim strStoredProcedure As String = "SP_Web_GetClosedEnquiriesDashboard"

        params.Add("@From_Date", FromDate)
        params.Add("@To_Date", ToDate)
        params.Add("@GUID", GUID)
        params.Add("@Emp_id", EmpID)
        result = objSqlHelper.GetMultipleResultSets(strStoredProcedure, params)
        Return result

    End Function
    ''' <summary>
    ''' Same four inputs. Although the procedure name mentions projects, no project key is sent from
    ''' here.
    ''' </summary>
    Public Function GetProjectWiseSiteVisitDashboard(ByVal FromDate As Date, ByVal ToDate As Date, ByVal GUID As Integer, ByVal EmpID As Integer) As DataSet

        Dim params As New Dictionary(Of String, Object)
        Dim result As DataSet
        Dim strStoredProcedure As String = "SP_Web_GetProjectWiseSiteVisitDashboard"

        params.Add("@From_Date", FromDate)
        params.Add("@To_Date", ToDate)
        params.Add("@GUID", GUID)
        params.Add("@Emp_id", EmpID)
        result = objSqlHelper.GetMultipleResultSets(strStoredProcedure, params)
        Return result

    End Function
    ''' <summary>
    ''' Same four inputs, sent to the total-enquiries procedure, with its DataSet returned as it is.
    ''' </summary>
    Public Function GetTotalEnquiriesDashboard(ByVal FromDate As Date, ByVal ToDate As Date, ByVal GUID As Integer, ByVal EmpID As Integer) As DataSet

        Dim params As New Dictionary(Of String, Object)
        Dim result As DataSet
        Dim strStoredProcedure As String = "SP_Web_GetTotalEnquiriesDashboard"

        params.Add("@From_Date", FromDate)
        params.Add("@To_Date", ToDate)
        params.Add("@GUID", GUID)
        params.Add("@Emp_id", EmpID)
        result = objSqlHelper.GetMultipleResultSets(strStoredProcedure, params)
        Return result

    End Function
    Public Function GetEmployeeWiseEnquiriesDashboard(ByVal FromDate As Date, ByVal ToDate As Date, ByVal GUID As Integer, ByVal EmpID As Integer) As DataSet

        Dim params As New Dictionary(Of String, Object)
        Dim result As DataSet
        Dim strStoredProcedure As String = "SP_Web_GetEmployeeWiseEnquiriesDashboard"

        params.Add("@From_Date", FromDate)
        params.Add("@To_Date", ToDate)
        params.Add("@GUID", GUID)
        params.Add("@Emp_id", EmpID)
        result = objSqlHelper.GetMultipleResultSets(strStoredProcedure, params)
        Return result

    End Function
    ''' <summary>
    ''' This is the only method in the class that returns a DataTable instead of a DataSet, and it
    ''' takes a user name rather than dates.
    ''' </summary>
    Public Function GetProjectListRolewise(ByVal strUserName As String, ByVal GUID As Integer) As DataTable
        ' A new SqlHelper is created for this call instead of using objSqlHelper, so this method
        ' shares no helper instance with the others.
        Dim objDataAccessLayer As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_GetProjectListforSales"
        Dim objOutputDs As DataSet
        Dim objParamArray As New Dictionary(Of String, Object)

        ' The user name is bound to "@UserId", so the procedure receives the name rather than a
        ' numeric id.
        objParamArray.Add("@UserId", strUserName)
        ' This call sends only two keys: the user name under "@UserId" and the GUID. No date or
        ' employee id is sent.
        objParamArray.Add("@GUID", GUID)
        ' GetMultipleResultSets is used even though only one table is kept. Any further tables the
        ' procedure returns are ignored by the line below.
        objOutputDs = objDataAccessLayer.GetMultipleResultSets(strStoredProcedure, objParamArray)
        ' Only the first table is returned, and an empty DataSet makes Tables(0) throw.
        Return objOutputDs.Tables(0)
    End Function



End Class
