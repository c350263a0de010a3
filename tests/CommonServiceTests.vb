Imports System.Net
Imports Newtonsoft.Json.Linq

''' <summary>
''' CommonService's operations as the pages call them: JSON posted to the started program, answered
''' from the SQL Server stand-in's data folder. Operations that read the session run in the probe
''' application, which serves the same class beside a page that signs the session in.
''' </summary>
<Collection("Program")>
Public Class CommonServiceTests
    ''' <summary>
    ''' This is the program fixture shared by the "Program" collection; every test posts through it
    ''' and reads back the procedure calls it recorded.
    ''' </summary>
    Private ReadOnly App As Program
    ''' <summary>
    ''' This fragment is spliced into several argument objects; its GUID 5 and EmployeeId 7 match
    ''' the values SignedIn puts in the session, so assertions on 5L and 7L can come from either
    ''' source.
    ''' </summary>
    Private Const Dates As String = "'FromDate':'2026-01-01','ToDate':'2026-12-31','GUID':5,'EmployeeId':7"

    Public Sub New(ByVal app As Program)
        Me.App = app
    End Sub

    Private Function Post(ByVal operation As String, ByVal args As String, Optional ByVal session As CookieContainer = Nothing) As JToken
        ' With a session, the path gets the "probe/" prefix, so the call goes to the probe
        ' application where the signed-in session lives; without one, it goes to the started
        ' program itself.
        Return App.Post(If(session Is Nothing, "", "probe/") & "CommonService.asmx/" & operation, args, session)
    End Function

    ''' <summary>Posts an operation whose answer is JSON text and parses it.</summary>
    Private Function PostJson(ByVal operation As String, ByVal args As String, Optional ByVal session As CookieContainer = Nothing) As JToken
        ' Some operations answer JSON text inside the reply; ToString on that string token yields
        ' the bare text, which is then parsed into a token.
        Return JToken.Parse(Post(operation, args, session).ToString())
    End Function

    ''' <summary>The items of an answered list, each as its fields' values joined by spaces, joined by ";".</summary>
    Private Shared Function Items(ByVal list As JToken, ByVal ParamArray fields As String()) As String
        ' For a list [{Id:2, Bldg:"Tower A"}] with fields "Id" and "Bldg", this gives "2 Tower A",
        ' and two items would be joined as "a;b"; every named field must exist on each item, or
        ' item(f) is Nothing and ToString throws.
        Return String.Join(";", list.Select(Function(item) String.Join(" ", fields.Select(Function(f) item(f).ToString()))))
    End Function

    ''' <summary>A session signed in by a page of the probe application.</summary>
    Private Function SignedIn() As CookieContainer
        Dim session As New CookieContainer()
        ' The SignIn page copies each session.* query value into the session, and the cookie
        ' container keeps its cookie; later asserts see this username as @Created_By and
        ' @User_Name, u1 as @UserId, PC1 as @Host_Name and L-1 as @LicenseKey.
        App.Probe("SignIn&session.username=ravi&session.RoleId=R1&session.RoleName=Sales&session.UserId=u1&session.GUID=5&session.EmployeeId=7&session.LicenseKey=L-1&session.CompName=PC1", session)
        Return session
    End Function

    ''' <summary>
    ''' For each {operation, arguments, procedure}: answers the procedure with one row naming it and
    ''' checks that the operation's JSON (a table, a data set's first table, or a "Result") carries it.
    ''' </summary>
    Private Sub AnswersEach(ByVal calls As String()(), Optional ByVal session As CookieContainer = Nothing)
        For Each c In calls
            ' One result set with one row whose Label is the procedure's own name lets the check
            ' below tell which procedure fed the operation's answer.
            App.Answer(c(2), "[[{'Label':'" & c(2) & "'}]]")
            Dim answer = PostJson(c(0), c(1), session)
            ' A JArray is already the table's rows; otherwise the answer is a data set, either
            ' wrapped in "Result" or bare, and If(answer("Result"), answer) falls back to the bare
            ' object when no "Result" key exists. The type test must come first, because indexing
            ' an array by a string key throws.
            Dim table = If(TypeOf answer Is JArray, answer, If(answer("Result"), answer)("Table"))
            ' Both sides are prefixed with the operation's name, so a failure message names the
            ' operation that answered the wrong procedure.
            Assert.Equal(c(0) & ": " & c(2), c(0) & ": " & table(0)("Label").ToString())
        Next
    End Sub

    ''' <summary>
    ''' The first ten operations map, in order, to HomePage_1 through HomePage_10 and take ProjectId
    ''' as the string '3'; the last six take only the Dates fragment.
    ''' </summary>
    <Fact>
    Public Sub MarketingDashboardsAnswerTheirProceduresTables()
        Dim withProject = "{" & Dates & ",'ProjectId':'3'}"
        AnswersEach({
            ({"GetSourceWiseEnquiries", withProject, "SP_Web_Dashboard_HomePage_1"}), ({"GetSourceWiseBookingEnquiries", withProject, "SP_Web_Dashboard_HomePage_2"}),
            ({"GetSourceWiseCostPerEnquiries", withProject, "SP_Web_Dashboard_HomePage_3"}), ({"GetSourceWiseCostPerClosureEnquiries", withProject, "SP_Web_Dashboard_HomePage_4"}),
            ({"GetOpenEnquiryAgeWise", withProject, "SP_Web_Dashboard_HomePage_5"}), ({"GetEmployeeWiseEnquiries", withProject, "SP_Web_Dashboard_HomePage_6"}),
            ({"GetEmployeeWiseBookedEnquiries", withProject, "SP_Web_Dashboard_HomePage_7"}), ({"GetEmployeePerformance", withProject, "SP_Web_Dashboard_HomePage_8"}),
            ({"GetAverageclosetime", withProject, "SP_Web_Dashboard_HomePage_9"}), ({"GetAdvertisemonthwise", withProject, "SP_Web_Dashboard_HomePage_10"}),
            ({"GetEnquirySummaryDashboard", "{" & Dates & "}", "SP_Web_GetEnquirySummaryDashboard"}), ({"GetStageWiseSummaryDashboard", "{" & Dates & "}", "SP_Web_GetStageWiseSummaryDashboard"}),
            ({"GetClosedEnquiriesDashboard", "{" & Dates & "}", "SP_Web_GetClosedEnquiriesDashboard"}), ({"GetProjectWiseSiteVisitDashboard", "{" & Dates & "}", "SP_Web_GetProjectWiseSiteVisitDashboard"}),
            ({"GetTotalEnquiriesDashboard", "{" & Dates & "}", "SP_Web_GetTotalEnquiriesDashboard"}), ({"GetEmployeeWiseEnquiriesDashboard", "{" & Dates & "}", "SP_Web_GetEmployeeWiseEnquiriesDashboard"})})
        ' The ToDate text from Dates reaches the procedure as a Date, and EmployeeId 7 is recorded
        ' as a Long, which is why the expected value is written 7L.
        Assert.Equal(New Date(2026, 12, 31), App.Sent("SP_Web_GetEmployeeWiseEnquiriesDashboard", "@To_Date"))
        Assert.Equal(7L, App.Sent("SP_Web_GetEmployeeWiseEnquiriesDashboard", "@Emp_id"))
    End Sub

    ''' <summary>
    ''' The first group takes GUID from its arguments, sometimes as a string and sometimes as a
    ''' number; the second group runs in the probe application and takes its user and company from
    ''' the session.
    ''' </summary>
    <Fact>
    Public Sub MasterListsAnswerTheirProceduresTablesForTheSessionsCompany()
        AnswersEach({({"GetFinalResult", "{'GUID':'5'}", "SP_Web_GetFinalResult"}), ({"GetEmployees", "{'GUID':'5'}", "SP_Web_GetEmployees"}),
                     ({"GetSOI", "{'GUID':'5'}", "SP_Web_GetAssignSourceDropdown"}), ({"GetEmailTemplateDropdown", "{'GUID':'5','TemplateFor':2}", "SP_Web_GetEmailTemplate"}),
                     ({"GetPosition", "{'GUID':'5'}", "SP_Web_GetMediaTransaction_MasterDetails"}), ({"GetAssignEmpDropdown", "{'GUID':5}", "SP_Web_GetAssignEmpDropdown"})})
        ' TemplateFor, posted as the number 2, is recorded as a Long.
        Assert.Equal(2L, App.Sent("SP_Web_GetEmailTemplate", "@TemplateFor"))
        ' GetCategories posts an empty object, and GetProjects sends no user id, so the values
        ' asserted on the next lines can only have come from the signed-in session.
        AnswersEach({({"GetProjects", "{'RoleId':'R1','GUID':5}", "SP_Web_GetAllProjects"}), ({"GetCategories", "{}", "sp_Web_GetContactTypesCategoryWise"}),
                     ({"GetSourceOfInformation", "{}", "SP_Web_GetSourceofInfoList"}), ({"SetEmailAccountAsperUserName", "{'GUID':'5'}", "SP_Web_GetEmailAccountsAsPerUserName"})}, SignedIn())
        Assert.Equal("u1", App.Sent("SP_Web_GetAllProjects", "@UserId"))
        Assert.Equal(5L, App.Sent("sp_Web_GetContactTypesCategoryWise", "@GUID"))
        Assert.Equal("u1", App.Sent("SP_Web_GetEmailAccountsAsPerUserName", "@UserId"))
    End Sub

    <Fact>
    Public Sub EmployeeHierarchyIsListedSavedMovedAndDeleted()
        AnswersEach({({"GetEmployeeList", "{'intParentID':'1','intGUID':'5'}", "SP_Web_GetEmployeesTree"})})
        ' The string ids '4' and '2' are converted before they reach the procedure, which is why
        ' @NewParent_Id is asserted as the Long 2.
        Assert.Equal("True", Post("SavePositionCutPaste", "{'empID':'4','newParentID':'2'}").ToString())
        Assert.Equal(2L, App.Sent("SP_Employee_CutPaste", "@NewParent_Id"))
        App.Answer("SP_WEB_Employee_Insert", "[[{'Saved':1}]]")
        ' The arguments carry no creator and no GUID; the two asserts that follow show that both
        ' are filled from the session.
        Assert.True(CBool(Post("SaveEmployee", "{'Employee_id':0,'Employee_Name':'Asha','Employee_Ph':'22','Employee_Address':'Pune','Designation':'Manager','Employee_Mobile':'98','CTC':'1000'," &
                               "'LoginWeb_Id':'asha','Tree_Id':'1.2','Parent_Id':1,'Group_Id':2,'Status':1,'Level_Id':3}", SignedIn())))
        Assert.Equal("ravi", App.Sent("SP_WEB_Employee_Insert", "@Created_By"))
        Assert.Equal(5L, App.Sent("SP_WEB_Employee_Insert", "@GUID"))
        ' DeleteEmployee answers "1" and passes the id on unconverted, so @Employee_Id is recorded
        ' as the string "4".
        Assert.Equal("1", Post("DeleteEmployee", "{'Employee_id':'4'}").ToString())
        Assert.Equal("4", App.Sent("SP_Employee_Delete", "@Employee_Id"))
    End Sub

    <Fact>
    Public Sub BrokerHierarchyIsListedCheckedSavedAndDeleted()
        AnswersEach({({"GetBrokerList", "{'intParentID':'1','intGUID':'5'}", "SP_web_GetBrokerTree"}), ({"GetBrokerCategoryId", "{'intBrokerID':'3','intGUID':'5'}", "SP_Web_GetBrokerCategoryId"}),
                     ({"GetBrokerChildList", "{'intParentID':'1','intGUID':'5','intBrokerCategoryid':'2'}", "SP_web_GetBrokersList"})})
        ' The answered row with Id 9 is what SaveBroker needs in order to report success.
        App.Answer("SP_Broker_InsertUpdate", "[[{'Id':9}]]")
        Assert.True(CBool(Post("SaveBroker", "{'BrokerId':'0','ParentId':'1','Name':'Raj','FatherName':'Dev','SpouseName':'Mira','BrokerCategoryId':'2','FileName':'','GUID':'5','FilePath':''," &
            "'Birthdate':'1980-01-01','SelfEmployeeId':'0','PanNo':'P1','MaritalStatus':'M','Address':'Pune','LocationId':'1','PhNo':'22','Email':'raj@example.com','BrokerDate':'2026-01-01'," &
            "'SourceofInfoId':'1','Agency':'Homes','CityId':'1','IdCode':'B1','Mobile':'98','SOEnquiryId':'0','LevelId':'1','SMEmployeeId':'0','ST_Applicable':0,'Status':1,'CSTNo':''," &
            "'StateId':'1','GSTNNo':'','RERARegNo':'R1','RERARegDate':'2026-01-01','Gender':'M'}")))
        Assert.Equal("Raj", App.Sent("SP_Broker_InsertUpdate", "@Broker_Name"))
        ' RERARegDate is posted as text and recorded as a Date, while Broker_Name passes through
        ' as posted.
        Assert.Equal(New Date(2026, 1, 1), App.Sent("SP_Broker_InsertUpdate", "@RERA_RegDate"))
        ' DeleteBroker answers a number and not text, so its value is read as a Long.
        Assert.Equal(1L, Post("DeleteBroker", "{'BrokerId':3}").Value(Of Long)())
        Assert.Equal(3L, App.Sent("SP_Broker_Delete", "@Id"))
    End Sub

    <Fact>
    Public Sub CheckBrokerUsedNamesTheFirstTableThatFindsTheBrokerInUse()
        Dim used = Function(counts As String)
                       ' Each character of counts becomes one result set holding a single row with
                       ' that Uses count; for example, "010" gives three sets whose counts are 0,
                       ' 1 and 0.
                       App.Answer("SP_Web_CheckBrokerUsed", "[" & String.Join(",", counts.Select(Function(c) "[{'Uses':" & c & "}]")) & "]")
                       Return Post("CheckBrokerUsed", "{'BrokerId':3,'GUID':5}").ToString()
                   End Function
        ' A count of 1 in the first, second or third set yields that set's message, and all zeros
        ' yield an empty string; the first two messages differ only by the trailing "!".
        Assert.Equal("Record is in use, Can not delete!", used("100"))
        Assert.Equal("Record is in use, Can not delete", used("010"))
        Assert.Equal("Record is linked with Brokerage Sale", used("001"))
        Assert.Equal("", used("000"))
    End Sub

    <Fact>
    Public Sub DuplicateChecksAnswerTrueOnlyWhenTheProcedureFindsARow()
        ' Each answered row holds the value its check looks for; the second call of each pair
        ' sends a different value and must get False.
        App.Answer("Sp_Web_GetAllemployee", "[[{'Login_Id':'asha'}]]")
        App.Answer("Sp_web_CheckBrokerDetails", "[[{'Broker_Name':'Raj'}]]")
        App.Answer("Sp_Web_GetDuplicateCampaign", "[[{'CampaignName':'Diwali'}]]")
        Assert.True(CBool(Post("checkDuplicateLoginId", "{'Employee_id':0,'Login_Id':'asha','GUID':5}")))
        Assert.False(CBool(Post("checkDuplicateLoginId", "{'Employee_id':0,'Login_Id':'ravi','GUID':5}")))
        Assert.True(CBool(Post("CheckBrokerDetails", "{'Broker_id':0,'Name':'Raj','BrokerCategoryId':2,'IdCode':'B1','GUID':5}")))
        Assert.False(CBool(Post("CheckBrokerDetails", "{'Broker_id':0,'Name':'Om','BrokerCategoryId':2,'IdCode':'B2','GUID':5}")))
        Assert.True(CBool(Post("checkDuplicateCampaign", "{'CampaignName':'Diwali','GUID':5}")))
        Assert.False(CBool(Post("checkDuplicateCampaign", "{'CampaignName':'Holi','GUID':5}")))
    End Sub

    <Fact>
    Public Sub EnquiriesAreClosedAndAssignedAndCrmFollowupsBrowsedAndSaved()
        Dim session = SignedIn()
        ' With the session signed in, closing an enquiry cancels it and writes an audit row whose
        ' user, host and reference are the session's username, its CompName and the enquiry id 11.
        Assert.Equal("True", Post("CloseEnquiry", "{'obCloseEnquiry':{'ClosedEnquiry':[{'EnquiryId':11,'FinalResultId':2,'FinalRemark':'bought elsewhere'}]}}", session).ToString())
        Assert.Equal("bought elsewhere", App.Sent("SP_Enquiry_Cancel", "@Final_Remark"))
        Assert.Equal({"ravi", "PC1", "11"}, {"@User_Name", "@Host_Name", "@Ref_ID"}.Select(Function(p) App.Sent("SP_AuditTrail_Insert", p).ToString()))
        ' SaveAssignEmployee needs no session; each assignment's three ids are recorded as Longs.
        Assert.Equal("True", Post("SaveAssignEmployee", "{'objAssignEmployee':{'AssignEmployee':[{'OldEmployeeId':3,'NewEmployeeId':4,'FollowupID':12}]}}").ToString())
        Assert.Equal({3L, 4L, 12L}, {"@OldEmployee_Id", "@NewEmployee_Id", "@Followup_Id"}.Select(Function(p) CLng(App.Sent("SP_FollowupSwitching_Insert", p))))
        Dim browse = "'Search_Name':'A','Search_Mobile':'9','Search_Email':'a@example.com','Browse_As':'E','From_Date':'2026-01-01','To_Date':'2026-12-31','Employee_Id':7,'DND_YNA':'A','PageIndex':1,'PageSize':10"
        AnswersEach({({"GetCRMEnquiryBrowse", "{'Project':'1','Source':'2','EnquiryName':'A','Mobile':'9','Email':'e','Method':'M','FromDate':'2026-01-01','ToDate':'2026-12-31','EmployeeId':7,'PageIndex':1,'PageSize':10}", "SP_Web_GetCRMEnquiryBrowse"}),
                     ({"GetCRMBrowseData", "{'GUID':5,'Login_User':'u1','Ref_Types':'1'," & browse & "}", "SP_Web_CRMBrowse"}),
                     ({"CRMBrowse_GetMasters", "{'GUID':5,'UserId':'u1'}", "SP_Web_CRMBrowse_GetMasters"}),
                     ({"CRM_GetFollowupRemainders", "{'Ref_ID':11,'Ref_Type':1,'GUID':5,'Status':1,'UserName':'u1'}", "SP_Web_GetCRMFollowups"})}, session)
        ' GetCRMEnquiryBrowse posts no GUID, so the 5 recorded here comes from the session.
        Assert.Equal(5L, App.Sent("SP_Web_GetCRMEnquiryBrowse", "@GUID"))
        Dim followup = "'Employee_Id':7,'Followup_Mode_Id':2,'Remark':'call back','GUID':5,'Ref_Type':1,'Ref_Id':11,'Reminder_Flag':1,'Reminder_Date':'2026-03-02','Reminder_Remark':'again','Reminder_Employee_Id':8"
        App.Answer("SP_Followup_InsertUpdate", "[[{'Saved':1}]]")
        ' SaveFollowup names its parameters in lower case.
        Dim saved = PostJson("SaveFollowup", ("{'followup_id':0,'followup_date':'2026-03-01'," & followup & "}").ToLowerInvariant())
        ' The reply spells its flag "IsSucess", and the test reads it under that name.
        Assert.Equal({"True", "Data Saved Successfully"}, {saved("IsSucess").ToString(), saved("ClientMessage").ToString()})
        ' Reminder_Employee_Id 8 differs from Employee_Id 7, so this assert shows the reminder's
        ' employee is kept separate from the follow-up's own.
        Assert.Equal(8L, App.Sent("SP_Followup_InsertUpdate", "@Reminder_Employee_Id"))
        ' Re-answering the same procedure replaces the earlier row; CRM_SaveFollowupRemainder then
        ' returns the FollowUp_Id from this row, 9, as its "Result".
        App.Answer("SP_Followup_InsertUpdate", "[[{'FollowUp_Id':9}]]")
        Assert.Equal(9, PostJson("CRM_SaveFollowupRemainder", "{'FollowUp_Id':0,'Followup_Date':'2026-03-01'," & followup & "}")("Result").Value(Of Integer)())
    End Sub

    <Fact>
    Public Sub CloseEnquiryAnswersEmptyWhenNoEnquiryWasCancelled()
        ' "[]" means the procedure returns no result set at all, and this empty answer turns
        ' CloseEnquiry's "True" into an empty string.
        App.Answer("SP_Enquiry_Cancel", "[]")
        Assert.Equal("", Post("CloseEnquiry", "{'obCloseEnquiry':{'ClosedEnquiry':[{'EnquiryId':12,'FinalResultId':2,'FinalRemark':'none'}]}}").ToString())
    End Sub

    <Fact>
    Public Sub LoadMenuAnswersTheUsersMenuAndLogsOutWithoutASession()
        App.Answer("LoadModuleWiseMenu", "[[{'Menu_Id':1,'Menu_Name':'Enquiry','UserId':'u1'},{'Menu_Id':2,'Menu_Name':'Bills','UserId':'u2'}]]")
        Dim menu = PostJson("LoadMenu", "{}", SignedIn())
        ' Only the Enquiry row's UserId is u1, which matches the signed-in user, so the menu holds
        ' that one item.
        Assert.Equal({"Enquiry"}, menu.Select(Function(m) m("Menu_Name").ToString()))
        ' The session's license key reaches the UserRightService call behind LoadMenu.
        Assert.Equal("L-1", App.Sent("UserRightService.LoadModuleWiseMenu", "@LicenseKey"))
        App.Answer("GetModuleVirtualDirectory", "[[{'Directory':'Admin'}]]")
        ' Send goes to the started program with a fresh, empty cookie container, so there is no
        ' session; the reply is a 302 redirect to Login.aspx under the directory answered by
        ' GetModuleVirtualDirectory.
        Dim reply = App.Send("CommonService.asmx/LoadMenu", "{}", New CookieContainer())
        Assert.Equal(HttpStatusCode.Found, reply.StatusCode)
        Assert.EndsWith("/Admin/Login.aspx", reply.Location)
    End Sub

    <Fact>
    Public Sub CampaignsMediaAndSourcesAreListedSavedAndDeleted()
        AnswersEach({({"GetCampaignList", "{'GUID':5,'ProjectId':1,'Type':2,'Parent_Id':0,'PageIndex':1,'PageSize':10}", "SP_Web_GetCampaignList_V1"}),
                     ({"GetMediaGroup", "{'GUID':'5'}", "SP_Web_GetMediaGroup"}), ({"GetMedia", "{'GUID':'5','MediaGroupId':3}", "SP_Web_GetMedia"}),
                     ({"GetMediaTree", "{'intGUID':'5'}", "SP_Web_GetMediaTree"}), ({"GetBudgetHeads", "{'ProjectId':1,'TaskId':2}", "SP_Web_GetBudgetHeader"}),
                     ({"CampaignAnalysis_GetMasters", "{'GUID':5}", "SP_Web_CampaignAnalysis_GetMasters"}),
                     ({"GetCampaignAnalysis_Data", "{'GUID':5,'Event_Id':'9','Media_Group_Id':'3','Media_Id':'4','Source_Id':'6','User_Name':'u1','Project_Id':'1','From_Date':'2026-01-01','To_Date':'2026-12-31'}", "SP_Web_CampaignAnalysis_GetDetails"}),
                     ({"CampaignAnalysis_GetSourceMaster", "{'GUID':5,'Event_Id':'9','Media_Group_Id':'3','Media_Id':'4'}", "SP_Web_CampaignAnalysis_GetSourceMasters"})})
        Assert.True(CBool(Post("SaveCampaign", "{'CampaignId':0,'CampaignName':'Diwali','StartDate':'2026-10-01','EndDate':'2026-11-01','Budget':5000,'Remark':'festive','EmployeeId':7," &
                               "'Status':1,'GUID':5,'ProjectId':1,'Type':2,'ParentId':0,'TreeId':'1','MediaGroupId':3,'MediaId':4}")))
        ' The numeric Budget 5000 is recorded as a Long.
        Assert.Equal(5000L, App.Sent("SP_WEB_Campaign_Insert", "@Budget"))
        App.Answer("SP_Source_InsertUpdate", "[[{'Source_id':6}]]")
        Assert.True(CBool(Post("SaveSource", "{'SourceId':0,'Source':'Times','Date1':'','Day':0,'Publication_Id':1,'Position_Id':2,'Page_No':3,'Colour':'C','Is_Active':'Y','MediaGroupId':3," &
                               "'MediaId':4,'Event_Id':9,'DateFrom':'2026-02-01','DateTo':'','Location':'Pune','ExpectedCost':100,'Remark':'front page','GUID':5}")))
        ' The empty DateTo is sent as today's date, while DateFrom passes through as the posted
        ' text.
        Assert.Equal({"2026-02-01", Today.ToString("yyyy-MM-dd")}, {"@DateFrom", "@DateTo"}.Select(Function(p) App.Sent("SP_Source_InsertUpdate", p).ToString()))
        App.Answer("SP_Web_ADV_MEDIA_Count", "[[{'Media':2}]]")
        ' checkDuplicateMediaId answers the procedure's count itself, 2 here, and not a Boolean.
        Assert.Equal(2L, Post("checkDuplicateMediaId", "{'Description':'Radio','MediaGroupId':3,'GUID':5}").Value(Of Long)())
        Assert.Equal("1", Post("DeleteCampaign", "{'CampaignId':'9'}").ToString())
        Assert.Equal("1", Post("DeleteMediaGroup", "{'CampaignId':'9','MediaGroupId':'3'}").ToString())
        Assert.Equal("1", Post("DeleteMedia", "{'CampaignId':'9','MediaGroupId':'3','MediaId':'4'}").ToString())
        Assert.Equal("1", Post("DeleteSource", "{'SourceId':'6','MediaGroupId':'3','MediaId':'4'}").ToString())
        ' Each delete operation calls one procedure, so the journal's last four entries name the
        ' four deletes in the order they were posted.
        Assert.Equal({"SP_WEB_Campaign_Delete", "SP_WEB_MediaGroup_Delete", "SP_WEB_Media_Delete", "SP_WEB_CampaignSource_Delete"}, App.Journal().Skip(App.Journal().Length - 4))
        Assert.Equal("6", App.Sent("SP_WEB_CampaignSource_Delete", "@SourceId"))
    End Sub

    <Fact>
    Public Sub InventoryOperationsAnswerUnitsListsAndEachNodeOfTheTree()
        App.Answer("SP_Web_GetUnitInformation", "[[{'Floor':'1st','Floor_Id':1,'FloorCount':4,'Iunitno':11,'Area1':650.5,'Unitno':'A-101','Projno':1,'UnitCat_No':2,'UnitCat_Name':'2 BHK'}]]")
        App.Answer("SP_Web_GetUnitBuilding", "[[{'BuildNo':2,'Iunitno':11,'saleStatus':'10'}]]")
        ' Rows from the two procedures are joined on Iunitno 11; Area1 650.5 is formatted with two
        ' decimals as "650.50", and the building row's saleStatus supplies Sale_Status_Desc.
        Dim unit = Post("GetUnitInformation", "{'ProjectId':'1','BldgId':'2'}")(0)
        Assert.Equal({"A-101", "650.50", "Booking", "1st"}, {unit("Unitno"), unit("Area"), unit("Sale_Status_Desc"), unit("Floor")}.Select(Function(v) v.ToString()))
        App.Answer("SP_Web_GetUnitInfoForAvailability", "[[{'Floor':null,'Floor_Id':0,'FloorCount':4,'Iunitno':12,'Area1':700,'Unitno':'A-102','Projno':1,'UnitCat_No':2,'UnitCat_Name':'2 BHK','Remark':'Available'}]]")
        unit = Post("GetUnitInformationAvailability", "{'ProjectId':'1','BldgId':'2'}")(0)
        ' For availability, the Remark supplies Sale_Status_Desc, and a null Floor comes back as
        ' an empty string.
        Assert.Equal({"A-102", "700.00", "Available", ""}, {unit("Unitno"), unit("Area"), unit("Sale_Status_Desc"), unit("Floor")}.Select(Function(v) v.ToString()))
        App.Answer("SP_Web_GetUnitInformation", "[[{'Floor':'1st','Floor_Id':1,'FloorCount':4,'Iunitno':11,'Area1':650.5,'Unitno':'A-101','Projno':1,'UnitCat_No':2,'UnitCat_Name':'2 BHK'},{'Floor':'1st','Floor_Id':null,'FloorCount':4,'Iunitno':12,'Area1':700,'Unitno':'A-102','Projno':1,'UnitCat_No':2,'UnitCat_Name':'2 BHK'}]]")
        ' A second unit row with a null Floor_Id makes the operation fail on the server, which
        ' Post raises as a WebException.
        Assert.Throws(Of WebException)(Function() Post("GetUnitInformation", "{'ProjectId':'1','BldgId':'2'}"))
        App.Answer("SP_Web_GetUnitInfoForAvailability", "[[{'Floor':null,'Floor_Id':0,'FloorCount':4,'Iunitno':12,'Area1':700,'Unitno':'A-102','Projno':1,'UnitCat_No':2,'UnitCat_Name':'2 BHK','Remark':'Available'},{'Floor':null,'Floor_Id':0,'FloorCount':4,'Iunitno':13,'Area1':700,'Unitno':'A-103','Projno':1,'UnitCat_No':2,'UnitCat_Name':'2 BHK','Remark':null}]]")
        ' A second availability row with a null Remark makes this operation fail in the same way.
        Assert.Throws(Of WebException)(Function() Post("GetUnitInformationAvailability", "{'ProjectId':'1','BldgId':'2'}"))
        App.Answer("SP_Web_GetTowerList", "[[{'Bldg':'Tower A','Bldg_Id':2}]]")
        App.Answer("SP_Web_Get_UnitTypeList", "[[{'UnitCat_Name':'2 BHK','UnitCat_No':3}]]")
        App.Answer("SP_Web_Get_FloorList", "[[{'FLOOR':'1st','Floor_Id':1},{'FLOOR':'none','Floor_Id':null}]]")
        Assert.Equal("2 Tower A", Items(Post("GetTowerList", "{'ProjectId':'1'}"), "Id", "Bldg"))
        Assert.Equal("3 2 BHK", Items(Post("GetTypeList", "{'ProjectId':'1'}"), "Id", "Type"))
        ' The floor row with a null Floor_Id is left out, so only "1 1st" remains.
        Assert.Equal("1 1st", Items(Post("GetFloorList", "{'ProjectId':'1'}"), "Id", "Floor"))
        AnswersEach({({"GetPreferredUnits", "{'intUnitNo':11}", "SP_Web_GetPreferredUnits"}), ({"GetBuildingByProjectID", "{'projno':1}", "SP_Web_GetBuildingsForProject"})})
        App.Answer("SP_Web_GetProjectListforSales", "[[{'Projno':1,'ProjNm':'Green Park','UserId':'u1'},{'Projno':2,'ProjNm':'Lake View','UserId':'u2'}]]")
        ' Of the two answered projects, only the one whose UserId matches the session's u1 is
        ' listed.
        Assert.Equal("1 Green Park", Items(Post("GetProjectList", "{}", SignedIn()), "Id", "Name"))

        App.Answer("SP_Web_GetProjectList", "[[{'Projno':1,'ProjNm':'Green Park'}]]")
        App.Answer("SP_Web_GetBuildingListProjectwise", "[[{'Bldg_Id':2,'Bldg':'Tower A','ProjNo':1,'Land_Area':1200.5,'Builtup_Area':null,'Govt_Rate':3000,'Building_Type':1}]]")
        App.Answer("SP_Web_GetWingBuidingwise", "[[{'Wing_no':3,'Wing':'North','Proj_no':1,'Bldg_No':2,'Status':1}]]")
        App.Answer("Sp_Web_GetUnitWingWise", "[[" & InventoryDLTests.UnitRow(11, "A-101", 2, 3, "Ravi") & "]]")
        App.Answer("Sp_Web_GetUnitBuildingWise", "[[" & InventoryDLTests.UnitRow(12, "A-102", 2, 3, Nothing) & "]]")
        ' The lambda lists GetAllData's nodes for one NodeType, showing each node's Id, Name and
        ' ParentId; the ids carry prefixes such as Proj_, Bldg_, Wing_ and Unit_ naming the node's
        ' level.
        Dim tree = Function(node As String) Items(Post("GetAllData", "{'intProject':1,'intBuildig':2,'intWing':3,'intUnit':0,'NodeType':'" & node & "','strProject':'','strBuilding':'','strWing':''}"), "Id", "Name", "ParentId")
        ' NodeType "0" lists projects, whose ParentId is 0.
        Assert.Equal("Proj_1 Green Park 0", tree("0"))
        Assert.Equal("Bldg_2 Tower A Proj_1", tree("Project"))
        ' A building lists its wings first and then the units answered by the building-wise
        ' procedure, each with the building as its parent.
        Assert.Equal("Wing_3 North Bldg_2;Unit_12 A-102 Bldg_2", tree("Building"))
        ' A wing lists its units; UnitRow's fifth argument, when given, is appended to the unit
        ' name after a hyphen, while Unit_12 above, built with Nothing, keeps its plain name.
        Assert.Equal("Unit_11 A-101-Ravi Wing_3", tree("Wings"))
    End Sub

    <Fact>
    Public Sub InventoryOperationsAnswerEmptyListsWhenTheProceduresFindNothing()
        App.Answer("SP_Web_GetUnitInformation", "[[{'Floor':'1st','Floor_Id':1,'FloorCount':4,'Iunitno':11,'Area1':650.5,'Unitno':'A-101','Projno':1,'UnitCat_No':2,'UnitCat_Name':'2 BHK','Bldg_Id':9}]]")
        ' The answered row's Bldg_Id 9 differs from the requested BldgId 2, so no unit is
        ' returned.
        Assert.Empty(Post("GetUnitInformation", "{'ProjectId':'1','BldgId':'2'}"))
        App.Answer("SP_Web_GetTowerList", "[[{'Bldg':'Tower A','Bldg_Id':2,'ProjNo':9}]]")
        ' In the same way, ProjNo 9 does not match ProjectId 1, so the tower list comes back
        ' empty.
        Assert.Empty(Post("GetTowerList", "{'ProjectId':'1'}"))
    End Sub

    <Fact>
    Public Sub TelephonyPopupsAnswerTheCallerOrNoCall()
        App.Answer("SP_WEB_GetMCubeIncomingCallData", "[[{'AgentNumber':'9800000001','Name':'Asha'}]]")
        ' A matching agent number gives "Incoming call from " followed by the caller's name, and
        ' any other number gives "NO CALL".
        Assert.Equal("Incoming call from Asha", Post("GetMCube", "{'intEnquiryID':'1','agentNumber':'9800000001'}").ToString())
        Assert.Equal("NO CALL", Post("GetMCube", "{'intEnquiryID':'1','agentNumber':'9800000002'}").ToString())
        App.Answer("SP_Web_CallCenter_CheckCall", "[[{'Physical_No':'9800000001','Call_Id':'c2','Customer_No':'9876543210'}]]")
        Dim check = Function(callId As String, physical As String) PostJson("GetCallDetails", "{'Physical_No':'" & physical & "','Current_Call_Id':'" & callId & "'}")
        Dim newCall = check("c1", "9800000001")
        ' A call id that differs from Current_Call_Id counts as a new call, so the reply carries
        ' the customer number and the new call id.
        Assert.Equal({"true", "9876543210", "c2"}, {"IsSucess", "Customer_No", "Call_Id"}.Select(Function(k) newCall(k).ToString()))
        ' When the current call id is c2, the answer is "Same  CALL", and a physical number with
        ' no answered row gives "NO CALL".
        Assert.Equal("Same  CALL", check("c2", "9800000001")("ClientMessage").ToString())
        Assert.Equal("NO CALL", check("c1", "9800000002")("ClientMessage").ToString())
    End Sub

    <Fact>
    Public Sub KnowlarityEventsFindTheCallersEnquiryAndRecordTheCall()
        App.Answer("SP_Web_GetEnquiryContactNoWise", "[[{'No':'9876543210','Enquiry_id':11,'Name':'Asha','Booked':'O'}]]")
        ' JSONData is a JSON document carried as a string, so its inner quotes are doubled VB
        ' quotes; the lambda varies only call_direction and event_type.
        Dim payload = Function(direction As String, eventType As String) "{'intEnquiryID':'11','JSONData':'{""type"":""call"",""event_type"":""" & eventType & """,""call_direction"":""" & direction &
            """,""customer_number"":""+919876543210"",""Version"":""k1"",""business_call_type"":""Phone"",""agent_number"":""+919800000001"",""call_recording"":"""",""uuid"":""u-1""," &
            """k_number"":""+912240000000"",""knowlarity_number"":""+912240000000"",""caller"":""+919876543210""}'}"
        Dim call1 = Post("GetKnowlarityData", payload("Inbound", "ORIGINATE"))(0)
        ' endId is the enquiry found by the caller's number; CallType carries event_type and
        ' EventType carries the direction.
        Assert.Equal({"11", "Asha", "ORIGINATE", "Inbound"}, {call1("endId"), call1("CustomerName"), call1("CallType"), call1("EventType")}.Select(Function(v) v.ToString()))
        ' The lookup receives the customer number without its country prefix.
        Assert.Equal("9876543210", App.Sent("SP_Web_GetEnquiryContactNoWise", "@No"))
        Dim call2 = Post("GetKnowlarityData", payload("Outbound", "AGENT_CALL"))(0)
        Assert.Equal({"11", "AGENT_CALL", "Outbound"}, {call2("endId"), call2("CallType"), call2("EventType")}.Select(Function(v) v.ToString()))
        ' The temporary call record keeps the full customer number, with its "+", together with
        ' the direction and the enquiry id.
        Assert.Equal({"Outbound", "+919876543210", "11"}, {"@call_type", "@customer_number", "@Enquiry_id"}.Select(Function(p) App.Sent("SP_Knowlarity_Temp_Insert", p).ToString()))
    End Sub

    <Fact>
    Public Sub AnIncomingCallRecordFromAKnownCallerSavesAPhoneFollowupAndReopensTheClosedEnquiryAndKeepsTheRecording()
        ' This listener serves the recording's bytes 1, 2 and 3; BeginGetContext answers a single
        ' request, the download made while GetKnowlarityData runs.
        Dim recording As New HttpListener()
        Dim url = "http://127.0.0.1:" & Program.FreePorts() & "/"
        recording.Prefixes.Add(url)
        recording.Start()
        recording.BeginGetContext(Sub(result)
                                      Dim context = recording.EndGetContext(result)
                                      context.Response.OutputStream.Write({1, 2, 3}, 0, 3)
                                      context.Response.Close()
                                  End Sub, Nothing)
        App.Answer("SP_Web_GetVirtualNumberDetails", "[[{'Virtual_Number':'2240000000','SourceID':6,'Source_ProjectId':1}]]")
        ' Booked 'C' marks the found enquiry as closed, which is why SP_Enquiry_Open is expected
        ' for enquiry 12.
        App.Answer("SP_Web_GetEnquiryContactNoWise", "[[{'No':'02212345678','Enquiry_id':12,'Name':'Ravi','Booked':'C'}]]")
        ' The stored CDR has uuid u-1 and the posted record has u-2, so the record is new and gets
        ' saved.
        App.Answer("SP_Web_get_Knowlarity_Temp_CDR", "[[{'uuid':'u-1'}]]")
        ' Of the two follow-up modes, the phone mode's id 4 is the one the saved follow-up uses.
        App.Answer("SP_GetFollowupMode", "[[{'FollowUp_Mode':'Visit','Followup_Mode_Id':5},{'FollowUp_Mode':'Phone call','Followup_Mode_Id':4}]]")
        App.Answer("SP_Enquiryfollowup_Insert", "[[{'NewID':30}]]")
        Dim record = Post("GetKnowlarityData", "{'intEnquiryID':'0','JSONData':'{""Call_Type"":""Incoming"",""dispnumber"":""+912240000000"",""caller_id"":""+912212345678"",""uuid"":""u-2""," &
            """resource_url"":""" & url & "1.mp3"",""start_time"":""2026-12-01 10:00:00"",""end_time"":""2026-12-01 10:05:00"",""call_duration"":300,""destination"":""9800000001"",""timezone_offset"":""+05:30""}'}")(0)
        ' The listener is closed only after the post returns, because the recording is downloaded
        ' during that call.
        recording.Close()
        Assert.Equal({"12", "Incoming", url & "1.mp3"}, {record("endId"), record("EventType"), record("resource_url")}.Select(Function(v) v.ToString()))
        Assert.Equal(4L, App.Sent("SP_Enquiryfollowup_Insert", "@Followup_Mode_Id"))
        Assert.Equal(12L, App.Sent("SP_Enquiry_Open", "@Enquiry_id"))
        ' The new follow-up id 30 comes from SP_Enquiryfollowup_Insert's NewID and is stored with
        ' the call record.
        Assert.Equal({"30", "12", "u-2"}, {"@Followup_id", "@Enquiry_id", "@uuid"}.Select(Function(p) App.Sent("SP_Knowlarity_Temp_CDR_Insert", p).ToString()))
        ' start_time is read as UTC and recorded as local time.
        Assert.Equal(New Date(2026, 12, 1, 10, 0, 0, DateTimeKind.Utc).ToLocalTime(), App.Sent("SP_Knowlarity_Temp_CDR_Insert", "@start_time"))
        ' @Recording_url holds a file name under the program folder's "recordings" directory, and
        ' that file must hold the served bytes.
        Dim saved = Path.Combine(App.Folder, "recordings", CStr(App.Sent("SP_Knowlarity_Temp_CDR_Insert", "@Recording_url")))
        Assert.Equal({CByte(1), CByte(2), CByte(3)}, File.ReadAllBytes(saved))
    End Sub

    <Fact>
    Public Sub ClickToCallStatusAnswersTheEmployeesPhysicalAndVirtualNumbers()
        App.Answer("SP_Web_GetClickToCallStatus", "[[{'Click_To_Call':1}]]")
        App.Answer("SP_Web_GetPhysicalNumberByEmpID", "[[{'EmpId':7,'PhysicalNo':'9800000001'}]]")
        App.Answer("SP_Web_CheckVaildDatePhysicalNumberByEmpId", "[[{'EmpId':7,'Valid':1}]]")
        App.Answer("SP_Web_GetVirtualNumberByPhysical", "[[{'PhysicalNo':'9800000001','VirtualNo':'2240000000'}]]")
        ' The operation posts an empty object, so GUID 5 and employee 7 come from the session; the
        ' four answered procedures each fill one field of the status.
        Dim status = Post("CheckClickToCallStatus", "{}", SignedIn())(0)
        Assert.Equal({"True", "9800000001", "True", "2240000000"}, {status("IsAvail"), status("PhysicalNumber"), status("IsVaildDataRange"), status("VirtualNumber")}.Select(Function(v) v.ToString()))
        Assert.Equal(5L, App.Sent("SP_Web_GetClickToCallStatus", "@GUID"))
    End Sub

    <Fact>
    Public Sub TelephonyReportsAndTheirDrillDownsAnswerTheirProceduresTables()
        AnswersEach({({"GetFloorStatus", "{'GUID':5,'ProjectId':'1','EmpId':'7'}", "SP_Web_GetFloorStatus"}), ({"GetCallLogs", "{'GUID':5,'ProjectId':'1'}", "SP_Web_GetCallLogs"}),
                     ({"GetPortalEnquiries", "{'GUID':5,'ProjectId':'1','PortalId':'2'}", "SP_Web_GetPortalEnquiries"}), ({"GetHandedOverEmp", "{'GUID':5,'ProjectId':'1','EmpId':'7'}", "SP_Web_GetHandedOverEmp"}),
                     ({"GetFloorStatusDrilldown", "{'GUID':5,'ProjectId':'1','Employee_id':'7','Column_id':2}", "SP_Web_FloorStatus_DrillDown"}),
                     ({"GetCallLogDrilldown", "{'GUID':5,'ProjectId':'1','VirtualNo':'2240000000','Column_id':2}", "SP_Web_CallLogs_DrillDown"}),
                     ({"GetPortalDrillDown", "{'GUID':5,'ProjectId':'1','PortalId':'2','Column_id':2}", "SP_Web_Portal_DrillDown"}),
                     ({"GetHandoverDrillDown", "{'GUID':5,'ProjectId':'1','From_Employee_Id':7,'To_Employee_Id':8}", "SP_Web_Handover_DrillDown"})})
        ' To_Employee_Id 8 is recorded as a Long.
        Assert.Equal(8L, App.Sent("SP_Web_Handover_DrillDown", "@To_Employee_Id"))
    End Sub

    <Fact>
    Public Sub VirtualNumbersAreListedCheckedAndSaved()
        AnswersEach({({"GetVirtualNumberList", "{'GUID':5}", "SP_Web_GetVirtualNumberList"}), ({"GetDuplicateVirtualNo", "{'Number':'2240000000','Type':'V','Guid':5}", "SP_Web_ISExitsKNumber"}),
                     ({"GetSourceInfoVirtualNoDetails", "{'VirtualNumber':'2240000000','GUID':5}", "SP_Web_GetSourceInfo_VirtualNumberDetails"}),
                     ({"GetVirtualNumberDetailsInformation", "{'VirtualNumber':'2240000000','GUID':5}", "SP_Web_GetVirtualNumberDetailsInformation"}),
                     ({"GetVirtualNumberByPhysical", "{'PhysicalNo':'9800000001','GUID':'5'}", "SP_Web_GetVirtualNumberByPhysical"})})
        Dim header = "'VirtualNumber':'2240000000','Acquired_Date':'2026-01-01','Surrender_Date':'','isActive':'Y','GUID':5}"
        App.Answer("SP_VirtualNumberHeader_InsertUpdate", "[[{'Id':4}]]")
        ' Save answers 1 when the procedure returns a row, and 0 when it returns nothing, as the
        ' "[]" case below shows.
        Assert.Equal(1L, Post("SaveVirtualNumberHeader", "{'Id':0," & header).Value(Of Long)())
        Assert.Equal("2240000000", App.Sent("SP_VirtualNumberHeader_InsertUpdate", "@Virtual_Number"))
        ' The empty Surrender_Date is sent as a null parameter instead of a date.
        Assert.Null(App.Sent("SP_VirtualNumberHeader_InsertUpdate", "@Surrender_Date"))
        App.Answer("SP_VirtualNumberHeader_InsertUpdate", "[]")
        Assert.Equal(0L, Post("SaveVirtualNumberHeader", "{'Id':0," & header).Value(Of Long)())
    End Sub

    <Fact>
    Public Sub EnquiryAllocationRulesAreListedSavedAndDeleted()
        AnswersEach({({"GetAllocationRuleValues", "{'Rule_No':1,'GUID':5}", "SP_EnquiryAllocationRuleValues_Get"}), ({"GetRuleList", "{'GUID':5}", "SP_Web_GetRuleList"}),
                     ({"GetEnquiryAllocationRuleList", "{'Rule_Id':3}", "SP_EnquiryAllocationRule_Get"})})
        App.Answer("SP_EnquiryAllocationRule_InsertUpdate", "[[{'Rule_Id':3}]]")
        ' SaveNewRule answers the Rule_Id from the procedure's row, 3 here.
        Assert.Equal(3L, Post("SaveNewRule", "{'Rule_Id':0,'RuleDesc':'City','GUID':5,'Status':1,'UserName':'u1'}").Value(Of Long)())
        Assert.True(CBool(Post("SaveRuleDetails", "{'Rule_Id':3,'Seq_Id':1,'Item':2,'Values':'Pune','Employees':'7,8','LastAssignEmp_Id':7}")))
        ' Employees is passed on as a comma-separated string and is not split into ids.
        Assert.Equal("7,8", App.Sent("SP_EnquiryAllocationRuleDetails_InsertUpdate", "@Employees"))
        Assert.Equal(1L, Post("DeleteRule", "{'Rule_Id':3}").Value(Of Long)())
        Assert.Equal(3L, App.Sent("SP_EnquiryAllocationRule_Delete", "@Rule_Id"))
    End Sub

    <Fact>
    Public Sub PublicHelpersCountDaysCheckLimitsAndReadGatewayAnswers()
        Dim service As New CommonService()
        ' A date five days ahead gives 5.
        Assert.Equal(5, service.AccountTobeExipreInDays(Today.AddDays(5)))
        ' Per the asserts, the pair today+1 and today-1 counts as expired, while today-1 and
        ' today-9 does not.
        Assert.True(service.IsUserAccountExpired(Today.AddDays(1), Today.AddDays(-1)))
        Assert.False(service.IsUserAccountExpired(Today.AddDays(-1), Today.AddDays(-9)))
        ' (5, 10) counts as crossed and (10, 10) does not, so equal values are not treated as
        ' crossed.
        Assert.True(CommonService.IsReminderLimitcrossed(5, 10))
        Assert.False(CommonService.IsReminderLimitcrossed(10, 10))
        ' A gateway answer of the form "13;Sent" gives the text after the ";", and an empty answer
        ' gives "Message Failed".
        Assert.Equal("Sent", CommonService.ConvertAlerWebResponse("13;Sent"))
        Assert.Equal("Message Failed", CommonService.ConvertAlerWebResponse(""))
        ' For the HelloWorld reply, MakeWebRequest answers the XML declaration line.
        Assert.Equal("<?xml version=""1.0"" encoding=""utf-8""?>", CommonService.MakeWebRequest("http://127.0.0.1:" & App.Port & "/Notifcationservice.asmx/HelloWorld"))
    End Sub
End Class
