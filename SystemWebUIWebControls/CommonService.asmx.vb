Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Web.Script.Services
Imports System.Xml
Imports Newtonsoft.Json
Imports System.Collections.Generic
Imports System.IO
Imports System.Web.UI
Imports System.Xml.Serialization
Imports System.Data
Imports System.Net
Imports System.Web.Script.Serialization
Imports System.Data.Entity
Imports System.Data.Common
Imports BusinessLogicLayer

''' <summary>
''' Script-callable ASMX service behind the CRM pages. Almost every web method creates a new
''' DataAccessLayer object, calls one method on it, and returns the result in one of two forms:
''' Json.NET text, or an array of one of the nested model classes, which the framework serializes
''' itself. Because the class carries ScriptService, a String result reaches script callers as a
''' JSON string value inside the response envelope, so pages that receive Json.NET text must parse
''' it a second time. Every web method sets EnableSession, which lets Session and SessionManager
''' supply the user, employee and GUID values read throughout.
''' </summary>
<ScriptService()> _
<WebService(Namespace:="http://tempuri.org/")> _
<WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class CommonService
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Positional argument list that only SaveSource fills. SaveSource appends eighteen values and
    ''' passes the whole list to SaveMediaTranEntry. The order of the Add calls is the order the
    ''' data layer receives, so inserting or moving one Add shifts every later argument.
    ''' </summary>
    Dim ParamList As New ArrayList()
    ''' <summary>
    ''' Shared, so a single DataSet is held for the whole application domain and is visible to every
    ''' request and every instance of the service at once.
    ''' </summary>
    Public Shared saleSummary As New DataSet()

    ''' <summary>
    ''' Returns the budget heads for a project and task as a JSON array, one object per row, keyed
    ''' by column name. Json.NET writes an empty table as "[]" and a Nothing table as "null", so the
    ''' caller must handle both.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetBudgetHeads(ByVal ProjectId As Integer, ByVal TaskId As Integer) As String
        Dim dtHeads As DataTable
        Dim strData As String
        Dim ob As New DataAccessLayer.MediaTransactionDL
        dtHeads = ob.GetBudgetHeads(ProjectId, TaskId)
        strData = JsonConvert.SerializeObject(dtHeads)
        Return strData
    End Function

    ''' <summary>
    ''' Dashboard query. The five arguments go to DashboardDL unchanged and the dates stay strings,
    ''' so any parsing of FromDate and ToDate happens there. Json.NET writes a DataSet as one JSON
    ''' object with a property per table, named by its TableName, each holding an array of row
    ''' objects. A page must read each table by that name.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetSourceWiseEnquiries(ByVal FromDate As String, ByVal ToDate As String, ByVal GUID As Integer, ByVal EmployeeId As Integer, ByVal ProjectId As String) As String
        Dim ds As DataSet
        Dim strData As String
        Dim objDL As New DataAccessLayer.DashboardDL
        ds = objDL.GetSourceWiseEnquiries(FromDate, ToDate, GUID, EmployeeId, ProjectId)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''' <summary>
    ''' Same argument set and JSON shape as GetSourceWiseEnquiries; only the DashboardDL call
    ''' differs. One client-side parameter builder can therefore serve this whole group of
    ''' five-argument dashboard methods.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetSourceWiseBookingEnquiries(ByVal FromDate As String, ByVal ToDate As String, ByVal GUID As Integer, ByVal EmployeeId As Integer, ByVal ProjectId As String) As String
        Dim ds As DataSet
        Dim strData As String
        Dim objDL As New DataAccessLayer.DashboardDL
        ds = objDL.GetSourceWiseBookingEnquiries(FromDate, ToDate, GUID, EmployeeId, ProjectId)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''' <summary>
    ''' The cost-per-enquiry figures are whatever DashboardDL returns. No arithmetic happens here,
    ''' so changing the calculation means changing the data layer, not this method.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetSourceWiseCostPerEnquiries(ByVal FromDate As String, ByVal ToDate As String, ByVal GUID As Integer, ByVal EmployeeId As Integer, ByVal ProjectId As String) As String
        Dim ds As DataSet
        Dim strData As String
        Dim objDL As New DataAccessLayer.DashboardDL
        ds = objDL.GetSourceWiseCostPerEnquiries(FromDate, ToDate, GUID, EmployeeId, ProjectId)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''' <summary>
    ''' Closure variant of GetSourceWiseCostPerEnquiries. ProjectId stays a String here, while GUID
    ''' and EmployeeId must arrive as integers, or the framework rejects the call before this method
    ''' runs.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetSourceWiseCostPerClosureEnquiries(ByVal FromDate As String, ByVal ToDate As String, ByVal GUID As Integer, ByVal EmployeeId As Integer, ByVal ProjectId As String) As String
        Dim ds As DataSet
        Dim strData As String
        Dim objDL As New DataAccessLayer.DashboardDL
        ds = objDL.GetSourceWiseCostPerClosureEnquiries(FromDate, ToDate, GUID, EmployeeId, ProjectId)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function


    ''' <summary>
    ''' The age-wise grouping of open enquiries is computed inside
    ''' DashboardDL.GetOpenEnquiryAgeWise. This method adds nothing to the DataSet beyond Json.NET
    ''' serialization.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetOpenEnquiryAgeWise(ByVal FromDate As String, ByVal ToDate As String, ByVal GUID As Integer, ByVal EmployeeId As Integer, ByVal ProjectId As String) As String
        Dim ds As DataSet
        Dim strData As String
        Dim objDL As New DataAccessLayer.DashboardDL
        ds = objDL.GetOpenEnquiryAgeWise(FromDate, ToDate, GUID, EmployeeId, ProjectId)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''' <summary>
    ''' EmployeeId is passed through as given, so any filtering by employee is decided entirely in
    ''' DashboardDL.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetEmployeeWiseEnquiries(ByVal FromDate As String, ByVal ToDate As String, ByVal GUID As Integer, ByVal EmployeeId As Integer, ByVal ProjectId As String) As String
        Dim ds As DataSet
        Dim strData As String
        Dim objDL As New DataAccessLayer.DashboardDL
        ds = objDL.GetEmployeeWiseEnquiries(FromDate, ToDate, GUID, EmployeeId, ProjectId)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''' <summary>
    ''' Booked counterpart of GetEmployeeWiseEnquiries with identical parameters, so the same filter
    ''' values give the two results the same period and scope.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetEmployeeWiseBookedEnquiries(ByVal FromDate As String, ByVal ToDate As String, ByVal GUID As Integer, ByVal EmployeeId As Integer, ByVal ProjectId As String) As String
        Dim ds As DataSet
        Dim strData As String
        Dim objDL As New DataAccessLayer.DashboardDL
        ds = objDL.GetEmployeeWiseBookedEnquiries(FromDate, ToDate, GUID, EmployeeId, ProjectId)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function

    ''' <summary>
    ''' Performance data per employee comes back as a full DataSet. If DashboardDL returns several
    ''' tables, all of them are serialized together into one JSON object.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetEmployeePerformance(ByVal FromDate As String, ByVal ToDate As String, ByVal GUID As Integer, ByVal EmployeeId As Integer, ByVal ProjectId As String) As String
        Dim ds As DataSet
        Dim strData As String
        Dim objDL As New DataAccessLayer.DashboardDL
        ds = objDL.GetEmployeePerformance(FromDate, ToDate, GUID, EmployeeId, ProjectId)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function

    ''' <summary>
    ''' Uses strRes instead of strData but behaves like the neighbouring dashboard methods: a
    ''' pass-through call, Json.NET DataSet serialization and a string result.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetAverageclosetime(ByVal FromDate As String, ByVal ToDate As String, ByVal GUID As Integer, ByVal EmployeeId As Integer, ByVal ProjectId As String) As String
        Dim ds As DataSet
        Dim strRes As String
        Dim objDL As New DataAccessLayer.DashboardDL
        ds = objDL.GetAverageclosetime(FromDate, ToDate, GUID, EmployeeId, ProjectId)
        strRes = JsonConvert.SerializeObject(ds)
        Return strRes
    End Function

    ''' <summary>
    ''' The month-wise grouping is done by GetAdvertisemonthwise in DashboardDL. The JSON keeps the
    ''' row order that the data layer produced.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetAdvertisemonthwise(ByVal FromDate As String, ByVal ToDate As String, ByVal GUID As Integer, ByVal EmployeeId As Integer, ByVal ProjectId As String) As String
        Dim ds As DataSet
        Dim strData As String
        Dim objDL As New DataAccessLayer.DashboardDL
        ds = objDL.GetAdvertisemonthwise(FromDate, ToDate, GUID, EmployeeId, ProjectId)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function

    ''' <summary>
    ''' First of the summary dashboard methods that take no ProjectId. No project filter is sent to
    ''' DashboardDL; results are scoped only by the date range, GUID and EmployeeId.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetEnquirySummaryDashboard(ByVal FromDate As String, ByVal ToDate As String, ByVal GUID As Integer, ByVal EmployeeId As Integer) As String
        Dim ds As DataSet
        Dim strData As String
        Dim objDL As New DataAccessLayer.DashboardDL
        ds = objDL.GetEnquirySummaryDashboard(FromDate, ToDate, GUID, EmployeeId)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''' <summary>
    ''' Stage-wise summary with the same four-argument shape as GetEnquirySummaryDashboard. The JSON
    ''' is a DataSet object keyed by table name.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetStageWiseSummaryDashboard(ByVal FromDate As String, ByVal ToDate As String, ByVal GUID As Integer, ByVal EmployeeId As Integer) As String
        Dim ds As DataSet
        Dim strData As String
        Dim objDL As New DataAccessLayer.DashboardDL
        ds = objDL.GetStageWiseSummaryDashboard(FromDate, ToDate, GUID, EmployeeId)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''' <summary>
    ''' Closed-enquiry data for the period, again without a project filter. The call pattern is the
    ''' same as the other four-argument dashboard methods.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetClosedEnquiriesDashboard(ByVal FromDate As String, ByVal ToDate As String, ByVal GUID As Integer, ByVal EmployeeId As Integer) As String
        Dim ds As DataSet
        Dim strData As String
        Dim objDL As New DataAccessLayer.DashboardDL
        ds = objDL.GetClosedEnquiriesDashboard(FromDate, ToDate, GUID, EmployeeId)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''' <summary>
    ''' With no ProjectId argument, any per-project breakdown has to come from rows in the returned
    ''' DataSet rather than from a filter applied here.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetProjectWiseSiteVisitDashboard(ByVal FromDate As String, ByVal ToDate As String, ByVal GUID As Integer, ByVal EmployeeId As Integer) As String
        Dim ds As DataSet
        Dim strData As String
        Dim objDL As New DataAccessLayer.DashboardDL
        ds = objDL.GetProjectWiseSiteVisitDashboard(FromDate, ToDate, GUID, EmployeeId)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''' <summary>
    ''' Total enquiries for the dashboard. Same four arguments and serialization as the methods
    ''' around it.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetTotalEnquiriesDashboard(ByVal FromDate As String, ByVal ToDate As String, ByVal GUID As Integer, ByVal EmployeeId As Integer) As String
        Dim ds As DataSet
        Dim strData As String
        Dim objDL As New DataAccessLayer.DashboardDL
        ds = objDL.GetTotalEnquiriesDashboard(FromDate, ToDate, GUID, EmployeeId)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''' <summary>
    ''' Four-argument dashboard form of the employee-wise enquiry data. Unlike
    ''' GetEmployeeWiseEnquiries, it takes no ProjectId.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetEmployeeWiseEnquiriesDashboard(ByVal FromDate As String, ByVal ToDate As String, ByVal GUID As Integer, ByVal EmployeeId As Integer) As String
        Dim ds As DataSet
        Dim strData As String
        Dim objDL As New DataAccessLayer.DashboardDL
        ds = objDL.GetEmployeeWiseEnquiriesDashboard(FromDate, ToDate, GUID, EmployeeId)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function


    ''' <summary>
    ''' The first two arguments to GetAllMaster are fixed at 0 and only the GUID string varies, so
    ''' every caller gets the same list for a given GUID.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetFinalResult(ByVal GUID As String) As String
        Dim ds As DataSet
        Dim strData As String
        Dim objDL As New DataAccessLayer.FinalResultDL
        ds = objDL.GetAllMaster(0, 0, GUID)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function

    ''' <summary>
    ''' The project list is scoped by Session("UserId") and the GUID argument. RoleId is part of the
    ''' call signature but is not passed on, so changing it on the client does not change the
    ''' result.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetProjects(ByVal RoleId As String, ByVal GUID As Integer) As String
        Dim ds As DataSet
        Dim strData As String
        Dim objDL As New DataAccessLayer.EnquiryDL
        ds = objDL.GetProjects(Session("UserId"), GUID)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''EndProject

    ''GetEmployees
    <WebMethod(EnableSession:=True)>
    Public Function GetEmployees(ByVal GUID As String) As String
        ' The GUID arrives as a String and is handed to EmployeeDL.GetEmployees in that form. The
        ' whole DataSet is serialized.
        Dim ds As DataSet
        Dim strData As String
        Dim objDL As New DataAccessLayer.EmployeeDL
        ds = objDL.GetEmployees(GUID)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''EndGetEmployees

    ''GetSOI
    <WebMethod(EnableSession:=True)>
    Public Function GetSOI(ByVal GUID As String) As String
        ' The source list comes back as a JSON array of rows, and an empty table gives "[]".
        Dim DT As DataTable
        Dim strData As String
        Dim objDL As New DataAccessLayer.ControlPanelDL
        DT = objDL.GetSourceList(GUID)
        strData = JsonConvert.SerializeObject(DT)
        Return strData
    End Function
    ''EndGetSOI

    ''GetEmailTemplateDropdown
    <WebMethod(EnableSession:=True)>
    Public Function GetEmailTemplateDropdown(ByVal GUID As String, ByVal TemplateFor As Integer) As String
        ' TemplateFor is passed with the GUID to GetEmailTemplateDropdown, and the rows come back
        ' as a JSON array.
        Dim DT As DataTable
        Dim strData As String
        Dim objDL As New DataAccessLayer.EmployeeDL
        DT = objDL.GetEmailTemplateDropdown(GUID, TemplateFor)
        strData = JsonConvert.SerializeObject(DT)
        Return strData
    End Function
    ''EndGetEmailTemplateDropdown


    <WebMethod(EnableSession:=True)>
    Public Function GetEmployeeList(ByVal intParentID As String, ByVal intGUID As String) As String
        ' Val reads the leading numeric part of each string and returns 0 when there is none, so
        ' "12abc" becomes 12 and "" becomes 0. Its Double result is narrowed when passed on. Only
        ' the first table of the returned DataSet is serialized; any further tables are dropped.
        Dim str As String
        Dim dt As DataTable
        Dim BL As New DataAccessLayer.EmployeeDL
        dt = BL.GetAllEmployees(Val(intParentID), Val(intGUID)).Tables(0)
        str = JsonConvert.SerializeObject(dt)
        Return str
    End Function
    ''' <summary>
    ''' Same conversion rules as GetEmployeeList, here for BrokerDL.GetBrokerList: Val on both
    ''' strings, and only Tables(0) is serialized.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetBrokerList(ByVal intParentID As String, ByVal intGUID As String) As String
        Dim str As String
        Dim dt As DataTable
        Dim BL As New DataAccessLayer.BrokerDL
        dt = BL.GetBrokerList(Val(intParentID), Val(intGUID)).Tables(0)
        str = JsonConvert.SerializeObject(dt)
        Return str
    End Function

    ''' <summary>
    ''' The GUID argument is not used. The call takes Session("UserId") and SessionManager.GUID, so
    ''' the result follows the signed-in user. Only the first table is returned, and a DataSet with
    ''' no tables makes Tables(0) throw.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function SetEmailAccountAsperUserName(ByVal GUID As String) As String
        Dim objDL As New DataAccessLayer.EmployeeDL
        Dim ds As DataSet
        ds = objDL.SetEmailAccountAsperUserName(Session("UserId"), SessionManager.GUID)
        Dim strData As String = JsonConvert.SerializeObject(ds.Tables(0))
        Return strData
    End Function

    ''' <summary>
    ''' Expects a client object of the form
    ''' {"ClosedEnquiry":[{"EnquiryId":1,"FinalResultId":2,"FinalRemark":"..."}]}.
    ''' JavaScriptSerializer.ConvertToType maps it onto ClosedEnquiryDetails by property name. Each
    ''' entry is cancelled and then written to the audit trail, one pair of calls per enquiry.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function CloseEnquiry(ByVal obCloseEnquiry As Object) As String
        Dim iresult As Integer
        Dim sresult As String
        Dim sResponse As String
        Dim objClosed As CommonService.ClosedEnquiryDetails
        Dim jSON As New JavaScriptSerializer()
        sResponse = ""
        Dim objenq As New DataAccessLayer.EnquiryDL
        ' If the posted object has no ClosedEnquiry list, the property stays Nothing and the For
        ' Each below throws.
        objClosed = jSON.ConvertToType(Of CommonService.ClosedEnquiryDetails)(obCloseEnquiry)
        For Each cls As CommonService.ClosedEnquiry In objClosed.ClosedEnquiry
            With cls
                ' iresult is overwritten on each pass, so after the loop it holds only the last
                ' Enquiry_Cancel result. With three entries returning 1, 1 and 0, the method
                ' answers "" even though the first two were cancelled.
                iresult = objenq.Enquiry_Cancel(cls.EnquiryId, cls.FinalResultId, cls.FinalRemark)
                ' One audit row per enquiry. The user and company names come from the session,
                ' Date.Now.Date drops the time part, and the GUID comes from SessionManager. The
                ' fixed 102 and the leading 0 are passed to AuditTrail_Insert unchanged.
                objenq.AuditTrail_Insert(0, 102, HttpContext.Current.Session("username"), HttpContext.Current.Session("CompName"), Date.Now.Date, "", cls.EnquiryId, SessionManager.GUID)
            End With
        Next
        ' Returns "True" when the last cancel gave a positive value. Otherwise it returns
        ' sResponse, which is still "", so callers test for the literal text "True". An empty list
        ' leaves iresult at 0 and also gives "".
        If iresult > 0 Then
            sresult = "True"
        Else
            sresult = sResponse
        End If
        Return sresult
    End Function
    ''' <summary>
    ''' The payload shape is
    ''' {"AssignEmployee":[{"OldEmployeeId":..,"NewEmployeeId":..,"FollowupID":..}]}. Each entry
    ''' moves one followup from the old to the new employee through AddFollowupSwitching, using a
    ''' new CustomerFollowupDL per entry.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function SaveAssignEmployee(ByVal objAssignEmployee As Object) As String
        Dim iresult As Integer
        Dim sresult As String
        Dim sResponse As String
        Dim jSON As New JavaScriptSerializer()
        sResponse = ""
        Dim objClosed As CommonService.AssignEmployeeDetails
        objClosed = jSON.ConvertToType(Of CommonService.AssignEmployeeDetails)(objAssignEmployee)
        For Each cls As CommonService.AssignEmployee In objClosed.AssignEmployee
            With cls
                iresult = New DataAccessLayer.CustomerFollowupDL().AddFollowupSwitching(cls.OldEmployeeId, cls.NewEmployeeId, cls.FollowupID)
            End With
        Next
        ' As in CloseEnquiry, only the final AddFollowupSwitching result decides between "True"
        ' and an empty string.
        If iresult > 0 Then
            sresult = "True"
        Else
            sresult = sResponse
        End If
        Return sresult
    End Function


    ''' <summary>
    ''' Wrapper that lets ConvertToType bind the top-level "AssignEmployee" array of the posted
    ''' object. The property name must match that key.
    ''' </summary>
    Public Class AssignEmployeeDetails
        Private _AssignEmployee As List(Of AssignEmployee)
        Public Property AssignEmployee() As List(Of AssignEmployee)
            Get
                Return _AssignEmployee
            End Get
            Set(value As List(Of AssignEmployee))
                _AssignEmployee = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' One reassignment row. All three values are Integer, so a non-numeric JSON value makes
    ''' ConvertToType throw before any followup is switched, because the whole object is converted
    ''' before the loop starts.
    ''' </summary>
    Public Class AssignEmployee
        Private _OldEmployeeId As Integer
        Public Property OldEmployeeId() As Integer
            Get
                Return _OldEmployeeId
            End Get
            Set(value As Integer)
                _OldEmployeeId = value
            End Set
        End Property
        Private _NewEmployeeId As Integer
        Public Property NewEmployeeId() As Integer
            Get
                Return _NewEmployeeId
            End Get
            Set(value As Integer)
                _NewEmployeeId = value
            End Set
        End Property
        Private _FollowupID As Integer
        Public Property FollowupID() As Integer
            Get
                Return _FollowupID
            End Get
            Set(value As Integer)
                _FollowupID = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Wrapper that binds the top-level "ClosedEnquiry" array posted to CloseEnquiry. The property
    ''' name must match that key.
    ''' </summary>
    Public Class ClosedEnquiryDetails
        Private _ClosedEnquiry As List(Of ClosedEnquiry)
        Public Property ClosedEnquiry() As List(Of ClosedEnquiry)
            Get
                Return _ClosedEnquiry
            End Get
            Set(value As List(Of ClosedEnquiry))
                _ClosedEnquiry = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' One enquiry to close. EnquiryId and FinalResultId must convert to Integer. A missing
    ''' FinalRemark leaves Nothing, which is passed to Enquiry_Cancel as it is.
    ''' </summary>
    Public Class ClosedEnquiry
        Private _EnquiryId As Integer
        Public Property EnquiryId() As Integer
            Get
                Return _EnquiryId
            End Get
            Set(value As Integer)
                _EnquiryId = value
            End Set
        End Property
        Private _FinalResultId As Integer
        Public Property FinalResultId() As Integer
            Get
                Return _FinalResultId
            End Get
            Set(value As Integer)
                _FinalResultId = value
            End Set
        End Property
        Private _FinalRemark As String
        Public Property FinalRemark() As String
            Get
                Return _FinalRemark
            End Get
            Set(value As String)
                _FinalRemark = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' The three session groups are joined with And, so Services.Logout(False) is called and ""
    ''' returned only when username, RoleId and RoleName are all missing or blank. If any one of
    ''' them holds text, the menu is built. The menu rows come from UserRightService for MODULE_ID,
    ''' SessionManager.UserId and the session LicenseKey, returned as a JSON array.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function LoadMenu() As String
        If (HttpContext.Current.Session("username") Is Nothing Or Trim(HttpContext.Current.Session("username")) = "") And (HttpContext.Current.Session("RoleId") Is Nothing Or Trim(HttpContext.Current.Session("RoleId")) = "") And (HttpContext.Current.Session("RoleName") Is Nothing Or Trim(HttpContext.Current.Session("RoleName")) = "") Then
            Services.Logout(False)
            Return String.Empty
        Else
            Dim dt As New DataTable
            Dim uService As New UserRightService.UserRightService()
            dt = uService.LoadModuleWiseMenu(MODULE_ID, SessionManager.UserId, HttpContext.Current.Session("LicenseKey"))
            Dim str As String = JsonConvert.SerializeObject(dt)
            Return str
        End If
    End Function
    ''' <summary>
    ''' Takes a reply of the form "&lt;number&gt;;&lt;text&gt;" and returns the text after the first
    ''' semicolon. "1;Sent" gives "Sent", and "1;a;b" gives "a" because later parts are dropped. An
    ''' empty reply is first replaced by "0;Message Failed", giving "Message Failed". The part
    ''' before the semicolon must parse as Int32, and a reply with no semicolon has no arr(1); both
    ''' cases throw.
    ''' </summary>
    Public Shared Function ConvertAlerWebResponse(ByVal webResponse As String) As String
        Dim sMessage As String
        If webResponse = String.Empty Then
            webResponse = "0;Message Failed"
        End If
        Dim arr As String()
        Dim iResult As Integer
        Dim sResult As String
        arr = webResponse.Split(";")
        iResult = Convert.ToInt32(arr(0))
        If iResult = 13 Then
            iResult = 1
        End If
        sResult = arr(1)
        sMessage = sResult
        Return sMessage
    End Function

    ''' <summary>
    ''' Counts whole days from today's midnight to ExpiresOnDate. TimeSpan.Days drops the fractional
    ''' day, so an expiry at 18:00 tomorrow gives 1, an expiry later today gives 0, and a past date
    ''' gives a negative count.
    ''' </summary>
    Public Function AccountTobeExipreInDays(ByVal ExpiresOnDate As DateTime) As Integer
        Dim iresult As Integer
        Dim dt As Date = Today
        iresult = (ExpiresOnDate - dt).Days
        Return iresult
    End Function
    ''' <summary>
    ''' Returns True while today lies inside the start-to-expiry range, so True means the account is
    ''' still within its period. The comparisons keep the arguments' time parts and take today at
    ''' midnight. A StartedOnDate of today at 09:00 therefore gives False until tomorrow, while an
    ''' ExpiresOnDate of today at 00:00 still gives True.
    ''' </summary>
    Public Function IsUserAccountExpired(ByVal ExpiresOnDate As DateTime, ByVal StartedOnDate As DateTime) As Boolean
        Dim iresult As Boolean
        Dim dt As Date = DateTime.Now
        If (dt.Date >= StartedOnDate And DateTime.Now.Date <= ExpiresOnDate) Then
            iresult = True
        Else
            iresult = False
        End If

        Return iresult
    End Function
    Public Function IsAbletoConnectSMSGateway() As Boolean
        Dim iresult As Boolean
        iresult = True
        Return iresult
    End Function
    ''' <summary>
    ''' True only when the balance is strictly below the limit. A balance of 99 with a limit of 100
    ''' gives True; 100 with 100 gives False.
    ''' </summary>
    Public Shared Function IsReminderLimitcrossed(ByVal SMSBalance As Integer, ByVal SMSReminderLimit As Integer) As Boolean
        Dim isresult As Boolean
        If SMSBalance < SMSReminderLimit Then
            isresult = True
        Else
            isresult = False
        End If
        Return isresult
    End Function


    ''' <summary>
    ''' Sends a POST with an empty form-urlencoded body to strURL and returns only the first line of
    ''' the response body. New Uri throws UriFormatException for a relative or malformed address.
    ''' GetResponse raises WebException for protocol failures such as a non-success status, so
    ''' callers get exceptions rather than an error string.
    ''' </summary>
    Public Shared Function MakeWebRequest(ByVal strURL As String) As String

        '...Create the parameters/data that you want to pass to 
        '...the Requested page.
        Dim postData As String = ""
        '... Create a uri to the requested page
        Dim uriData As New System.Uri(strURL)

        ' AbsoluteUri gives the escaped canonical form, so a space in the path becomes %20 before
        ' the request is created.
        Dim absoluteUrl As String = uriData.AbsoluteUri

        '...Create a HttpWebRequest object to the desired URL.
        Dim myHttpWebRequest As HttpWebRequest = WebRequest.Create(absoluteUrl)

        '...Set the 'Method' property of the 'HttpWebRequest' to 'POST'.
        myHttpWebRequest.Method = "POST"

        '...Set the ContentType property of the WebRequest.
        myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"

        ' ...Get the request stream.
        Dim myWriter As New StreamWriter(myHttpWebRequest.GetRequestStream())

        '...Write the data to the request stream.
        myWriter.Write(postData)

        '...Close the StreamWriter object.
        myWriter.Close()

        '...Get the response.
        Dim myHttpWebResponse As HttpWebResponse = myHttpWebRequest.GetResponse()

        '...Returns the stream associated with the response.
        Dim receiveStream As System.IO.Stream = myHttpWebResponse.GetResponseStream()

        '...Create a new stream reader
        Dim readStream As StreamReader = New StreamReader(receiveStream)
        ' ReadLine stops at the first line break and returns Nothing when the body is empty, so a
        ' multi-line reply is cut to its first line.
        Dim sr As String = readStream.ReadLine

        '...Close the stream reader.
        readStream.Close()
        Return sr
    End Function

    ''' <summary>
    ''' Val turns each string argument into a number, or 0 when it has no leading digits. Only the
    ''' first table of the BrokerDL result is sent back as a JSON array.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetBrokerCategoryId(ByVal intBrokerID As String, ByVal intGUID As String) As String
        Dim str As String
        Dim dt As DataTable
        Dim BL As New DataAccessLayer.BrokerDL
        dt = BL.GetBrokerCategoryId(Val(intBrokerID), Val(intGUID)).Tables(0)
        str = JsonConvert.SerializeObject(dt)
        Return str
    End Function


    ''' <summary>
    ''' All three string arguments go through Val, so a blank category becomes 0 instead of raising
    ''' an error. Only Tables(0) is returned.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetBrokerChildList(ByVal intParentID As String, ByVal intGUID As String, ByVal intBrokerCategoryid As String) As String
        Dim str As String
        Dim dt As DataTable
        Dim BL As New DataAccessLayer.BrokerDL
        dt = BL.GetBrokerChildList(Val(intParentID), Val(intGUID), Val(intBrokerCategoryid)).Tables(0)
        str = JsonConvert.SerializeObject(dt)
        Return str
    End Function


    ''' <summary>
    ''' Moves the employee under the new parent through CutPasteEmployee. The reply is "True"
    ''' whenever that call returns without throwing, because its result is not examined.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function SavePositionCutPaste(ByVal empID As String, ByVal newParentID As String) As String
        Dim BL1 As New DataAccessLayer.EmployeeDL
        BL1.CutPasteEmployee(Val(empID), Val(newParentID))
        Return "True"
    End Function


    ''' <summary>
    ''' CTC is converted with Val, so "45000.50" becomes 45000.5 and non-numeric text becomes 0. The
    ''' saving user and the GUID come from SessionManager, not the client. SaveEmployee's return
    ''' value replaces Employee_id, and any positive id counts as success, so 0 or a negative code
    ''' gives False.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function SaveEmployee(ByVal Employee_id As Integer, ByVal Employee_Name As String, ByVal Employee_Ph As String, ByVal Employee_Address As String, ByVal Designation As String, ByVal Employee_Mobile As String, ByVal CTC As String, ByVal LoginWeb_Id As String, ByVal Tree_Id As String, ByVal Parent_Id As Integer, ByVal Group_Id As Integer, ByVal Status As Integer, ByVal Level_Id As Integer) As Boolean
        Dim BL1 As New DataAccessLayer.EmployeeDL
        Employee_id = BL1.SaveEmployee(Employee_id, Employee_Name, Employee_Ph, Employee_Address, Designation, Employee_Mobile, Val(CTC), LoginWeb_Id, Tree_Id, Parent_Id, SessionManager.username, Group_Id, SessionManager.GUID, Status, Level_Id)
        If Employee_id > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The argument order changes on the way down: Login_Id goes first, then Employee_id and GUID.
    ''' True means the data layer found at least one matching row. A Nothing table is treated like
    ''' an empty one.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function checkDuplicateLoginId(ByVal Employee_id As Integer, ByVal Login_Id As String, ByVal GUID As Integer) As Boolean
        Dim DB As New DataAccessLayer.EmployeeDL
        Dim dt As DataTable

        dt = DB.checkDuplicateLoginId(Login_Id, Employee_id, GUID)
        If Not dt Is Nothing Then
            If dt.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Only the first table's row count is checked. Nothing gives False, but a DataSet without any
    ''' table makes Tables(0) throw.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function CheckBrokerDetails(ByVal Broker_id As Integer, ByVal Name As String, ByVal BrokerCategoryId As Integer, ByVal IdCode As String, ByVal GUID As Integer) As Boolean
        Dim DB As New DataAccessLayer.BrokerDL
        Dim ds As DataSet

        ds = DB.CheckBrokerDetails(Broker_id, Name, BrokerCategoryId, IdCode, GUID)
        If Not ds Is Nothing Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Three usage counts are checked in table order, and the first non-zero one decides the
    ''' message. With first cells 0, 2 and 5, the reply is the second message. Each cell's text is
    ''' compared with the number 0 by late-bound conversion, so "0" and "0.00" both count as zero
    ''' and non-numeric text throws. Every table must have a row, or Rows(0) throws. An empty string
    ''' means all three counts are zero.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function CheckBrokerUsed(ByVal BrokerId As Integer, ByVal GUID As Integer) As String
        Dim ObjDL As New DataAccessLayer.BrokerDL
        Dim ds As DataSet
        Dim sResult As String = ""
        ds = ObjDL.CheckBrokerUsed(BrokerId, GUID)
        If ds.Tables(0).Rows(0).Item(0).ToString <> 0 Then
            sResult = "Record is in use, Can not delete!"
        ElseIf ds.Tables(1).Rows(0).Item(0).ToString <> 0 Then
            sResult = "Record is in use, Can not delete"
        ElseIf ds.Tables(2).Rows(0).Item(0).ToString <> 0 Then
            sResult = "Record is linked with Brokerage Sale"
        End If
        Return sResult
    End Function

    ''' <summary>
    ''' Every field arrives as a String except ST_Applicable and Status, and all are passed to
    ''' BrokerDL.SaveBroker in the same order. The integer it returns is stored back into the String
    ''' BrokerId and then compared with 0 numerically, so "12" gives True and "0" gives False.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function SaveBroker(ByVal BrokerId As String, ByVal ParentId As String, ByVal Name As String, ByVal FatherName As String, ByVal SpouseName As String, ByVal BrokerCategoryId As String, ByVal FileName As String _
                               , ByVal GUID As String, ByVal FilePath As String, ByVal Birthdate As String, ByVal SelfEmployeeId As String, ByVal PanNo As String, ByVal MaritalStatus As String, ByVal Address As String _
                               , ByVal LocationId As String, ByVal PhNo As String, ByVal Email As String, ByVal BrokerDate As String, ByVal SourceofInfoId As String, ByVal Agency As String, ByVal CityId As String, ByVal IdCode As String, ByVal Mobile As String, ByVal SOEnquiryId As String, ByVal LevelId As String, ByVal SMEmployeeId As String, ByVal ST_Applicable As Integer, Status As Integer, ByVal CSTNo As String, ByVal StateId As String, ByVal GSTNNo As String, ByVal RERARegNo As String, ByVal RERARegDate As String, ByVal Gender As String) As Boolean
        Dim DB As New DataAccessLayer.BrokerDL
        BrokerId = DB.SaveBroker(BrokerId, ParentId, Name, FatherName, SpouseName, BrokerCategoryId, FileName, GUID, FilePath, Birthdate, SelfEmployeeId, PanNo, MaritalStatus, Address, LocationId, PhNo, Email, BrokerDate, SourceofInfoId, Agency, CityId, IdCode, Mobile, SOEnquiryId, LevelId, SMEmployeeId, ST_Applicable, Status, CSTNo, StateId, GSTNNo, RERARegNo, RERARegDate, Gender)
        If BrokerId > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The caller receives BrokerDelete's return value as it is, so interpreting a code such as 1
    ''' is left to the client.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function DeleteBroker(ByVal BrokerId As Integer) As Integer

        Dim ObjDL As New DataAccessLayer.BrokerDL
        BrokerId = ObjDL.BrokerDelete(BrokerId)
        If BrokerId = 1 Then
            Return BrokerId
        Else
            Return BrokerId
        End If

    End Function

    ''' <summary>
    ''' DeleteEmployee's result is stored back in the String parameter and returned unchanged,
    ''' whatever code the data layer produced.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function DeleteEmployee(ByVal Employee_id As String) As String
        Dim BL1 As New DataAccessLayer.EmployeeDL
        Employee_id = BL1.DeleteEmployee(Employee_id)

        If Employee_id = "1" Then
            Return Employee_id
        Else
            Return Employee_id
        End If

    End Function

    ''' <summary>
    ''' Parameters travel as a dictionary keyed by their @-prefixed names. MediaTransactionDL
    ''' receives the key text exactly as written here, so renaming a key changes what the data layer
    ''' gets.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function DeleteCampaign(ByVal CampaignId As String) As String
        Dim BL1 As New DataAccessLayer.MediaTransactionDL
        Dim params As New Dictionary(Of String, Object)
        params.Add("@CampaignId", CampaignId)
        CampaignId = BL1.DeleteCampaign(params)
        If CampaignId = "1" Then
            Return CampaignId
        Else
            Return CampaignId
        End If
    End Function
    ''' <summary>
    ''' A media group is identified by both CampaignId and MediaGroupId. Both go in as the original
    ''' strings, not converted to numbers, and DeleteMediaGroup's result is returned unchanged.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function DeleteMediaGroup(ByVal CampaignId As String, ByVal MediaGroupId As String) As String
        Dim BL1 As New DataAccessLayer.MediaTransactionDL
        Dim params As New Dictionary(Of String, Object)
        params.Add("@CampaignId", CampaignId)
        params.Add("@MediaGroupId", MediaGroupId)
        MediaGroupId = BL1.DeleteMediaGroup(params)
        If MediaGroupId = "1" Then
            Return MediaGroupId
        Else
            Return MediaGroupId
        End If
    End Function

    ''' <summary>
    ''' Deleting a media entry needs the full chain CampaignId, MediaGroupId and MediaId, each added
    ''' to the dictionary as a string.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function DeleteMedia(ByVal CampaignId As String, ByVal MediaGroupId As String, ByVal MediaId As String) As String
        Dim BL1 As New DataAccessLayer.MediaTransactionDL
        Dim params As New Dictionary(Of String, Object)
        params.Add("@CampaignId", CampaignId)
        params.Add("@MediaGroupId", MediaGroupId)
        params.Add("@MediaId", MediaId)
        MediaId = BL1.DeleteMedia(params)
        If MediaId = "1" Then
            Return MediaId
        Else
            Return MediaId
        End If
    End Function
    ''' <summary>
    ''' Unlike the other delete methods, the source is identified by SourceId together with its
    ''' MediaGroupId and MediaId, and there is no CampaignId key.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function DeleteSource(ByVal SourceId As String, ByVal MediaGroupId As String, ByVal MediaId As String) As String
        Dim BL1 As New DataAccessLayer.MediaTransactionDL
        Dim params As New Dictionary(Of String, Object)
        params.Add("@SourceId", SourceId)
        params.Add("@MediaGroupId", MediaGroupId)
        params.Add("@MediaId", MediaId)
        SourceId = BL1.DeleteSource(params)
        If SourceId = "1" Then
            Return SourceId
        Else
            Return SourceId
        End If
    End Function


    ''' <summary>
    ''' Builds one UnitModel per row of GetUnitInformation. The sale status text comes from
    ''' GetSaleStatus, which runs its own query for every row, so a building with 200 units costs
    ''' 201 database calls. BldgId is a String here and is converted implicitly to the Integer that
    ''' GetSaleStatus takes, so a non-numeric value throws.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetUnitInformation(ByVal ProjectId As String, ByVal BldgId As String) As UnitModel()
        Dim ObBLL As New DataAccessLayer.ProjectDL
        Dim dt As DataTable
        Dim arrUnit As New List(Of UnitModel)
        Dim objUnit As UnitModel
        Try
            dt = ObBLL.GetUnitInformation(ProjectId, BldgId)
            objUnit = New UnitModel
            For Each dr As DataRow In dt.Rows
                objUnit = New UnitModel
                ' Only Floor is guarded against DBNull. The other columns are assigned straight
                ' into String properties, so a DBNull in any of them throws InvalidCastException
                ' and ends the whole call.
                If Not IsDBNull(dr("Floor")) Then
                    objUnit.Floor = dr("Floor")
                Else
                    objUnit.Floor = ""
                End If
                objUnit.Floor_Id = dr("Floor_Id")
                objUnit.FloorCount = dr("FloorCount")
                ' Val(dr("Iunitno")) turns the unit number into a number for the status lookup,
                ' while the Iunitno property below keeps the column value as text.
                objUnit.Sale_Status_Desc = GetSaleStatus(BldgId, Val(dr("Iunitno")))

                ' The "0.00" format fixes two decimals, so 12.5 becomes "12.50" and 1234.567
                ' becomes "1234.57".
                objUnit.Area = Format(dr("Area1"), "0.00")
                objUnit.Unitno = dr("Unitno")
                objUnit.Iunitno = dr("Iunitno")
                objUnit.Projno = dr("Projno")
                objUnit.UnitCat_No = dr("UnitCat_No")
                objUnit.UnitCat_Name = dr("UnitCat_Name")
                arrUnit.Add(objUnit)
            Next
        Catch ex As Exception
            Throw ex
        End Try

        Return arrUnit.ToArray()
    End Function

    ''' <summary>
    ''' Looks up call information by agentNumber alone; intEnquiryID is not used. Returns "Incoming
    ''' call from " plus the Name of the first row, or "NO CALL" when the table is Nothing or empty.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetMCube(intEnquiryID As String, agentNumber As String) As String
        Dim BL As New DataAccessLayer.KnowlarityDL
        Dim dt As New DataTable()
        Dim m_Text As String = String.Empty

        dt = BL.GetMCubeCallInfo(agentNumber)
        If dt IsNot Nothing Then
            If dt.Rows.Count > 0 Then
                m_Text = "Incoming call from " & dt.Rows(0)("Name").ToString()
            Else
                m_Text = "NO CALL"
            End If
        Else
            m_Text = "NO CALL"
        End If

        Return m_Text
    End Function

    ''' <summary>
    ''' Builds the JSON reply by string concatenation instead of a serializer. If the first row's
    ''' Call_Id equals Current_Call_Id after trimming, the reply carries "Same  CALL" (two spaces),
    ''' which tells the client the call has not changed. Otherwise the reply returns that row's
    ''' Customer_No and Call_Id, and the client can send that Call_Id back as Current_Call_Id on its
    ''' next call.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetCallDetails(Physical_No As String, Current_Call_Id As String) As String
        Dim objKnow As New DataAccessLayer.KnowlarityDL
        Dim dt As New DataTable()
        Dim mText As String
        Dim m_Text As String = String.Empty
        dt = objKnow.GetCallDetails(Physical_No, Current_Call_Id)
        If dt IsNot Nothing Then
            If dt.Rows.Count > 0 Then
                If dt.Rows(0)("Call_Id").ToString().Trim() = Current_Call_Id.Trim() Then
                    m_Text = "Same  CALL"
                    ' The IsSucess key is spelled as written and its value is a quoted string:
                    ' "False" here, lowercase "true" in the success case. Clients must compare
                    ' text, not a boolean.
                    mText = "{""IsSucess"":""" & "False" & """,""ClientMessage"":""" & m_Text & """}"
                Else
                    m_Text = "Success"
                    mText = "{""IsSucess"":""" & "true" & """ ,""Customer_No"":""" & dt.Rows(0)("Customer_No").ToString().Trim() & """ ,""Call_Id"":""" & dt.Rows(0)("Call_Id").ToString().Trim() & """}"
                End If
            Else
                m_Text = "NO CALL"
                mText = "{""IsSucess"":""" & "False" & """,""ClientMessage"":""" & m_Text & """}"
            End If
        Else
            m_Text = "NO CALL"
            mText = "{""IsSucess"":""" & "False" & """,""ClientMessage"":""" & m_Text & """}"
        End If
        Return mText
    End Function

    ''' <summary>
    ''' Same row-to-UnitModel mapping as GetUnitInformation, but the status text is read from the
    ''' row's Remark column, so no extra query is made per unit. The same DBNull rules apply to
    ''' every column except Floor.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetUnitInformationAvailability(ByVal ProjectId As String, ByVal BldgId As String) As UnitModel()
        Dim ObBLL As New DataAccessLayer.ProjectDL
        Dim dt As DataTable
        Dim arrUnit As New List(Of UnitModel)
        Dim objUnit As UnitModel
        Try
            dt = ObBLL.GetUnitInformationAvailability(ProjectId, BldgId)
            objUnit = New UnitModel
            For Each dr As DataRow In dt.Rows
                objUnit = New UnitModel
                If Not IsDBNull(dr("Floor")) Then
                    objUnit.Floor = dr("Floor")
                Else
                    objUnit.Floor = ""
                End If
                objUnit.Floor_Id = dr("Floor_Id")
                objUnit.FloorCount = dr("FloorCount")
                objUnit.Sale_Status_Desc = dr("Remark")
                objUnit.Area = Format(dr("Area1"), "0.00")
                objUnit.Unitno = dr("Unitno")
                objUnit.Iunitno = dr("Iunitno")
                objUnit.Projno = dr("Projno")
                objUnit.UnitCat_No = dr("UnitCat_No")
                objUnit.UnitCat_Name = dr("UnitCat_Name")
                arrUnit.Add(objUnit)
            Next
        Catch ex As Exception
            Throw ex
        End Try

        Return arrUnit.ToArray()
    End Function

    ''' <summary>
    ''' Each row becomes a CompayModel holding only Bldg and Id (from Bldg_Id). The other properties
    ''' stay at their defaults and are still serialized.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetTowerList(ByVal ProjectId As String) As CompayModel()
        Dim ObBLL As New DataAccessLayer.ProjectDL
        Dim dt As DataTable
        Dim arrTowerList As New List(Of CompayModel)
        dt = ObBLL.GetTowerList(ProjectId)
        Dim objTower As New CompayModel
        For Each dr As DataRow In dt.Rows
            objTower = New CompayModel
            objTower.Bldg = dr("Bldg")
            objTower.Id = dr("Bldg_Id")
            arrTowerList.Add(objTower)
        Next
        Return arrTowerList.ToArray()
    End Function

    ''' <summary>
    ''' Unit categories for a project. Type carries UnitCat_Name and Id carries UnitCat_No.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetTypeList(ByVal ProjectId As String) As CompayModel()
        Dim ObBLL As New DataAccessLayer.ProjectDL
        Dim dt As DataTable
        Dim arrTypeList As New List(Of CompayModel)
        Dim objInfo As New CompayModel
        dt = ObBLL.GetTypeListByProject(ProjectId)

        For Each dr As DataRow In dt.Rows
            objInfo = New CompayModel
            objInfo.Type = dr("UnitCat_Name")
            objInfo.Id = dr("UnitCat_No")
            arrTypeList.Add(objInfo)
        Next
        Return arrTypeList.ToArray()
    End Function

    ''' <summary>
    ''' Rows whose Floor_Id is DBNull are skipped. For the rows kept, a DBNull in the "FLOOR" column
    ''' still throws. The name is read as "FLOOR" while the guard tests "Floor_Id"; DataRow name
    ''' lookup falls back to case-insensitive matching, so a column named Floor satisfies "FLOOR".
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetFloorList(ByVal ProjectId As String) As CompayModel()
        Dim ObBLL As New DataAccessLayer.ProjectDL
        Dim dt As DataTable
        Dim arrFloorList As New List(Of CompayModel)
        Dim objInfo As New CompayModel
        dt = ObBLL.GetFloorListByProject(ProjectId)
        For Each dr As DataRow In dt.Rows
            objInfo = New CompayModel
            If Not IsDBNull(dr("Floor_Id")) Then
                objInfo.Floor = dr("FLOOR")
                objInfo.Id = dr("Floor_Id")
                arrFloorList.Add(objInfo)
            End If
        Next
        Return arrFloorList.ToArray()
    End Function


    ''' <summary>
    ''' On success the result is JSON text, but on any exception it is the exception's Message
    ''' instead, so callers must check whether the text parses before using it. It is declared As
    ''' Object, but the value is always a String.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetPreferredUnits(ByVal intUnitNo As Integer) As Object
        Dim str As String = String.Empty
        Try
            Dim objMaster As New DataAccessLayer.ProjectDL
            Dim DT As DataTable
            DT = objMaster.GetPreferredUnits(intUnitNo)

            str = JsonConvert.SerializeObject(DT)
        Catch ex As Exception
            str = ex.Message
        End Try
        Return (str)
    End Function
    ''' <summary>
    ''' Role-scoped project list. GetProjectListRolewise uses the session UserId and
    ''' SessionManager.GUID, and ProjectEntities turns its result into Project entities. Id holds
    ''' the plain project number, without the "Proj_" prefix that GetAllData puts on its project
    ''' nodes, so Id values from the two lists differ.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetProjectList() As CompayModel()
        Dim objMaster As New DataAccessLayer.ProjectDL
        Dim arrProject As New List(Of CompayModel)
        Dim obList As List(Of EntityFramework.Project) = objMaster.ProjectEntities(objMaster.GetProjectListRolewise(HttpContext.Current.Session("UserId"), SessionManager.GUID))
        Dim ob As CompayModel
        For Each dr As EntityFramework.Project In obList
            ob = New CompayModel
            ob.UniqId = dr.ProjectNumber
            ob.Id = dr.ProjectNumber.ToString
            ob.Name = dr.ProjectName
            ob.ParentId = "0"
            ob.Type = "Project"
            ob.ImageIcon = "Images/Project.png"
            ob.Title = ""
            arrProject.Add(ob)
        Next
        Return arrProject.ToArray()
    End Function
    ''' <summary>
    ''' Buildings of a project for the session GUID. As in GetPreferredUnits, errors come back as
    ''' the exception message instead of JSON.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetBuildingByProjectID(ByVal projno As Integer) As Object
        Dim str As String = String.Empty
        Try
            Dim objMaster As New DataAccessLayer.ProjectDL
            Dim DT As DataTable
            DT = objMaster.GetBuildingByProject(projno, SessionManager.GUID)
            str = JsonConvert.SerializeObject(DT)
        Catch ex As Exception
            str = ex.Message
        End Try
        Return (str)
    End Function
    ''' <summary>
    ''' Handles call-event payloads in two shapes. Text that contains "type" and "event_type" is
    ''' treated as a live event and routed by call_direction and event_type; any other text is
    ''' treated as a call record and routed by Call_Type. Both paths look up the enquiry by the
    ''' normalized caller number, write values into Session, save the payload through
    ''' SaveKnowlarity_Temp or SaveKnowlarity_Temp_CDR, and return a one-element KnrowModel array. A
    ''' payload that matches no case returns an empty array.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetKnowlarityData(ByVal intEnquiryID As String, ByVal JSONData As String) As KnrowModel()
        Dim objList = New List(Of KnrowModel)
        Try
            Dim objDL As New DataAccessLayer.EnquiryDL
            Dim dt As New DataTable()
            Dim iModeId As Integer
            Dim objBL As New DataAccessLayer.CustomerFollowupDL
            Dim objFollowup As New EntityFramework.Followup()
            Dim intResultID As Integer = 0
            Dim mFlag As Boolean

            ' Followup template used only in the call-record branch. Both dates start at now, the
            ' remarks are empty, the grade and stage fields start at 1, and both employee fields
            ' come from Session("EmployeeId"). Eid is filled in once the enquiry is known.
            objFollowup.Fdate = Date.Now
            objFollowup.NextFdate = Date.Now
            objFollowup.Remark1 = ""
            objFollowup.Remark2 = ""
            objFollowup.Remark3 = ""
            objFollowup.Followup_id = 0

            objFollowup.ProspectGrade_Id = 1
            objFollowup.EnquiryStage_Id = 1
            objFollowup.StageChangeRemark = ""
            objFollowup.StageChangeDate = Date.Now
            objFollowup.Employee_Id = HttpContext.Current.Session("EmployeeId")
            objFollowup.NextEmployee_Id = HttpContext.Current.Session("EmployeeId")
            objFollowup.Status = 1

            ' Wrapping the single JSON object in brackets makes it a one-element array, which
            ' Json.NET turns into a DataTable with one row and a column per key. For example,
            ' {"a":1,"b":"x"} becomes a table with columns a and b and one row. Every later read
            ' uses Rows(0).
            Dim json As String = "[" + JSONData + "]"
            mFlag = True
            ' Deserialization runs before the intEnquiryID check, so malformed JSONData throws
            ' even when no further processing would follow.
            dt = JsonConvert.DeserializeObject(Of DataTable)(json)

            Dim bllTable As DataTable
            ' In Visual Basic, comparing a String with Nothing treats Nothing as "". Both a
            ' missing and an empty intEnquiryID therefore skip all processing, and the method
            ' returns an empty array.
            If intEnquiryID <> Nothing Then

                ' Substring(0, Length) is the whole text, so this is a plain case-sensitive search
                ' of the raw JSON, values included. Because "event_type" contains "type", the test
                ' holds exactly when "event_type" appears anywhere. A call record without that
                ' text goes to the Else branch.
                If JSONData.Substring(0, JSONData.Length).Contains("type") And JSONData.Substring(0, JSONData.Length).Contains("event_type") Then

                    Dim objKnow = New KnrowModel

                    ' Inbound ORIGINATE only identifies the caller. The enquiry id and customer
                    ' name are returned, but nothing is saved and no Session value is set.
                    If dt.Rows(0)("call_direction") = "Inbound" And dt.Rows(0)("event_type") = "ORIGINATE" Then
                        Dim cNo As String = dt.Rows(0)("customer_number")

                        Dim chkNo As Char
                        ' The fourth character decides the local form. The first three characters
                        ' are always removed, and when that character sorts below "5", a "0" is
                        ' put in front. For example, "abc4123" becomes "04123" while "abc9876"
                        ' becomes "9876". A number shorter than four characters makes the index
                        ' throw.
                        chkNo = cNo(3)
                        Dim Bllnumber As String
                        If chkNo < "5" Then
                            Dim Num1 As String = cNo.Remove(0, 3)
                            Bllnumber = Num1.Insert(0, "0")
                        Else
                            Bllnumber = cNo.Remove(0, 3)
                        End If
                        bllTable = objDL.GetEnquiryContactNoWise(Bllnumber, SessionManager.GUID)

                        If bllTable.Rows.Count <> 0 Then
                            objKnow.endId = bllTable.Rows(0)("Enquiry_id")
                            objKnow.CustomerName = bllTable.Rows(0)("Name")
                        Else
                            objKnow.endId = 0
                        End If
                        objKnow.CallType = "ORIGINATE"
                        objKnow.IsSuccess = "False"
                        objKnow.EventType = "Inbound"
                        objList.Add(objKnow)
                    End If

                    ' Inbound BRIDGE stores the normalized number in Session together with a
                    ' one-letter kind: "L" when a "0" was added, "M" otherwise. It also stores the
                    ' full knowlarity_number and, when a virtual-number row is found, the source
                    ' and project linked to it.
                    If dt.Rows(0)("call_direction") = "Inbound" And dt.Rows(0)("event_type") = "BRIDGE" Then
                        Dim cNo As String = dt.Rows(0)("customer_number")

                        Dim chkNo As Char
                        chkNo = cNo(3)
                        Dim Bllnumber As String
                        If chkNo < "5" Then
                            Dim Num1 As String = cNo.Remove(0, 3)
                            Bllnumber = Num1.Insert(0, "0")
                            HttpContext.Current.Session("CustomerNumber_Incoming") = Bllnumber
                            HttpContext.Current.Session("Type_Number_Incoming") = "L"
                        Else
                            Bllnumber = cNo.Remove(0, 3)
                            HttpContext.Current.Session("CustomerNumber_Incoming") = Bllnumber
                            HttpContext.Current.Session("Type_Number_Incoming") = "M"
                        End If
                        Dim dtVartualDetails As New DataTable()
                        Dim blVartualVL As New DataAccessLayer.VirtualNumberDL
                        ' The virtual-number lookup strips the first three characters of
                        ' knowlarity_number, while Session("CallVartualNo") keeps the full value.
                        ' The source keys are written only when the lookup returns a row;
                        ' otherwise whatever Session held before stays.
                        dtVartualDetails = blVartualVL.GetVirtualNumberDetails(dt.Rows(0)("knowlarity_number").ToString.Remove(0, 3), SessionManager.GUID)
                        HttpContext.Current.Session("CallVartualNo") = dt.Rows(0)("knowlarity_number").ToString
                        If dtVartualDetails.Rows.Count > 0 Then
                            HttpContext.Current.Session("SourcVirtualNo") = dtVartualDetails.Rows(0)("SourceID").ToString
                            HttpContext.Current.Session("SourcProjectNo") = dtVartualDetails.Rows(0)("Source_ProjectId").ToString
                        End If
                        bllTable = objDL.GetEnquiryContactNoWise(Bllnumber, SessionManager.GUID)


                        If bllTable.Rows.Count <> 0 Then
                            objKnow.EventType = "Inbound"
                            objKnow.CallType = "BRIDGE"
                            objKnow.IsSuccess = "False"
                            objKnow.endId = bllTable.Rows(0)("Enquiry_id")
                            objList.Add(objKnow)
                            ' Saved against the matched enquiry id; when no enquiry matches, the
                            ' Else branch saves the payload with 0 instead.
                            intResultID = objDL.SaveKnowlarity_Temp(dt, Val(bllTable.Rows(0)("Enquiry_id")), 0, SessionManager.GUID)
                        Else
                            objKnow.EventType = "Inbound"
                            objKnow.CallType = "BRIDGE"
                            objKnow.IsSuccess = "False"
                            objKnow.endId = 0
                            objList.Add(objKnow)
                            ' For an unknown caller with a blank agent_number, the row gets the
                            ' session's PhysicalNo with the fixed "+91" text in front before
                            ' saving, so the stored row has a non-empty agent number.
                            If dt.Rows.Count > 0 Then
                                If dt.Rows(0)("agent_number").ToString() = "" Then
                                    dt.Rows(0)("agent_number") = "+91" & HttpContext.Current.Session("PhysicalNo")
                                End If
                            End If
                            intResultID = objDL.SaveKnowlarity_Temp(dt, 0, 0, SessionManager.GUID)
                        End If
                    End If

                    ' Inbound HANGUP repeats the BRIDGE normalization and the two Session writes
                    ' but skips the virtual-number lookup. It then saves the payload against the
                    ' matched enquiry, or 0.
                    If dt.Rows(0)("call_direction") = "Inbound" And dt.Rows(0)("event_type") = "HANGUP" Then
                        Dim cNo As String = dt.Rows(0)("customer_number")

                        Dim chkNo As Char
                        chkNo = cNo(3)
                        Dim strNo As String
                        If chkNo < "5" Then
                            Dim Num1 As String = cNo.Remove(0, 3)
                            strNo = Num1.Insert(0, "0")
                            HttpContext.Current.Session("CustomerNumber_Incoming") = strNo
                            HttpContext.Current.Session("Type_Number_Incoming") = "L"
                        Else
                            strNo = cNo.Remove(0, 3)
                            HttpContext.Current.Session("CustomerNumber_Incoming") = strNo
                            HttpContext.Current.Session("Type_Number_Incoming") = "M"
                        End If

                        Dim dtHangup As DataTable = objDL.GetEnquiryContactNoWise(strNo, SessionManager.GUID)
                        If dtHangup.Rows.Count <> 0 Then
                            objKnow.CallType = "HANGUP"
                            objKnow.IsSuccess = "False"
                            objKnow.EventType = "Inbound"
                            objKnow.endId = dtHangup.Rows(0)("Enquiry_id")

                            objList.Add(objKnow)
                            intResultID = objDL.SaveKnowlarity_Temp(dt, Val(dtHangup.Rows(0)("Enquiry_id")), 0, SessionManager.GUID)
                        Else
                            objKnow.EventType = "Inbound"
                            objKnow.CallType = "HANGUP"
                            objKnow.IsSuccess = "False"
                            objKnow.endId = 0
                            objList.Add(objKnow)
                            intResultID = objDL.SaveKnowlarity_Temp(dt, 0, 0, SessionManager.GUID)
                        End If
                    End If

                    ' Outbound events use the intEnquiryID sent by the client instead of looking
                    ' up the number. AGENT_CALL, AGENT_ANSWER, CUSTOMER_CALL and CUSTOMER_ANSWER
                    ' share this block, and HANGUP and BRIDGE below do the same work in their own
                    ' blocks. Each If is separate, but every direction and event pair differs, so
                    ' at most one of them adds objKnow.
                    If dt.Rows(0)("call_direction") = "Outbound" AndAlso (dt.Rows(0)("event_type") = "AGENT_CALL" Or dt.Rows(0)("event_type") = "AGENT_ANSWER" Or dt.Rows(0)("event_type") = "CUSTOMER_CALL" Or dt.Rows(0)("event_type") = "CUSTOMER_ANSWER") Then
                        objKnow.EventType = "Outbound"
                        objKnow.IsSuccess = "False"
                        objKnow.CallType = dt.Rows(0)("event_type").ToString
                        objKnow.endId = intEnquiryID
                        objList.Add(objKnow)
                        intResultID = objDL.SaveKnowlarity_Temp(dt, intEnquiryID, 0, SessionManager.GUID)
                    End If
                    If dt.Rows(0)("call_direction") = "Outbound" And dt.Rows(0)("event_type") = "HANGUP" Then
                        objKnow.EventType = "Outbound"
                        objKnow.IsSuccess = "False"
                        objKnow.CallType = dt.Rows(0)("event_type").ToString
                        objKnow.endId = intEnquiryID
                        objList.Add(objKnow)
                        intResultID = objDL.SaveKnowlarity_Temp(dt, intEnquiryID, 0, SessionManager.GUID)
                    End If

                    If dt.Rows(0)("call_direction") = "Outbound" And dt.Rows(0)("event_type") = "BRIDGE" Then
                        objKnow.EventType = "Outbound"
                        objKnow.IsSuccess = "False"
                        objKnow.CallType = dt.Rows(0)("event_type").ToString
                        objKnow.endId = intEnquiryID
                        objList.Add(objKnow)
                        intResultID = objDL.SaveKnowlarity_Temp(dt, intEnquiryID, 0, SessionManager.GUID)
                    End If
                Else

                    ' Call-record branch. CalenderUID will hold the uuid of a stored temp record,
                    ' and ifollowUpId the id of any followup created here. Both keep their
                    ' defaults, "" and 0, unless set below.
                    Dim CalenderUID As String = ""
                    Dim ifollowUpId As Integer = 0
                    If (dt.Rows(0)("Call_Type") = "Incoming") Then

                        Dim Customer_Name As String = ""
                        Dim obj = New KnrowModel
                        Dim dt1 = New DataTable

                        Dim obj1 As New DataAccessLayer.VirtualNumberDL
                        ' dispnumber, with its first three characters removed, is looked up as a
                        ' virtual number. The source ids go to Session only when a row is found.
                        dt1 = obj1.GetVirtualNumberDetails(dt.Rows(0)("dispnumber").ToString.Remove(0, 3), SessionManager.GUID)
                        If dt1.Rows.Count > 0 Then
                            HttpContext.Current.Session("SourcVirtualNo") = dt1.Rows(0)("SourceID").ToString
                            HttpContext.Current.Session("SourcProjectNo") = dt1.Rows(0)("Source_ProjectId").ToString
                        End If

                        Dim strNo As String = dt.Rows(0)("caller_id")
                        Dim chkNo As Char
                        chkNo = strNo(3)
                        Dim Bllnumber As String
                        HttpContext.Current.Session("CallVartualNo") = dt.Rows(0)("dispnumber").ToString
                        If chkNo < "5" Then
                            Dim Num1 As String = strNo.Remove(0, 3)
                            Bllnumber = Num1.Insert(0, "0")
                        Else
                            Bllnumber = strNo.Remove(0, 3)
                        End If

                        bllTable = objDL.GetEnquiryContactNoWise(Bllnumber, SessionManager.GUID)


                        If bllTable.Rows.Count <> 0 Then
                            obj.EventType = "Incoming"
                            obj.IsSuccess = "True"
                            obj.endId = bllTable.Rows(0)("Enquiry_id")
                            objFollowup.Eid = Val(bllTable.Rows(0)("Enquiry_id"))
                            ' If the first stored temp row for the enquiry carries the same uuid
                            ' as this record, the followup insert below is skipped and ifollowUpId
                            ' stays 0. With no stored row, CalenderUID stays "", and any record
                            ' with a uuid gets a followup.
                            Dim dttemp As DataTable = objDL.GetKnowlarityTempCDR(Val(bllTable.Rows(0)("Enquiry_id")), 0, SessionManager.GUID)


                            If dttemp.Rows.Count <> 0 Then
                                CalenderUID = dttemp.Rows(0)("uuid").ToString()

                            End If


                            If dt.Rows(0)("uuid") <> CalenderUID Then

                                ' The followup mode is the first row whose FollowUp_Mode contains
                                ' "Phone". When no row does, iModeId keeps 0 and Insert receives
                                ' 0.
                                Dim dtModeName As DataTable = objDL.GetFollowupMode(SessionManager.GUID)
                                Dim dv As New DataView()
                                dv = dtModeName.DefaultView
                                dv.RowFilter = "FollowUp_Mode LIKE '%Phone%'"

                                If dv.ToTable().Rows.Count > 0 Then
                                    iModeId = dv.ToTable().Rows(0)("Followup_Mode_Id")
                                End If

                                Dim strFollowup As String = objBL.Insert(objFollowup, iModeId)

                                Dim mArr As String()

                                ' Insert replies "true#<id>" on success, so "true#57" gives
                                ' ifollowUpId 57. Any other first part, a missing "#" or a
                                ' non-numeric id leaves ifollowUpId at 0, because TryParse does
                                ' not throw.
                                mArr = strFollowup.Split("#")
                                Dim mResult As String = mArr(0)
                                If mResult = "true" AndAlso mArr.Length > 1 Then
                                    Integer.TryParse(mArr(1), ifollowUpId)
                                End If
                            End If
                            ' Session("CallPlace") is set for every matched incoming caller,
                            ' whether or not a followup was inserted.
                            HttpContext.Current.Session("CallPlace") = "CallPlace"
                            ' An enquiry whose Booked value is "C" is reopened through
                            ' Enquiry_Open before the record is saved. Other values leave it
                            ' unchanged.
                            If bllTable.Rows(0)("Booked") = "C" Then
                                Dim objBLE As New DataAccessLayer.EnquiryDL
                                objBLE.Enquiry_Open(Val(bllTable.Rows(0)("Enquiry_id")))

                            End If
                            obj.resource_url = dt.Rows(0)("resource_url").ToString
                            ' Customer_Name is always "" in this branch. The record is saved with
                            ' the enquiry id and the followup id, which is 0 when no followup was
                            ' inserted.
                            intResultID = objDL.SaveKnowlarity_Temp_CDR(dt, Val(bllTable.Rows(0)("Enquiry_id")), ifollowUpId, SessionManager.GUID, Customer_Name)

                            objList.Add(obj)
                        Else


                            ' Unknown incoming caller: the record is saved with enquiry id 0 and
                            ' no followup. The client gets endId 0 plus the resource_url from the
                            ' payload.
                            obj.resource_url = dt.Rows(0)("resource_url").ToString
                            obj.EventType = "Incoming"
                            obj.IsSuccess = "True"
                            obj.endId = 0
                            objList.Add(obj)

                            intResultID = objDL.SaveKnowlarity_Temp_CDR(dt, 0, 0, SessionManager.GUID, Customer_Name)
                        End If


                    ElseIf (dt.Rows(0)("Call_Type") = "Outgoing") Then
                        ' Outgoing record. The caller's number is still normalized and looked up,
                        ' but the enquiry used for the reply, the followup and the save is the
                        ' intEnquiryID sent by the client.
                        Dim Customer_Name As String = ""
                        Dim obj = New KnrowModel
                        Dim dt1 = New DataTable
                        Dim obj1 As New DataAccessLayer.VirtualNumberDL
                        dt1 = obj1.GetVirtualNumberDetails(dt.Rows(0)("dispnumber").ToString.Remove(0, 3), SessionManager.GUID)
                        If dt1.Rows.Count > 0 Then
                            HttpContext.Current.Session("SourcVirtualNo") = dt1.Rows(0)("SourceID").ToString
                            HttpContext.Current.Session("SourcProjectNo") = dt1.Rows(0)("Source_ProjectId").ToString
                        End If
                        Dim strNo As String = dt.Rows(0)("caller_id")
                        Dim chkNo As Char
                        chkNo = strNo(3)
                        Dim Bllnumber As String
                        If chkNo < "5" Then
                            Dim Num1 As String = strNo.Remove(0, 3)
                            Bllnumber = Num1.Insert(0, "0")
                        Else
                            Bllnumber = strNo.Remove(0, 3)
                        End If
                        bllTable = objDL.GetEnquiryContactNoWise(Bllnumber, SessionManager.GUID)

                        If bllTable.Rows.Count <> 0 Then
                            HttpContext.Current.Session("CallPlace") = "CallPlace"
                            obj.EventType = "Outgoing"
                            obj.IsSuccess = "True"
                            obj.endId = intEnquiryID
                            objList.Add(obj)
                            objFollowup.Eid = Val(intEnquiryID)
                            ' CalenderUID is never filled in this branch, so the test compares
                            ' only with "", and a followup is inserted whenever the record has a
                            ' non-empty uuid.
                            If dt.Rows(0)("uuid") <> CalenderUID Then

                                Dim dtModeName As DataTable = objDL.GetFollowupMode(SessionManager.GUID)
                                Dim dv As New DataView()
                                dv = dtModeName.DefaultView
                                dv.RowFilter = "FollowUp_Mode LIKE '%Phone%'"


                                If dv.ToTable().Rows.Count > 0 Then
                                    iModeId = dv.ToTable().Rows(0)("Followup_Mode_Id")
                                End If


                                Dim strFollowup As String = objBL.Insert(objFollowup, iModeId)

                                Dim mArr As String()

                                mArr = strFollowup.Split("#")
                                Dim mResult As String = mArr(0)

                                If mResult = "true" AndAlso mArr.Length > 1 Then
                                    Integer.TryParse(mArr(1), ifollowUpId)
                                End If
                            End If

                            ' Convert.ToInt32 throws for a non-numeric intEnquiryID, so in this
                            ' branch the client must send a numeric id.
                            intResultID = objDL.SaveKnowlarity_Temp_CDR(dt, Convert.ToInt32(intEnquiryID), ifollowUpId, SessionManager.GUID, Customer_Name)
                        Else


                            ' When the number matches no enquiry, the reply still echoes
                            ' intEnquiryID, but the record is saved with 0 and no followup.
                            obj.EventType = "Outgoing"
                            obj.IsSuccess = "True"
                            obj.endId = intEnquiryID
                            objList.Add(obj)
                            intResultID = objDL.SaveKnowlarity_Temp_CDR(dt, 0, 0, SessionManager.GUID, Customer_Name)
                        End If
                    End If
                End If
            End If
            Return (objList.ToArray())
        Catch ex As Exception
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Maps a sale-status code to a tree icon path. The String argument is compared with Integer
    ''' Case values by late-bound numeric conversion, so "7" selects Case 7 and
    ''' "Images\SoldHouseAggDoneLock.png". Codes 8 and 11 share "Images\50_Sold.png", 3 and 6 share
    ''' "Images\60_Agreement.png", and any unlisted code falls to Case Else and "Images\HOUSE.bmp".
    ''' Only ImageURL is returned.
    ''' </summary>
    Private Shared Function GetUnitImage(ByVal UnitSaleStatus As String) As String
        Dim UnitSaleStatusDesc As String = ""
        Dim ImageURL As String = ""
        Select Case UnitSaleStatus
            Case 2
                UnitSaleStatusDesc = "TempBooked"
                ImageURL = "Images\10_Unsold.png"
            Case 5
                UnitSaleStatusDesc = "TempTillDateBooked"
                ImageURL = "Images\90_Preferred.png"
            Case 3
                UnitSaleStatusDesc = "AgrrNotDoneSaleNotLock"
                ImageURL = "Images\60_Agreement.png"
            Case 8
                UnitSaleStatusDesc = "AgrrNotDoneSaleLock"
                ImageURL = "Images\50_Sold.png"
            Case 7
                UnitSaleStatusDesc = "AgrrDoneSaleLock"
                ImageURL = "Images\SoldHouseAggDoneLock.png"
            Case 6
                UnitSaleStatusDesc = "AgrrDoneSaleNotLock"
                ImageURL = "Images\60_Agreement.png"
            Case 10
                UnitSaleStatusDesc = "Booking"
                ImageURL = "Images\40_Booking.png"
            Case 11
                UnitSaleStatusDesc = "BookingPSNotAttached"
                ImageURL = "Images\50_Sold.png"
            Case 12
                UnitSaleStatusDesc = "Freeze"
                ImageURL = "Images\80_Completed.png"
            Case 13
                UnitSaleStatusDesc = "Hold"
                ImageURL = "Images\House_OnHold.png"
            Case Else
                UnitSaleStatusDesc = "TempBooked"
                ImageURL = "Images\HOUSE.bmp"
        End Select
        Return (ImageURL)
    End Function
    ''' <summary>
    ''' Looks up one unit's sale status with GetUnitBuilding and returns a description, or "" when
    ''' no row is found. Codes 3, 8, 7 and 6 all become "Agreement". Select Case stops at the first
    ''' matching Case, so 11 yields "Normal", and the later "Case 10, 11" gives "Booking" only for
    ''' 10.
    ''' </summary>
    Private Shared Function GetSaleStatus(ByVal BuildNo As Integer, ByVal Iunitno As Integer) As String
        Dim objDl As New DataAccessLayer.SaleUnitDefinationDL
        Dim dt As DataTable
        Dim UnitSaleStatusDesc As String = ""
        Dim ImageURL As String = ""
        Dim UnitSaleStatus As String = ""
        dt = objDl.GetUnitBuilding(BuildNo, Iunitno)
        If dt.Rows.Count > 0 Then
            If Not IsDBNull(dt.Rows(0)("saleStatus")) Then
                UnitSaleStatus = dt.Rows(0)("saleStatus").ToString().Trim()
            End If
            Select Case UnitSaleStatus
                Case 2

                    UnitSaleStatusDesc = "Unsold"
                    ImageURL = "Images\10_Unsold.png"
                Case 5

                    UnitSaleStatusDesc = "Preferred"
                    ImageURL = "Images\90_Preferred.png"
                Case 3, 8, 7, 6


                    UnitSaleStatusDesc = "Agreement"
                    ImageURL = "Images\60_Agreement.png"
                Case 11
                    UnitSaleStatusDesc = "Normal"
                    ImageURL = "Images\40_Booking.png"
                Case 10, 11


                    UnitSaleStatusDesc = "Booking"
                    ImageURL = "Images\40_Booking.png"
                Case 12

                    UnitSaleStatusDesc = "Blacklist"
                    ImageURL = "Images\80_Completed.png"
                Case 13

                    UnitSaleStatusDesc = "Hold"
                    ImageURL = "Images\House_OnHold.png"
                Case Else
                    UnitSaleStatusDesc = "Unsold"
                    ImageURL = "Images\HOUSE.bmp"
            End Select
        End If


        Return UnitSaleStatusDesc
    End Function

    ''' <summary>
    ''' Serves one level of the project tree per call. NodeType "0" returns the projects, "Project"
    ''' the buildings of intProject, "Building" the wings and units of intBuildig, and "Wings" the
    ''' units of intWing; any other value returns an empty array. Node Ids carry Proj_, Bldg_, Wing_
    ''' or Unit_ prefixes, so ids from different levels cannot collide, and ParentId uses the same
    ''' prefixes while UniqId keeps the raw number. Each node's Type matches a Case label, except
    ''' "Units", which has no case.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetAllData(ByVal intProject As Integer, ByVal intBuildig As Integer, ByVal intWing As Integer, ByVal intUnit As Integer, ByVal NodeType As String, ByVal strProject As String, ByVal strBuilding As String, ByVal strWing As String) As CompayModel()
        Dim objMaster As New DataAccessLayer.ProjectDL
        Dim arrTreeNode As New List(Of CompayModel)
        Dim lProjectId As Integer = 0
        Dim lBuildingId As Integer = 0
        Dim lWingId As Integer = 0
        Dim lUnitId As Integer = 0
        Dim intParentId As Integer

        lProjectId = intProject
        lBuildingId = intBuildig
        lWingId = intWing
        lUnitId = intUnit
        Select Case NodeType
            Case "0"
                ' Unlike GetProjectList, the root level uses ProjectListEntity, and no user or
                ' GUID argument is passed here.
                Dim obList = objMaster.ProjectListEntity
                For Each project As EntityFramework.Project In obList
                    Dim ob As New CompayModel
                    ob.UniqId = project.ProjectNumber
                    ob.Id = "Proj_" & project.ProjectNumber.ToString
                    ob.Name = project.ProjectName
                    ob.ParentId = "0"
                    ob.Type = "Project"
                    ob.ImageIcon = "Images/Project.png"
                    ob.Title = ""
                    arrTreeNode.Add(ob)
                Next
            Case "Project"
                ' Each child level waits one second before querying, so expanding any node other
                ' than the root takes at least that long.
                Threading.Thread.Sleep(1000)
                Dim obList = New DataAccessLayer.BuildingDL().GetBuildingList(lProjectId, SessionManager.GUID)
                For Each building As EntityFramework.Building In obList
                    Dim ob As New CompayModel
                    ob.UniqId = building.BldgId
                    ob.Id = "Bldg_" & building.BldgId.ToString
                    ob.Name = building.Bldg
                    ob.ParentId = "Proj_" & lProjectId.ToString
                    ob.Type = "Building"
                    ob.ImageIcon = "Images\Building.png"
                    ob.Title = ""
                    arrTreeNode.Add(ob)
                Next
            Case "Building"
                Threading.Thread.Sleep(1000)
                Dim objMaster1 As New DataAccessLayer.WingDL
                Dim objList1 = objMaster1.GetWingList(lBuildingId)
                For Each wing As EntityFramework.Wing1 In objList1
                    Dim objTree As New CompayModel
                    objTree.UniqId = wing.Wingno
                    intParentId = wing.Wingno
                    objTree.Id = "Wing_" & wing.Wingno.ToString
                    objTree.Name = wing.Wing
                    objTree.ParentId = "Bldg_" & lBuildingId.ToString
                    objTree.Type = "Wings"
                    objTree.ImageIcon = "Images/Wing.png"
                    objTree.Title = ""
                    arrTreeNode.Add(objTree)
                Next

                ' The building's own units from GetBuildingUnitList are added alongside its wings,
                ' with ParentId "Bldg_<id>", so a building node returns both kinds of child in one
                ' array.
                Dim objList = New DataAccessLayer.SaleUnitDefinationDL().GetBuildingUnitList(lBuildingId)
                For Each unit As EntityFramework.Unit In objList
                    Dim objTree As New CompayModel
                    objTree.UniqId = unit.UnitID
                    objTree.Id = "Unit_" & unit.UnitID.ToString
                    ' IIf evaluates both branches, and CustomerName.Trim() runs before either, so
                    ' a Nothing CustomerName throws. With UnitNoOrName "A-101" and CustomerName "
                    ' Q ", the name becomes "A-101-Q"; an all-blank name leaves just "A-101".
                    objTree.Name = IIf(unit.CustomerName.Trim() = "", unit.UnitNoOrName, (unit.UnitNoOrName & "-" & unit.CustomerName.Trim))
                    objTree.ParentId = "Bldg_" & lBuildingId.ToString
                    objTree.Type = "Units"
                    objTree.Title = "Area : " & unit.Area1
                    objTree.ImageIcon = GetUnitImage(unit.UnitSaleStatus)
                    arrTreeNode.Add(objTree)
                Next
            Case "Wings"
                Threading.Thread.Sleep(1000)
                Dim objMaster1 As New DataAccessLayer.WingDL
                ' GetUnitList takes both the wing and the project id, so a "Wings" request must
                ' also send intProject.
                Dim objList1 = objMaster1.GetUnitList(lWingId, lProjectId)
                For Each unit As EntityFramework.Unit In objList1
                    Dim objTree As New CompayModel
                    objTree.UniqId = unit.UnitID
                    objTree.Id = "Unit_" & unit.UnitID.ToString
                    objTree.Name = IIf(unit.CustomerName.Trim() = "", unit.UnitNoOrName, (unit.UnitNoOrName & "-" & unit.CustomerName.Trim))
                    objTree.ParentId = "Wing_" & lWingId.ToString
                    objTree.Type = "Units"
                    objTree.Title = "Area : " & unit.Area1
                    objTree.ImageIcon = GetUnitImage(unit.UnitSaleStatus)
                    arrTreeNode.Add(objTree)
                Next
        End Select
        Return arrTreeNode.ToArray()
    End Function
    ''' <summary>
    ''' Builds a single ClickToCall for the session employee. IsAvail is set from the Click_To_Call
    ''' flag being 1. The employee's first physical number, or "" when there is none, is then
    ''' checked for a valid date range. Only when that check returns rows is the virtual number
    ''' looked up; otherwise VirtualNumber stays Nothing rather than "".
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function CheckClickToCallStatus() As ClickToCall()
        Dim arrList As New List(Of ClickToCall)
        Dim obj = New ClickToCall()
        Dim objDl As New DataAccessLayer.EnquiryDL
        Dim dt As DataTable
        Dim dtPhysicalNumber As DataTable
        Dim dtVaildDate As DataTable
        Dim dtVirtualNumber As DataTable
        Dim isAvail As Integer
        Dim empId As String
        dt = objDl.CheckClickToCall(SessionManager.GUID)
        ' CheckClickToCall must return at least one row. An empty table makes Rows(0) throw, and a
        ' DBNull flag makes Convert.ToInt32 throw.
        isAvail = Convert.ToInt32(dt.Rows(0)("Click_To_Call"))

        If isAvail = 1 Then
            obj.IsAvail = "True"
        Else
            obj.IsAvail = "False"
        End If

        empId = Session("EmployeeId")
        dtPhysicalNumber = objDl.GetPhysicalNumberByEmployeeId(empId, SessionManager.GUID)
        If dtPhysicalNumber.Rows.Count <> 0 Then
            obj.PhysicalNumber = dtPhysicalNumber.Rows(0)("PhysicalNo").ToString()
        Else
            obj.PhysicalNumber = ""
        End If
        Dim phy As String = obj.PhysicalNumber

        ' The date-range check runs even when PhysicalNumber is "", and passes the empty string to
        ' the data layer.
        dtVaildDate = objDl.CheckVaildDatePhysicalNumberByEmpId(empId, phy, SessionManager.GUID)
        If dtVaildDate.Rows.Count > 0 Then
            obj.IsVaildDataRange = True
        End If
        If obj.IsVaildDataRange = True Then
            dtVirtualNumber = objDl.GetVirtualNumberByPhysical(phy, SessionManager.GUID)
            If dtVirtualNumber.Rows.Count <> 0 Then
                obj.VirtualNumber = dtVirtualNumber.Rows(0)("VirtualNo").ToString()
            Else
                obj.VirtualNumber = ""
            End If
        End If
        arrList.Add(obj)
        Return arrList.ToArray()

    End Function
    ''' <summary>
    ''' EmpId and ProjectId stay Strings, and the full DataSet is serialized with one JSON property
    ''' per table.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetFloorStatus(ByVal GUID As Integer, ByVal ProjectId As String, ByVal EmpId As String) As String
        Dim ds As DataSet
        Dim strData As String
        Dim obj As New DataAccessLayer.ControlPanelDL
        ds = obj.GetFloorStatus(GUID, ProjectId, EmpId)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''' <summary>
    ''' Same DataSet-to-JSON shape as GetFloorStatus, scoped by GUID and ProjectId only.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetCallLogs(ByVal GUID As Integer, ByVal ProjectId As String) As String
        Dim ds As DataSet
        Dim strData As String
        Dim obj As New DataAccessLayer.ControlPanelDL
        ds = obj.GetCallLogs(GUID, ProjectId)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''' <summary>
    ''' PortalId and ProjectId are forwarded as Strings with no checks here.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetPortalEnquiries(ByVal GUID As Integer, ByVal ProjectId As String, ByVal PortalId As String) As String
        Dim ds As DataSet
        Dim strData As String
        Dim obj As New DataAccessLayer.ControlPanelDL
        ds = obj.GetPortalEnquiries(GUID, ProjectId, PortalId)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''' <summary>
    ''' Same control-panel pattern, scoped by GUID, ProjectId and EmpId.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetHandedOverEmp(ByVal GUID As Integer, ByVal ProjectId As String, ByVal EmpId As String) As String
        Dim ds As DataSet
        Dim strData As String
        Dim obj As New DataAccessLayer.ControlPanelDL
        ds = obj.GetHandedOverEmp(GUID, ProjectId, EmpId)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''' <summary>
    ''' Adds Column_id to the arguments of GetFloorStatus and passes it unchanged to
    ''' GetFloorStatusDrilldown.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetFloorStatusDrilldown(ByVal GUID As Integer, ByVal ProjectId As String, ByVal Employee_id As String, ByVal Column_id As Integer) As String
        Dim ds As DataSet
        Dim strData As String
        Dim obj As New DataAccessLayer.ControlPanelDL
        ds = obj.GetFloorStatusDrilldown(GUID, ProjectId, Employee_id, Column_id)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''' <summary>
    ''' Drill-down keyed by VirtualNo and Column_id, both forwarded unchanged with the GUID and
    ''' ProjectId.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetCallLogDrilldown(ByVal GUID As Integer, ByVal ProjectId As String, ByVal VirtualNo As String, ByVal Column_id As Integer) As String
        Dim ds As DataSet
        Dim strData As String
        Dim obj As New DataAccessLayer.ControlPanelDL
        ds = obj.GetCallLogDrilldown(GUID, ProjectId, VirtualNo, Column_id)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''' <summary>
    ''' Drill-down keyed by PortalId and Column_id, with the same serialization as the other
    ''' drill-downs.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetPortalDrillDown(ByVal GUID As Integer, ByVal ProjectId As String, ByVal PortalId As String, ByVal Column_id As Integer) As String
        Dim ds As DataSet
        Dim strData As String
        Dim obj As New DataAccessLayer.ControlPanelDL
        ds = obj.GetPortalDrillDown(GUID, ProjectId, PortalId, Column_id)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''' <summary>
    ''' Takes the from and to employee ids as Integers, unlike GetHandedOverEmp, which takes a
    ''' String EmpId.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetHandoverDrillDown(ByVal GUID As Integer, ByVal ProjectId As String, ByVal From_Employee_Id As Integer, ByVal To_Employee_Id As Integer) As String
        Dim ds As DataSet
        Dim strData As String
        Dim obj As New DataAccessLayer.ControlPanelDL
        ds = obj.GetHandoverDrillDown(GUID, ProjectId, From_Employee_Id, To_Employee_Id)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''' <summary>
    ''' Rows for the assignment dropdown come back as a JSON array; an empty table gives "[]".
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetAssignEmpDropdown(ByVal GUID As Integer) As String
        Dim dt As DataTable
        Dim strData As String
        Dim obj As New DataAccessLayer.ControlPanelDL
        dt = obj.GetAssignEmpDropdown(GUID)
        strData = JsonConvert.SerializeObject(dt)
        Return strData
    End Function
    ''' <summary>
    ''' The list of virtual numbers for the GUID, as a JSON array of rows.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetVirtualNumberList(ByVal GUID As Integer) As String
        Dim dt As DataTable
        Dim strData As String
        Dim obj As New DataAccessLayer.VirtualNumberDL
        dt = obj.GetVirtualNumberList(GUID)
        strData = JsonConvert.SerializeObject(dt)
        Return strData
    End Function
    ''' <summary>
    ''' Returns the rows ISExitsKNumber found rather than a Boolean, so an empty array "[]" means no
    ''' match for that Number, Type and Guid.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetDuplicateVirtualNo(ByVal Number As String, ByVal Type As String, ByVal Guid As Integer) As String
        Dim dt As DataTable
        Dim strData As String
        Dim obj As New DataAccessLayer.VirtualNumberDL
        dt = obj.ISExitsKNumber(Number, Type, Guid)
        strData = JsonConvert.SerializeObject(dt)
        Return strData
    End Function
    ''' <summary>
    ''' Any positive id from the data layer becomes 1 and anything else becomes 0, so the caller
    ''' learns whether the save succeeded but not the saved id.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function SaveVirtualNumberHeader(ByVal Id As Integer, ByVal VirtualNumber As String, ByVal Acquired_Date As String, ByVal Surrender_Date As String, ByVal isActive As String, ByVal GUID As Integer) As Integer
        Dim obj As New DataAccessLayer.VirtualNumberDL
        Id = obj.SaveVirtualNumberHeader(Id, VirtualNumber, Acquired_Date, Surrender_Date, isActive, GUID)
        If Id > 0 Then
            Return 1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Source details for one virtual number, as a JSON array of rows.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetSourceInfoVirtualNoDetails(ByVal VirtualNumber As String, ByVal GUID As Integer) As String
        Dim dt As DataTable
        Dim strData As String
        Dim obj As New DataAccessLayer.VirtualNumberDL
        dt = obj.GetSourceInfo_VirtualNumberDetails(VirtualNumber, GUID)
        strData = JsonConvert.SerializeObject(dt)
        Return strData
    End Function
    ''' <summary>
    ''' Returns the whole DataSet for the virtual number, with each table under its own name in the
    ''' JSON object.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetVirtualNumberDetailsInformation(ByVal VirtualNumber As String, ByVal GUID As Integer) As String
        Dim ds As DataSet
        Dim strData As String
        Dim obj As New DataAccessLayer.VirtualNumberDL
        ds = obj.GetVirtualNumberDetailsInformation(VirtualNumber, GUID)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function

    ''' <summary>
    ''' PageIndex and PageSize are forwarded unchanged; paging is done inside EventDL, and the
    ''' returned DataSet is serialized whole.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetCampaignList(ByVal GUID As Integer, ByVal ProjectId As Integer, ByVal Type As Integer, ByVal Parent_Id As Integer, ByVal PageIndex As Integer, ByVal PageSize As Integer) As String
        Dim ds As DataSet
        Dim strData As String
        Dim obj As New DataAccessLayer.EventDL
        ds = obj.GetCampaignList(GUID, ProjectId, Type, Parent_Id, PageIndex, PageSize)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function
    ''' <summary>
    ''' True when at least one row matches the campaign name for the GUID; a Nothing table is
    ''' treated like no match.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function checkDuplicateCampaign(ByVal CampaignName As String, ByVal GUID As Integer) As Boolean
        Dim DB As New DataAccessLayer.EventDL
        Dim dt As DataTable

        dt = DB.checkDuplicateCampaign(CampaignName, GUID)
        If Not dt Is Nothing Then
            If dt.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' All fifteen values go to EventDL.SaveCampaign in the order declared, and a positive returned
    ''' id means success.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function SaveCampaign(ByVal CampaignId As Integer, ByVal CampaignName As String, ByVal StartDate As String, ByVal EndDate As String, ByVal Budget As Integer, ByVal Remark As String, ByVal EmployeeId As Integer, ByVal Status As Integer, ByVal GUID As Integer, ByVal ProjectId As Integer, ByVal Type As Integer, ByVal ParentId As Integer, ByVal TreeId As String, ByVal MediaGroupId As Integer, ByVal MediaId As Integer) As Boolean
        Dim obj As New DataAccessLayer.EventDL
        CampaignId = obj.SaveCampaign(CampaignId, CampaignName, StartDate, EndDate, Budget, Remark, EmployeeId, Status, GUID, ProjectId, Type, ParentId, TreeId, MediaGroupId, MediaId)
        If CampaignId > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Fills ParamList in the fixed order that SaveMediaTranEntry expects. Date1, Day and
    ''' Publication_Id are not used: the third slot is today's date and the fourth and fifth slots
    ''' are 0.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function SaveSource(ByVal SourceId As Integer, ByVal Source As String, ByVal Date1 As String, ByVal Day As Integer, ByVal Publication_Id As Integer, ByVal Position_Id As Integer, ByVal Page_No As Integer, ByVal Colour As String, ByVal Is_Active As String, ByVal MediaGroupId As Integer, ByVal MediaId As Integer, ByVal Event_Id As Integer, ByVal DateFrom As String, ByVal DateTo As String, ByVal Location As String, ByVal ExpectedCost As Integer, ByVal Remark As String, ByVal GUID As Integer) As Boolean
        Dim obj As New DataAccessLayer.MediaTransactionDL
        ParamList.Add(SourceId)
        ParamList.Add(Source)
        ParamList.Add(DateTime.Now.ToString("yyyy-MM-dd"))
        ParamList.Add(0)
        ParamList.Add(0)
        ParamList.Add(Position_Id)
        ParamList.Add(Page_No)
        ParamList.Add(Colour)
        ParamList.Add(Is_Active)
        ParamList.Add(MediaGroupId)
        ParamList.Add(MediaId)
        ParamList.Add(Event_Id)
        ' An empty DateFrom or DateTo becomes today's date. Otherwise Convert.ToDateTime parses
        ' the value with the server's current culture and it is re-emitted as yyyy-MM-dd; an
        ' unparsable value throws FormatException.
        If DateFrom = "" Then
            ParamList.Add(DateTime.Now.ToString("yyyy-MM-dd"))
        Else
            ParamList.Add(Convert.ToDateTime(DateFrom).ToString("yyyy-MM-dd"))
        End If

        If DateTo = "" Then
            ParamList.Add(DateTime.Now.ToString("yyyy-MM-dd"))
        Else
            ParamList.Add(Convert.ToDateTime(DateTo).ToString("yyyy-MM-dd"))
        End If

        ParamList.Add(Location)
        ParamList.Add(ExpectedCost)
        ParamList.Add(Remark)
        ParamList.Add(GUID)
        ' SaveMediaTranEntry returns the saved source id, and any positive value gives True.
        SourceId = obj.SaveMediaTranEntry(ParamList)
        If SourceId > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Media groups for the GUID, as a JSON array of rows.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetMediaGroup(ByVal GUID As String) As String
        Dim dt As DataTable
        Dim str As String
        Dim obj As New DataAccessLayer.MediaTransactionDL
        dt = obj.GetMediaGroup(GUID)
        str = JsonConvert.SerializeObject(dt)
        Return str
    End Function
    ''' <summary>
    ''' MediaGroupId narrows the media list returned for the GUID.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetMedia(ByVal GUID As String, ByVal MediaGroupId As Integer) As String
        Dim dt As DataTable
        Dim str As String
        Dim obj As New DataAccessLayer.MediaTransactionDL
        dt = obj.GetMedia(GUID, MediaGroupId)
        str = JsonConvert.SerializeObject(dt)
        Return str
    End Function
    ''' <summary>
    ''' Virtual numbers linked to a physical number, as a JSON array; an empty array means no link
    ''' was found.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetVirtualNumberByPhysical(ByVal PhysicalNo As String, ByVal GUID As String) As String
        Dim dt As DataTable
        Dim str As String
        Dim objEnquiryDL As New DataAccessLayer.EnquiryDL
        dt = objEnquiryDL.GetVirtualNumberByPhysical(PhysicalNo, GUID)
        str = JsonConvert.SerializeObject(dt)
        Return str
    End Function
    ''' <summary>
    ''' Returns the whole master-details DataSet from GetMediaTransaction_MasterDetails, with every
    ''' table serialized under its own name.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetPosition(ByVal GUID As String) As String
        Dim ds As DataSet
        Dim str As String
        Dim obj As New DataAccessLayer.MediaTransactionDL
        ds = obj.GetMediaTransaction_MasterDetails(GUID)
        str = JsonConvert.SerializeObject(ds)
        Return str
    End Function
    ''' <summary>
    ''' Values of one allocation rule, as a DataSet object keyed by table name.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetAllocationRuleValues(ByVal Rule_No As Integer, ByVal GUID As Integer) As String
        Dim str As String
        Dim objDL As New DataAccessLayer.EnquiryDL
        Dim ds As DataSet
        ds = objDL.GetAllocationRuleValues(Rule_No, GUID)
        str = JsonConvert.SerializeObject(ds)
        Return str
    End Function
    ''' <summary>
    ''' The rule list for the GUID, serialized as a whole DataSet.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetRuleList(ByVal GUID As Integer) As String
        Dim str As String
        Dim objDL As New DataAccessLayer.EnquiryDL
        Dim ds As DataSet
        ds = objDL.GetRuleList(GUID)
        str = JsonConvert.SerializeObject(ds)
        Return str
    End Function
    ''' <summary>
    ''' SaveNewRule's integer is returned to the caller as it is.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function SaveNewRule(ByVal Rule_Id As Integer, ByVal RuleDesc As String, ByVal GUID As Integer, ByVal Status As Integer, ByVal UserName As String) As Integer
        Dim objBL As New DataAccessLayer.EmployeeDL
        Dim intResult As Integer
        intResult = objBL.SaveNewRule(Rule_Id, RuleDesc, GUID, Status, UserName)
        Return intResult
    End Function

    ''' <summary>
    ''' Values and Employees are forwarded as single strings in whatever format SaveRuleDetails
    ''' accepts. A positive result gives True.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function SaveRuleDetails(ByVal Rule_Id As Integer, ByVal Seq_Id As Integer, ByVal Item As Integer, ByVal Values As String, ByVal Employees As String, ByVal LastAssignEmp_Id As Integer) As Boolean
        Dim objBL As New DataAccessLayer.EmployeeDL
        Dim intResult As Integer
        intResult = objBL.SaveRuleDetails(Rule_Id, Seq_Id, Item, Values, Employees, LastAssignEmp_Id)
        If intResult > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' DeleteRule's integer result is returned unchanged.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function DeleteRule(ByVal Rule_Id As Integer) As Integer
        Dim objBL As New DataAccessLayer.EmployeeDL
        Dim intResult As Integer
        intResult = objBL.DeleteRule(Rule_Id)
        Return intResult
    End Function
    ''' <summary>
    ''' Allocation rule entries for one Rule_Id, serialized as a DataSet.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetEnquiryAllocationRuleList(ByVal Rule_Id As Integer) As String
        Dim ds As DataSet
        Dim str As String
        Dim objDL As New DataAccessLayer.EnquiryDL
        ds = objDL.GetEnquiryAllocationRuleList(Rule_Id)
        str = JsonConvert.SerializeObject(ds)
        Return str
    End Function
    ''' <summary>
    ''' Source list for SessionManager.GUID. Unlike GetSOI, it takes no GUID argument from the
    ''' client.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetSourceOfInformation() As Object
        Dim objMaster As New DataAccessLayer.EnquiryDL
        Dim str As String
        Dim DT As New DataTable
        DT = objMaster.GetSourceofInfoList(SessionManager.GUID)
        str = JsonConvert.SerializeObject(DT)
        Return (str)
    End Function

    ''' <summary>
    ''' FromDate and ToDate are Date parameters, so the service framework converts them from the
    ''' request before the method runs. The GUID is taken from SessionManager.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetCRMEnquiryBrowse(ByVal Project As String, ByVal Source As String, ByVal EnquiryName As String, ByVal Mobile As String, ByVal Email As String, ByVal Method As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal EmployeeId As Integer, ByVal PageIndex As Integer, ByVal PageSize As Integer) As String
        Dim ds As DataSet
        Dim strData As String
        Dim obj As New DataAccessLayer.EventDL
        ds = obj.GetCRMEnquiryBrowse(Project, Source, EnquiryName, Mobile, Email, Method, FromDate, ToDate, EmployeeId, PageIndex, PageSize, SessionManager.GUID)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function

    ''' <summary>
    ''' intGUID goes through Val, and only the first table of the media tree is returned.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetMediaTree(ByVal intGUID As String) As String
        Dim str As String
        Dim dt As DataTable
        Dim BL As New DataAccessLayer.MediaTransactionDL
        dt = BL.GetMediaTree(Val(intGUID)).Tables(0)
        str = JsonConvert.SerializeObject(dt)
        Return str
    End Function
    ''' <summary>
    ''' Only Description is used, with a fixed 0 and the session GUID; MediaGroupId and the GUID
    ''' argument are not passed. The count from ADV_MEDIA_Count is returned as the raw number.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function checkDuplicateMediaId(ByVal Description As String, ByVal MediaGroupId As Integer, ByVal GUID As Integer) As Integer
        Dim DB As New DataAccessLayer.MediaTransactionDL
        Dim intresult As Integer
        intresult = DB.ADV_MEDIA_Count(Description, 0, SessionManager.GUID)
        Return intresult
    End Function

    ''' <summary>
    ''' Master lists for campaign analysis, one JSON property per table of the DataSet.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function CampaignAnalysis_GetMasters(ByVal GUID As Integer) As String
        Dim ObBll As New DataAccessLayer.EventDL
        Dim ds As DataSet
        Dim str As String
        ds = ObBll.CampaignAnalysis_GetMasters(GUID)
        str = JsonConvert.SerializeObject(ds)
        Return str
    End Function
    ''' <summary>
    ''' All filter values except GUID are Strings and are forwarded unchanged, so blank filters
    ''' reach CampaignAnalysis_GetDetails as empty strings.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetCampaignAnalysis_Data(ByVal GUID As Integer, ByVal Event_Id As String, ByVal Media_Group_Id As String, ByVal Media_Id As String, ByVal Source_Id As String, ByVal User_Name As String, ByVal Project_Id As String, ByVal From_Date As String, ByVal To_Date As String) As String
        Dim ObBll As New DataAccessLayer.EventDL
        Dim ds As DataSet
        Dim str As String
        ds = ObBll.CampaignAnalysis_GetDetails(GUID, Event_Id, Media_Group_Id, Media_Id, Source_Id, User_Name, Project_Id, From_Date, To_Date)
        str = JsonConvert.SerializeObject(ds)
        Return str
    End Function
    ''' <summary>
    ''' Source master filtered by event, media group and media, all forwarded as Strings.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function CampaignAnalysis_GetSourceMaster(ByVal GUID As Integer, ByVal Event_Id As String, ByVal Media_Group_Id As String, ByVal Media_Id As String) As String
        Dim ObBll As New DataAccessLayer.EventDL
        Dim ds As DataSet
        Dim str As String
        ds = ObBll.CampaignAnalysis_GetSourceMaster(GUID, Event_Id, Media_Group_Id, Media_Id)
        str = JsonConvert.SerializeObject(ds)
        Return str
    End Function

    ''' <summary>
    ''' Wraps the result in an envelope, {"IsSucess":"True","Result":{...}}. Result is the indented
    ''' DataSet JSON itself, not a quoted string, so one parse of the envelope yields the tables. On
    ''' an exception the envelope carries "False" and the exception message.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetCRMBrowseData(ByVal GUID As Integer, ByVal Login_User As String, ByVal Ref_Types As String, ByVal Search_Name As String, ByVal Search_Mobile As String, ByVal Search_Email As String, ByVal Browse_As As String, ByVal From_Date As String, ByVal To_Date As String, ByVal Employee_Id As Integer, ByVal DND_YNA As String, ByVal PageIndex As Integer, ByVal PageSize As Integer) As String
        Try
            Dim objBLL As New DataAccessLayer.EventDL
            Dim ds As DataSet
            Dim str As String
            ds = objBLL.GetCRMBrowseData(GUID, Login_User, Ref_Types, Search_Name, Search_Mobile, Search_Email, Browse_As, From_Date, To_Date, Employee_Id, DND_YNA, PageIndex, PageSize)
            str = "{""IsSucess"":""" & "True" & """,""Result"":" & JsonConvert.SerializeObject(ds, Newtonsoft.Json.Formatting.Indented) & "}"
            Return str

        Catch ex As Exception
            Return "{""IsSucess"":""" & "False" & """,""ClientMessage"":""" & ex.Message & """}"
        End Try
    End Function
    ''' <summary>
    ''' A positive returned id gives IsSucess "True", with the id as a quoted string in Data. Zero
    ''' or a negative value gives "False" with a fixed message, and an exception gives "False" with
    ''' the exception message.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function SaveFollowup(ByVal followup_id As Integer, ByVal followup_date As String, ByVal employee_id As Integer, ByVal followup_mode_id As Integer, ByVal remark As String, ByVal guid As Integer, ByVal ref_type As Integer, ByVal ref_id As Integer, ByVal reminder_flag As Integer, ByVal reminder_date As String, ByVal reminder_remark As String, ByVal reminder_employee_id As Integer) As String

        Try
            Dim objBLL As New DataAccessLayer.EventDL
            Dim ref_id1 As Integer
            ref_id1 = objBLL.savefollowup(followup_id, followup_date, employee_id, followup_mode_id, remark, guid, ref_type, ref_id, reminder_flag, reminder_date, reminder_remark, reminder_employee_id)
            If (ref_id1 > 0) Then
                Return "{""IsSucess"":""" & "True" & """,""Data"":""" & ref_id1 & """,""ClientMessage"":""" & "Data Saved Successfully" & """}"
            Else
                Return "{""IsSucess"":""" & "False" & """,""ClientMessage"":""" & "Issue while save data" & """}"
            End If

        Catch ex As Exception
            Return "{""IsSucess"":""" & "False" & """,""ClientMessage"":""" & ex.Message & """}"
        End Try
    End Function
    ''' <summary>
    ''' Same envelope as GetCRMBrowseData: Result holds the DataSet JSON directly, and failures
    ''' carry the exception message.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function CRMBrowse_GetMasters(ByVal GUID As Integer, ByVal UserId As String) As String
        Try
            Dim objBLL As New DataAccessLayer.EventDL
            Dim ds As DataSet
            Dim str As String
            ds = objBLL.CRMBrowse_GetMasters(GUID, UserId)
            str = "{""IsSucess"":""" & "True" & """,""Result"":" & JsonConvert.SerializeObject(ds, Newtonsoft.Json.Formatting.Indented) & "}"
            Return str
        Catch ex As Exception
            Return "{""IsSucess"":""" & "False" & """,""ClientMessage"":""" & ex.Message & """}"
        End Try
    End Function

    ''' <summary>
    ''' Same envelope again, for the followup reminders of one reference; Ref_ID and Ref_Type are
    ''' passed through with Status and UserName.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function CRM_GetFollowupRemainders(ByVal Ref_ID As Integer, ByVal Ref_Type As Integer, ByVal GUID As Integer, ByVal Status As Integer, ByVal UserName As String) As String
        Try
            Dim objDB As New DataAccessLayer.EventDL
            Dim ds As DataSet
            Dim str As String
            ds = objDB.CRM_GetFollowupRemainders(Ref_ID, Ref_Type, GUID, Status, UserName)
            str = "{""IsSucess"":""" & "True" & """,""Result"":" & JsonConvert.SerializeObject(ds, Newtonsoft.Json.Formatting.Indented) & "}"
            Return str
        Catch ex As Exception
            Return "{""IsSucess"":""" & "False" & """,""ClientMessage"":""" & ex.Message & """}"
        End Try
    End Function
    ''' <summary>
    ''' IsSucess is "True" whenever the call returns, whatever the value of iResult. Result is
    ''' written unquoted, so the client receives a JSON number. Only an exception produces "False".
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function CRM_SaveFollowupRemainder(ByVal FollowUp_Id As Integer, ByVal Followup_Date As String, ByVal Employee_Id As Integer, ByVal Followup_Mode_Id As Integer, ByVal Remark As String, ByVal GUID As Integer, ByVal Ref_Type As Integer, ByVal Ref_Id As Integer, ByVal Reminder_Flag As Integer, ByVal Reminder_Date As String, ByVal Reminder_Remark As String, ByVal Reminder_Employee_Id As Integer) As String
        Try
            Dim objDB As New DataAccessLayer.EventDL
            Dim iResult As Integer
            iResult = objDB.SaveFollowupRemainder(FollowUp_Id, Followup_Date, Employee_Id, Followup_Mode_Id, Remark, GUID, Ref_Type, Ref_Id, Reminder_Flag, Reminder_Date, Reminder_Remark, Reminder_Employee_Id)

            Return "{""IsSucess"":""" & "True" & """,""Result"":" & iResult.ToString & ",""ClientMessage"":""" & "Success" & """}"

        Catch ex As Exception
            Return "{""IsSucess"":""" & "False" & """,""ClientMessage"":""" & ex.Message & """}"
        End Try
    End Function

    ''' <summary>
    ''' Categories for SessionManager.GUID; no argument comes from the client.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Function GetCategories() As String
        Dim ds As DataSet
        Dim strData As String
        Dim obj As New DataAccessLayer.EnquiryDL
        ds = obj.GetCategories(SessionManager.GUID)
        strData = JsonConvert.SerializeObject(ds)
        Return strData
    End Function

    ''' <summary>
    ''' Menu entry shape. Parent_Id is a String while Menu_Id is an Integer.
    ''' </summary>
    Public Class MenuItemlist
        Private _Menu_Id As Integer
        Public Property Menu_Id() As Integer
            Get
                Return _Menu_Id
            End Get
            Set(value As Integer)
                _Menu_Id = value
            End Set
        End Property
        Private _Menu_Caption As String
        Public Property Menu_Caption() As String
            Get
                Return _Menu_Caption
            End Get
            Set(value As String)
                _Menu_Caption = value
            End Set
        End Property
        Private _Navigation_URL As String
        Public Property Navigation_URL() As String
            Get
                Return _Navigation_URL
            End Get
            Set(value As String)
                _Navigation_URL = value
            End Set
        End Property
        Private _Parent_Id As String
        Public Property Parent_Id() As String
            Get
                Return _Parent_Id
            End Get
            Set(value As String)
                _Parent_Id = value
            End Set
        End Property
        Private _ImageUrl As String
        Public Property ImageUrl() As String
            Get
                Return _ImageUrl
            End Get
            Set(value As String)
                _ImageUrl = value
            End Set
        End Property
        Private _ToolTip As String
        Public Property ToolTip() As String
            Get
                Return _ToolTip
            End Get
            Set(value As String)
                _ToolTip = value
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Reply model for the unit-grid methods. Every property is a String, so numeric columns are
    ''' converted to text on assignment, and Area keeps its two-decimal formatting in the JSON.
    ''' </summary>
    Public Class UnitModel
        Private m_Unitno As String
        Public Property Unitno() As String
            Get
                Return m_Unitno
            End Get
            Set(ByVal value As String)
                m_Unitno = value
            End Set
        End Property

        Private m_Projno As String
        Public Property Projno() As String
            Get
                Return m_Projno
            End Get
            Set(ByVal value As String)
                m_Projno = value
            End Set
        End Property

        Private m_UnitCat_No As String
        Public Property UnitCat_No() As String
            Get
                Return m_UnitCat_No
            End Get
            Set(ByVal value As String)
                m_UnitCat_No = value
            End Set
        End Property

        Private m_UnitCat_Name As String
        Public Property UnitCat_Name() As String
            Get
                Return m_UnitCat_Name
            End Get
            Set(ByVal value As String)
                m_UnitCat_Name = value
            End Set
        End Property
        Private m_Iunitno As String
        Public Property Iunitno() As String
            Get
                Return m_Iunitno
            End Get
            Set(ByVal value As String)
                m_Iunitno = value
            End Set
        End Property
        Private m_SaleStatus As String
        Public Property Sale_Status_Desc() As String
            Get
                Return m_SaleStatus
            End Get
            Set(ByVal value As String)
                m_SaleStatus = value
            End Set
        End Property
        Private m_Floor_Id As String
        Public Property Floor_Id() As String
            Get
                Return m_Floor_Id
            End Get
            Set(ByVal value As String)
                m_Floor_Id = value
            End Set
        End Property
        Private m_Floor As String
        Public Property Floor() As String
            Get
                Return m_Floor
            End Get
            Set(ByVal value As String)
                m_Floor = value
            End Set
        End Property
        Private m_FloorCount As String
        Public Property FloorCount() As String
            Get
                Return m_FloorCount
            End Get
            Set(ByVal value As String)
                m_FloorCount = value
            End Set
        End Property
        Private m_Area As String
        Public Property Area() As String
            Get
                Return m_Area
            End Get
            Set(ByVal value As String)
                m_Area = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Shared reply model for tree nodes and simple lists. Each method fills only the properties it
    ''' needs, and the rest are serialized at their defaults (False or null). In tree nodes, Id is
    ''' the prefixed key and UniqId the raw number.
    ''' </summary>
    Public Class CompayModel
        Private m_Success As Boolean
        Public Property Success() As Boolean
            Get
                Return m_Success
            End Get
            Set(ByVal value As Boolean)
                m_Success = value
            End Set
        End Property

        Private m_Id As String
        Public Property Id() As String
            Get
                Return m_Id
            End Get
            Set(ByVal value As String)
                m_Id = value
            End Set
        End Property

        Private m_Name As String
        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        Private m_Type As String
        Public Property Type() As String
            Get
                Return m_Type
            End Get
            Set(ByVal value As String)
                m_Type = value
            End Set
        End Property

        Private m_ParentId As String
        Public Property ParentId() As String
            Get
                Return m_ParentId
            End Get
            Set(ByVal value As String)
                m_ParentId = value
            End Set
        End Property
        Private m_ImageIcon As String
        Public Property ImageIcon() As String
            Get
                Return m_ImageIcon
            End Get
            Set(ByVal value As String)
                m_ImageIcon = value
            End Set
        End Property
        Private m_UniqId As String
        Public Property UniqId() As String
            Get
                Return m_UniqId
            End Get
            Set(ByVal value As String)
                m_UniqId = value
            End Set
        End Property
        Private m_HeaderText As String
        Public Property HeaderText() As String
            Get
                Return m_HeaderText
            End Get
            Set(ByVal value As String)
                m_HeaderText = value
            End Set
        End Property
        ''' <summary>
        ''' Title is backed by m_AreaTitle; GetAllData puts the unit's "Area : " text here.
        ''' </summary>
        Private m_AreaTitle As String
        Public Property Title() As String
            Get
                Return m_AreaTitle
            End Get
            Set(ByVal value As String)
                m_AreaTitle = value
            End Set
        End Property

        Private m_BuildingName As String
        Public Property Bldg() As String
            Get
                Return m_BuildingName
            End Get
            Set(ByVal value As String)
                m_BuildingName = value
            End Set
        End Property

        Private m_FloorName As String
        Public Property Floor() As String
            Get
                Return m_FloorName
            End Get
            Set(ByVal value As String)
                m_FloorName = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Reply model for GetKnowlarityData. IsSuccess is Boolean, so the "True" and "False" strings
    ''' assigned there are converted. endId is a String holding the enquiry id or "0".
    ''' </summary>
    Public Class KnrowModel
        Private m_Success As Boolean
        Public Property IsSuccess() As Boolean
            Get
                Return m_Success
            End Get
            Set(ByVal value As Boolean)
                m_Success = value
            End Set
        End Property

        Private m_Id As String
        Public Property endId() As String
            Get
                Return m_Id
            End Get
            Set(ByVal value As String)
                m_Id = value
            End Set
        End Property

        Private m_CallType As String
        Public Property CallType() As String
            Get
                Return m_CallType
            End Get
            Set(ByVal value As String)
                m_CallType = value
            End Set
        End Property
        Private m_Name As String
        Public Property CustomerName() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property
        Private m_EventType As String
        Public Property EventType() As String
            Get
                Return m_EventType
            End Get
            Set(ByVal value As String)
                m_EventType = value
            End Set
        End Property
        Private m_resource_url As String
        Public Property resource_url() As String
            Get
                Return m_resource_url
            End Get
            Set(ByVal value As String)
                m_resource_url = value
            End Set
        End Property

    End Class

    Public Class CustomerModel
        Private m_ProjectName As String
        Public Property ProjectName() As String
            Get
                Return m_ProjectName
            End Get
            Set(ByVal value As String)
                m_ProjectName = value
            End Set
        End Property

        Private m_BuildingName As String
        Public Property BuildingName() As String
            Get
                Return m_BuildingName
            End Get
            Set(ByVal value As String)
                m_BuildingName = value
            End Set
        End Property

        Private m_UnitName As String
        Public Property UnitName() As String
            Get
                Return m_UnitName
            End Get
            Set(ByVal value As String)
                m_UnitName = value
            End Set
        End Property

        Private m_CustomerName As String
        Public Property CustomerName() As String
            Get
                Return m_CustomerName
            End Get
            Set(ByVal value As String)
                m_CustomerName = value
            End Set
        End Property

        Private m_UnitCat_Name As String
        Public Property UnitCat_Name() As String
            Get
                Return m_UnitCat_Name
            End Get
            Set(ByVal value As String)
                m_UnitCat_Name = value
            End Set
        End Property

        Private m_UnitType_Name As String
        Public Property UnitType_Name() As String
            Get
                Return m_UnitType_Name
            End Get
            Set(ByVal value As String)
                m_UnitType_Name = value
            End Set
        End Property

        Private m_Sale_Staus As String
        Public Property Sale_Staus() As String
            Get
                Return m_Sale_Staus
            End Get
            Set(ByVal value As String)
                m_Sale_Staus = value
            End Set
        End Property

        Private m_Sale_Area As String
        Public Property Sale_Area() As String
            Get
                Return m_Sale_Area
            End Get
            Set(ByVal value As String)
                m_Sale_Area = value
            End Set
        End Property

        Private m_Area2 As String
        Public Property Area2() As String
            Get
                Return m_Area2
            End Get
            Set(ByVal value As String)
                m_Area2 = value
            End Set
        End Property


        Private m_Area3 As String
        Public Property Area3() As String
            Get
                Return m_Area3
            End Get
            Set(ByVal value As String)
                m_Area3 = value
            End Set
        End Property


        Private m_Area4 As String
        Public Property Area4() As String
            Get
                Return m_Area4
            End Get
            Set(ByVal value As String)
                m_Area4 = value
            End Set
        End Property



    End Class
    ''' <summary>
    ''' Each public property goes through a private property to a private field. Only the public
    ''' ones (IsAvail, IsVaildDataRange, PhysicalNumber, VirtualNumber) appear in serialized
    ''' replies. Unset Booleans are False and unset strings are Nothing.
    ''' </summary>
    Public Class ClickToCall

        Private _m_Success As Boolean
        Public Property IsAvail() As Boolean
            Get
                Return m_Success
            End Get
            Set(ByVal value As Boolean)
                m_Success = value
            End Set
        End Property

        Private Property m_Success() As Boolean
            Get
                Return _m_Success
            End Get
            Set(ByVal value As Boolean)
                _m_Success = value
            End Set
        End Property

        Private _l_Success As Boolean
        Public Property IsVaildDataRange() As Boolean
            Get
                Return l_Success
            End Get
            Set(ByVal value As Boolean)
                l_Success = value
            End Set
        End Property

        Private Property l_Success() As Boolean
            Get
                Return _l_Success
            End Get
            Set(ByVal value As Boolean)
                _l_Success = value
            End Set
        End Property
        Private _m_PhysicalNo As String
        Public Property PhysicalNumber() As String
            Get
                Return m_PhysicalNo
            End Get
            Set(ByVal value As String)
                m_PhysicalNo = value
            End Set
        End Property

        Private Property m_PhysicalNo() As String
            Get
                Return _m_PhysicalNo
            End Get
            Set(ByVal value As String)
                _m_PhysicalNo = value
            End Set
        End Property
        Private _m_VirtualNo As String
        Public Property VirtualNumber() As String
            Get
                Return m_VirtualNo
            End Get
            Set(ByVal value As String)
                m_VirtualNo = value
            End Set
        End Property

        Private Property m_VirtualNo() As String
            Get
                Return _m_VirtualNo
            End Get
            Set(ByVal value As String)
                _m_VirtualNo = value
            End Set
        End Property


    End Class
End Class
