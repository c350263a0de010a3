Imports System.Net
Imports Newtonsoft.Json.Linq
Imports System.Web.UI.WebControls

''' <summary>SystemWebUIWebControls' helpers for pages, run inside the started program through the probe application.</summary>
<Collection("Program")>
Public Class PageHelperTests
    ''' <summary>
    ''' Program fixture shared by the "Program" collection. It runs the probe application, answers
    ''' its procedures and records what they were sent.
    ''' </summary>
    Private ReadOnly App As Program

    Public Sub New(ByVal app As Program)
        Me.App = app
        ' xUnit creates a new test class instance for each test, so this answer sets the module
        ' directory back to AdminTool before every test. The redirect URLs below are therefore
        ' expected under /AdminTool/.
        app.Answer("GetModuleVirtualDirectory", "[[{'Directory':'AdminTool','ModuleId':101}]]")
    End Sub

    <Fact>
    Public Sub PageBase_RestoresTheSessionOfASignedInRequestFromTheTicket()
        Dim session As New CookieContainer()
        ' The sign-in data is encrypted with URLMessage and escaped for the query string. The
        ' cookie container keeps the cookies returned here, so the next request carries them.
        App.Probe("SignIn&userData=" & Uri.EscapeDataString(New URLMessage().Encrypt("GUID=5&UserId=u1&LogID=12&Modules=109&RoleName=Sales")), session)
        ' The guarded page echoes UserId, Modules, LogID, RoleName and GUID from the ticket, in
        ' that order, joined by bars.
        Assert.Equal("u1|109|12|Sales|5", App.Page("Guarded.aspx", session).Text.Trim())
    End Sub

    <Fact>
    Public Sub PageBase_LogsARequestThatIsNotSignedInAndSendsItToLogout()
        ' No cookie container is passed, so this request carries no ticket.
        Dim response = App.Page("Guarded.aspx")
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.Equal("http://127.0.0.1:" & App.Port & "/AdminTool/Login.aspx", response.Location)
        ' Exactly one file whose name ends in " LogHighriseLogin.log" is expected in the AppLog
        ' folder. Single fails if there are none or several.
        Dim log = Directory.GetFiles(Path.Combine(App.Web, "AppLog"), "* LogHighriseLogin.log").Single()
        Assert.Contains("/probe/Guarded.aspx : Logout - Authentication Ticket Failed", File.ReadAllText(log))
    End Sub

    <Fact>
    Public Sub Logout_SendsAnExpiredSessionToTheTimeoutPageAndOthersToTheLoginPage()
        ' expired=1 asks for the timed-out path. The pairs prefixed with "session." supply the
        ' session values that Logout reads.
        Dim expired = App.Page("Probe.ashx?job=Logout&expired=1&session.username=ravi&session.Group_Code=G1").Location
        Dim page = "http://127.0.0.1:" & App.Port & "/AdminTool/SessionTimeout.aspx?"
        Assert.StartsWith(page, expired)
        ' Everything after the page's "?" is read back with URLMessage, the same class that built
        ' the sign-in data.
        Dim query = New URLMessage(expired.Substring(page.Length))
        ' Group_Code and UserName come from the session values given. ModuleId 109 and ModuleName
        ' Marketing are not given in the request.
        Assert.Equal({"G1", "ravi", "109", "Marketing"}, {"Group_Code", "UserName", "ModuleId", "ModuleName"}.Select(Function(n) query.GetParam(n, "").ToString()).ToArray())
        ' Without expired, the same Logout call goes to the login page instead.
        Dim other = App.Page("Probe.ashx?job=Logout&session.username=asha")
        Assert.Equal("http://127.0.0.1:" & App.Port & "/AdminTool/Login.aspx", other.Location)
        Assert.EndsWith("0", other.Text)
    End Sub

    <Fact>
    Public Sub ErrorHandlingService_ReturnsTheMessageOfAProcedureErrorAndSendsOthersToTheSupportPage()
        ' Number 50001 is answered as an error raised inside the procedure, and its message is
        ' expected back as the probe's result.
        App.Answer("SP_Web_ValidateLogin", "{'error':{'number':50001,'message':'Organisation is locked'}}")
        Assert.StartsWith("Organisation is locked", App.Probe("SqlError").ToString())
        ' The logged description names the failing procedure after "SPName=".
        Assert.Contains("SPName= SP_Web_ValidateLogin", App.Sent("ErrorLogService.WriteErrorLog", "@ErrorMessageDescription").ToString())
        ' A constraint error, number 547, takes the other path: a redirect to the support desk
        ' page.
        App.Answer("SP_Web_ValidateLogin", "{'error':{'number':547,'message':'Constraint failed'}}")
        Dim other = App.Page("Probe.ashx?job=Error")
        Assert.Equal("http://127.0.0.1:" & App.Port & "/AdminTool/DordezoSupportDesk.aspx", other.Location)
        ' The page text carries the exception message and its debug text in the [MSG:...]
        ' [DEBUG_INFO:...] form.
        Assert.Contains("""[MSG:boom];  [DEBUG_INFO:saving]", other.Text)
        Assert.Equal("Marketing", App.Sent("ErrorLogService.WriteErrorLog", "@ModuleName"))
        App.Answer("WriteErrorLog", "{'error':{'number':50001,'message':'Log is full'}}")
        ' Even when writing the error log itself fails, the request is still sent to the same
        ' support page.
        Assert.Equal(other.Location, App.Page("Probe.ashx?job=Error").Location)
        ' Answers are kept as files named after the procedure in App.Folder. Deleting this file
        ' clears the failing WriteErrorLog answer for the next step.
        File.Delete(Path.Combine(App.Folder, "WriteErrorLog.json"))
        App.Probe("ErrorMessage&message=disk%20full")
        ' The escaped %20 arrives decoded, and the message is logged exactly as given.
        Assert.Equal("disk full", App.Sent("ErrorLogService.WriteErrorLog", "@ErrorMessageDescription"))
    End Sub

    <Fact>
    Public Sub Services_ReadErrorLogsRightsModulesAndTheBaseUrl()
        App.Answer("GetErrorLogDetails", "[[{'ErrorMessageId':0,'Message':'boom'},{'ErrorMessageId':1,'Message':'other'}]]")
        ' Of the two answered rows, only ErrorMessageId 0 matches id=0.
        Assert.Equal("boom", App.Probe("ErrorLogDetails&id=0")(0)("Message").ToString())
        ' The base URL is the scheme, host and port, with no virtual directory and no trailing
        ' slash.
        Assert.Equal("http://127.0.0.1:" & App.Port, App.Probe("BaseURL").ToString())
        ' Each lookup is answered with one row labelled with its own name. This lets each part of
        ' the rights result be traced to the lookup that filled it.
        For Each lookUp In {"GetMenuListByRoleId", "GetProcessListByUserId", "GetModuleListByRoleId", "GetModuleListByUserId", "GetSubscribedModules", "GetSubscribedModulesByUserId", "CheckLoginStatus", "GetModuleList", "GetModuleSubscriptionByGUID"}
            App.Answer(lookUp, "[[{'Label':'" & lookUp & "'}]]")
        Next
        App.Answer("GetRoleIdForUser", "[[{'RoleId':'6f1c2b7e-0d3a-4c55-9a61-2b8f3e4d5c6a','roleName':'Sales'}]]")
        Dim rights = App.Probe("Rights")
        Assert.Equal("6f1c2b7e-0d3a-4c55-9a61-2b8f3e4d5c6a", rights("RoleId").ToString())
        Assert.Equal("GetMenuListByRoleId", rights("Menu")(0)("Label").ToString())
        Assert.Equal("GetProcessListByUserId", rights("Process")(0)("Label").ToString())
        ' NoUser is expected to be JSON null rather than a table.
        Assert.Equal(JTokenType.Null, rights("NoUser").Type)
        Assert.Equal("GetModuleListByUserId", rights("ModulesOfUser")(0)("Label").ToString())
        Assert.Equal("GetModuleSubscriptionByGUID", rights("Subscription")(0)("Label").ToString())
        ' The module id is sent here as the text "109", but to UpdateLoginStatus as the Long 109.
        Assert.Equal("109", App.Sent("AdminConfigService.GetModuleSubscriptionByGUID", "@moduleID"))
        Assert.Equal("Success", App.Probe("UpdateLogin").ToString())
        Assert.Equal("PC1", App.Sent("AdminConfigService.UpdateLoginStatus", "@MachineName"))
        Assert.Equal(109L, App.Sent("AdminConfigService.UpdateLoginStatus", "@MODULE_ID"))
    End Sub

    <Fact>
    Public Sub Services_ReadThePhoneMaskingAndPendingFollowupFlags()
        App.Answer("SP_Web_CheckPhoneNumberMasking", "[[{'GUID':5,'PhoneNumber_Masking':1,'SHOWPOPUP_PENDINGFOLLOWUP':1},{'GUID':6,'PhoneNumber_Masking':0,'SHOWPOPUP_PENDINGFOLLOWUP':0}]]")
        App.Answer("GetProcessListByUserId", "[[{'userId':'u1','Right_Id':150,'Right':'1'},{'userId':'u1','Right_Id':254,'Right':'2.6'}]]")
        Dim flags = App.Probe("Flags&session.GUID=5&session.UserId=u1")
        ' For tenant 5 and user u1, every flag is expected to be set, and Transfer is expected to
        ' read 3, from the two rights answered for u1.
        Assert.Equal({1, 1, 1, 3}, {"Masking", "Popup", "PopupRight", "Transfer"}.Select(Function(f) CInt(flags(f))).ToArray())
        ' Tenant 7 and user u2 match no answered row, so every flag reads 0.
        Dim none = App.Probe("Flags&session.GUID=7&session.UserId=u2")
        Assert.Equal({0, 0, 0, 0}, {"Masking", "Popup", "PopupRight", "Transfer"}.Select(Function(f) CInt(none(f))).ToArray())
        ' With an empty user id, the right-based flags stay 0 even for tenant 5.
        Dim expired = App.Probe("Flags&session.GUID=5&session.UserId=")
        Assert.Equal({0, 0}, {"PopupRight", "Transfer"}.Select(Function(f) CInt(expired(f))).ToArray())
    End Sub

    <Fact>
    Public Sub Licence_IsRefusedByTheLicenceServiceAndNotReadForAKeyWithNoActivation()
        App.Answer("SP_Web_License_Usage_Type1", "[[{'License_Key':'KEY-2'}],[{'License_Key':'KEY-2'}]]")
        App.Answer("SP_Web_License_Usage_Type2", "[[{'License_Key':'KEY-1','License_Usage_Type2_Count':3}]]")
        App.Answer("SP_Web_GetLicense_ActivationDetails", "[[{'License_Key':'KEY-2'}]]")
        App.Answer("SP_Web_CheckDuplicateKeys", "[[{'LicenseKey':'KEY-1','KeyCount':2}]]")
        Dim licence = App.Probe("Licence")
        Assert.False(CBool(licence("Faith")))
        Assert.True(CBool(licence("Internet")))
        Assert.True(CBool(licence("Usage1")))
        ' Usage2 is the License_Usage_Type2_Count answered for KEY-1.
        Assert.Equal(3, CInt(licence("Usage2")))
        Assert.False(CBool(licence("Read")))
        Assert.Equal("0", licence("Modules").ToString())
        Assert.False(CBool(licence("Linking")))
    End Sub

    <Fact>
    Public Sub BudgetUtility_ValidatesConsumesAndReadsTheProjectsBudgetLock()
        App.Answer("GetBudgetBalanceSingle", "[[{'budgetId':4,'IsSuccess':true,'Release_Balance_Budget':5000.0,'ValidTill_Date':'2099-12-31'},{'budgetId':5,'IsSuccess':true,'Release_Balance_Budget':9000.0,'ValidTill_Date':'2020-01-31'}]]")
        ' Budget 4 holds 5000 released and is valid until 2099. Asking for exactly 5000 passes, so
        ' the balance may be used up in full.
        Assert.True(CBool(App.Probe("ValidateBudget&budget=4&amount=5000")))
        ' One cent more, 5000.01, exceeds the balance and is refused.
        Assert.Equal("BudgetException: Insuficient Released Budget", App.Probe("ValidateBudget&budget=4&amount=5000.01").ToString())
        ' Budget 5 holds 9000 but expired on 2020-01-31, so even 100 fails. The expiry date
        ' follows the message.
        Assert.StartsWith("BudgetException: Released Budget expired dated on ", App.Probe("ValidateBudget&budget=5&amount=100").ToString())
        App.Answer("GetBudgetBalanceMultiple", "[[{'IsSuccess':true,'Release_Balance_Budget':5000.0,'ValidTill_Date':'2099-12-31'},{'IsSuccess':true,'Release_Balance_Budget':300.0,'ValidTill_Date':'2099-12-31'}]]")
        ' Balances come back in the order of the budgets: 5000 for budget 4 and 300 for budget 6.
        ' Amounts of 100 and 300 both fit.
        Assert.True(CBool(App.Probe("ValidateBudgets&budgets=4,6&amounts=100,300")))
        ' 301 exceeds the 300 of budget 6, so the whole set fails.
        Assert.Equal("BudgetException: Insuficient Released Budget", App.Probe("ValidateBudgets&budgets=4,6&amounts=100,301").ToString())
        Assert.True(CBool(App.Probe("ConsumeBudget")))
        ' Consuming 5000 is sent as -5000, with the reference type SourceBILL.
        Assert.Equal(-5000L, App.Sent("BudgetServices.ConsumeBudgetSingle", "@Amount"))
        Assert.Equal("SourceBILL", App.Sent("BudgetServices.ConsumeBudgetSingle", "@Ref_Type"))
        Assert.True(CBool(App.Probe("ConsumeBudgets")))
        ' Journal lists the service calls made. Consuming several budgets calls
        ' ConsumeBudgetMultiple twice.
        Assert.Equal(2, App.Journal().Count(Function(p) p = "BudgetServices.ConsumeBudgetMultiple"))
        App.Answer("ConsumeBudgetSingle", "[[{'IsSuccess':false,'ClientMessage':'Budget is locked'}]]")
        ' A failed answer's ClientMessage becomes the BudgetException text.
        Assert.Equal("BudgetException: Budget is locked", App.Probe("ConsumeBudget").ToString())
        App.Answer("GetBudgetConfig", "[[{'ProjNo':1,'IsSuccess':true,'Use_BudgetLock':2},{'ProjNo':2,'IsSuccess':false,'ClientMessage':'No budget configured'}]]")
        Assert.True(CBool(App.Probe("ProjectConfig&project=1")))
        ' Project 2's failure message comes back as a plain Exception, not as a BudgetException.
        Assert.Equal("Exception: No budget configured", App.Probe("ProjectConfig&project=2").ToString())
    End Sub

    <Fact>
    Public Sub ResourceFactory_ListsTheSharedResourcesAndThoseOfTheDocumentPage()
        ' Replaces the constructor's answer, so resource URLs are built under /EDMS/.
        App.Answer("GetModuleVirtualDirectory", "[[{'Directory':'EDMS','ModuleId':121}]]")
        Dim resources = App.Probe("Resources")
        Dim root = "http://127.0.0.1:" & App.Port & "/EDMS/Resources/Style/"
        Assert.Equal(root & "Plugins/Header/jqueryUI/jquery-ui.css", resources("Common")(0).ToString())
        Assert.Contains(root & "Plugins/Header/jquery/jquery-1.9.1.js", resources("Common").Select(Function(r) r.ToString()))
        Assert.Equal(2, resources("Documents").Count())
        ' The document page's script URL carries a ?v= query after the file name.
        Assert.StartsWith(root & "Plugins/document/HighriseDocumentManagement.js?v=", resources("Documents")(0).ToString())
        Assert.Equal(0, CInt(resources("Other")))
    End Sub

    <Fact>
    Public Sub CommonFunctions_SaveShowAndRemoveTheImagesAndDocumentsOfARecord()
        Assert.Equal("/uploads/ravi.jpg", App.Probe("SaveImage&session.GUID=5")("ImageUrl").ToString())
        ' The stored location is the bare file name, and the entity is record 105.
        Assert.Equal("ravi.jpg", App.Sent("DocumentManagementService.SaveDocument", "@Location"))
        Assert.Equal(105L, App.Sent("DocumentManagementService.SaveDocument", "@Entity_Id"))
        App.Answer("GetDocuments", "[[{'Entity_Id':105,'strDoc_Type':'Photo','Sr_No':31,'Location':'ravi.jpg'}]]")
        Dim shown = App.Probe("ShowImage&session.GUID=5")
        ' When an image is found, its URL points under /docs/, the upload control is hidden
        ' (False) and the remove control is shown (True).
        Assert.Equal({"/docs/ravi.jpg", "False", "True"}, {"ImageUrl", "Upload", "Remove"}.Select(Function(f) shown(f).ToString()).ToArray())
        Dim removed = App.Probe("RemoveImage&session.GUID=5&imageUrl=/docs/ravi.jpg")
        Assert.Equal("", removed("ImageUrl").ToString())
        ' Removal deletes by the row's Sr_No, 31, and leaves the image URL empty.
        Assert.Equal(31L, App.Sent("DocumentManagementService.DeleteDocument", "@SrNo"))
        ' The only row now belongs to entity 106 and has no document type, so no image is found
        ' for record 105.
        App.Answer("GetDocuments", "[[{'Entity_Id':106,'Sr_No':32,'Location':'asha.jpg'}]]")
        Dim none = App.Probe("ShowImage&session.GUID=5")
        ' Without an image, the states flip: the upload control is shown and the remove control is
        ' hidden.
        Assert.Equal({"", "True", "False"}, {"ImageUrl", "Upload", "Remove"}.Select(Function(f) none(f).ToString()).ToArray())
        App.Probe("SaveDocument&session.GUID=5")
        ' Saving a document sends its remark and document type with it.
        Assert.Equal("signed", App.Sent("DocumentManagementService.SaveDocument", "@Remark"))
        Assert.Equal("Agreement", App.Sent("DocumentManagementService.SaveDocument", "@Doc_Type"))
    End Sub

    <Fact>
    Public Sub CommonFunctions_ShowTheUnsavedImageAndClearTheFormsTextBoxes()
        Dim images As New DataTable("Image")
        images.Columns.Add("Doc_Id", GetType(Integer))
        images.Columns.Add("Location")
        images.Rows.Add(31, "old.jpg")
        ' Doc_Id 31 marks an image that is already saved; Doc_Id 0 marks one that is not yet
        ' saved.
        images.Rows.Add(0, "new.jpg")
        Dim xml As New StringWriter()
        images.WriteXml(xml)
        ' The table travels in the session as escaped XML. SetImageName is expected to pick
        ' new.jpg, the row with Doc_Id 0.
        Assert.Equal("new.jpg", App.Probe("SetImageName&session.ImageXMLTable=" & Uri.EscapeDataString(xml.ToString())).ToString())
        ' ClearControl empties two text boxes and leaves the third reading "Mr".
        Assert.Equal({"", "", "Mr"}, App.Probe("ClearControl").Select(Function(t) t.ToString()).ToArray())
    End Sub

    <Fact>
    Public Sub CheckBoxListWithClientValues_RendersEachItemsValue()
        Dim html = App.Probe("CheckBoxList").ToString()
        Assert.Contains("value=""1""", html)
        ' The pattern accepts checked either before or after value="2", so attribute order does
        ' not matter.
        Assert.Matches("value=""2""[^>]*checked|checked[^>]*value=""2""", html)
        Assert.Contains(">Blue Bay</label>", html)
    End Sub

    <Fact>
    Public Sub Loggers_WriteToTheApplicationsLog()
        Dim logs = App.Probe("Log&session.username=ravi&text=saved%20enquiry").Select(Function(l) l.ToString()).ToArray()
        ' Each line is written both to FENDETORLog.log and to LogHighriseLogin.log, in the form "
        ' __ user : text".
        Assert.Contains(logs, Function(l) l.Contains(" FENDETORLog.log: ") AndAlso l.Contains(" __ ravi : saved enquiry"))
        Assert.Contains(logs, Function(l) l.Contains(" LogHighriseLogin.log: ") AndAlso l.Contains(" __ ravi : saved enquiry"))
        ' ServicePointManager allows two client connections per host by default. Raising the limit
        ' to 20 lets every thread keep a request open at the same time.
        ServicePointManager.FindServicePoint(New Uri("http://127.0.0.1:" & App.Port)).ConnectionLimit = 20
        ' 20 threads times 5 requests each gives 100 answer slots, indexed 0 to 99.
        Dim answers(99) As String
        ' Thread t fills slots t*5 to t*5+4; for example, thread 3 fills slots 15 to 19. No two
        ' threads write the same slot.
        Dim requests = Enumerable.Range(0, 20).Select(Function(t) New Threading.Thread(Sub() Array.ForEach({0, 1, 2, 3, 4}, Sub(n) answers(t * 5 + n) = App.Page("Probe.ashx?job=Write&text=at%20once").Text))).ToList()
        requests.ForEach(Sub(request) request.Start())
        requests.ForEach(Sub(request) request.Join())
        ' Every concurrent write must answer the JSON string "written".
        Assert.All(answers, Sub(answer) Assert.Equal("""written""", answer))
    End Sub
End Class
