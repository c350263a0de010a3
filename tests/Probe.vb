Imports System.Collections.Specialized
Imports System.Web
Imports System.Web.Hosting
Imports System.Web.Security
Imports System.Web.SessionState
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Newtonsoft.Json

''' <summary>
''' The probe application's handler (web/Probe.ashx): runs one of SystemWebUIWebControls' page
''' helpers inside the request, as the product's pages do, and answers what it returned as JSON.
''' Query items named "session.Name" set session values first.
''' </summary>
Public Class Probe
    Implements IHttpHandler, IRequiresSessionState

    ''' <summary>
    ''' Returning False makes ASP.NET create a new handler for each request, so no request sees
    ''' another's fields.
    ''' </summary>
    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Session values are written before the job runs, so helpers that read the session see them.
    ''' Any exception from Run becomes the answer, as a string like "InvalidCastException: message",
    ''' so a failing helper still yields a JSON reply rather than an error page.
    ''' </summary>
    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim q = context.Request.QueryString
        ' "session." is eight characters long, so Substring(8) keeps only the name: the query item
        ' session.UserId=u1 sets Session("UserId") to "u1".
        For Each key In q.AllKeys.Where(Function(k) k.StartsWith("session."))
            context.Session(key.Substring(8)) = q(key)
        Next
        Dim result As Object
        Try
            result = Run(q("job"), q, context)
        Catch ex As Exception
            result = ex.GetType().Name & ": " & ex.Message
        End Try
        ' Serialization happens outside the Try, so errors raised while enumerating a deferred
        ' query that Run returned are not turned into strings.
        context.Response.Write(JsonConvert.SerializeObject(result))
    End Sub

    Private Shared Function Run(ByVal job As String, ByVal q As NameValueCollection, ByVal context As HttpContext) As Object
        ' A missing or unrecognised job matches no case and falls through to the "unknown job"
        ' answer.
        Select Case job
            Case "SignIn"
                ' The ticket is valid for 20 minutes, is not persistent, and carries the query's
                ' userData. Because it is stored under the forms cookie name, later requests that
                ' share the cookie container are authenticated.
                Dim ticket As New FormsAuthenticationTicket(1, "ravi", Now, Now.AddMinutes(20), False, q("userData"))
                context.Response.Cookies.Add(New HttpCookie(FormsAuthentication.FormsCookieName, FormsAuthentication.Encrypt(ticket)))
                Return ticket.Name
            Case "Logout"
                ' IsSessionExpire is only changed when "expired" is given: "1" sets it True and
                ' any other value sets it False. The answer is the session's item count after
                ' Logout.
                If q("expired") IsNot Nothing Then Services.IsSessionExpire = q("expired") = "1"
                Services.Logout(False)
                Return context.Session.Count
            Case "SqlError"
                Try
                    ' When ValidateLogin raises no SqlException, the answer is "no error".
                    ' Otherwise the answer is what ErrorHandlingService returns for that
                    ' exception.
                    Call New DataAccessLayer.DataAccess().ValidateLogin("ravi", "secret", "HR")
                    Return "no error"
                Catch ex As SqlClient.SqlException
                    Return Services.ErrorHandlingService(ex, "validating")
                End Try
            Case "Error"
                Try
                    Throw New InvalidOperationException("boom")
                Catch ex As InvalidOperationException
                    ' The service's return value is ignored here. The answer is whatever the
                    ' session holds under "ErrorMessage" after the call.
                    Services.ErrorHandlingService(ex, "saving")
                End Try
                Return context.Session("ErrorMessage")
            Case "ErrorMessage"
                Call New Services().ErrorHandlingService(q("message"))
                Return "logged"
            Case "ErrorLogDetails"
                ' Only the id comes from the query. The range and the remaining arguments are
                ' fixed.
                Return Services.GetErrorLogDetails("Marketing", q("id"), New Date(2026, 1, 1), New Date(2026, 12, 31), "1.0", "")
            Case "BaseURL"
                Return Services.GetBaseURL()
            Case "Rights"
                ' The initializers run in order, so the first call that throws aborts the whole
                ' object and only that error is reported. NoUser repeats the Process call with an
                ' empty user id.
                Return New With {.Menu = Services.GetMenuListByRoleId("R1", 1, 0), .RoleId = Services.GetRoleIdForUser("Sales"),
                    .Process = Services.GetProcessListByUserId("u1", 2, 0, 150), .NoUser = Services.GetProcessListByUserId("", 2, 0, 150),
                    .ModulesOfRole = Services.GetModuleListByRoleId("R1", 3), .ModulesOfUser = Services.GetModuleListByUserId("u1", 3),
                    .Subscribed = Services.GetSubscribedModules(5, "R1"), .SubscribedOfUser = Services.GetSubscribedModulesByUserId("u1"),
                    .ProcessOfUser = Services.GetSubscribedModulesByUserId("u1", 2, 0, 150), .LoginStatus = Services.CheckLoginStatus("u1"),
                    .Modules = Services.GetModuleList(), .Subscription = Services.GetModuleSubscriptionByGUID(5, 109)}
            Case "UpdateLogin"
                Return Services.UpdateLogin("u1", True, 5, "127.0.0.1", "PC1", "Firefox", "Linux", "signed in", "12", Constants.MODULE_ID)
            Case "Flags"
                Return New With {.Masking = Services.CheckPhoneNumberMasking(), .Popup = Services.Marketing_ShowPopup_Pending_Followup(),
                    .PopupRight = Services.Marketing_ShowPopup_Pending_Followup_Right(), .Transfer = Services.checkIsTransfer_Enquiry_FollowupprocessRight()}
            Case "Licence"
                ' Modules reads SessionManager.AD_Modules after the licence calls in this
                ' initializer have run.
                Return New With {.Faith = CustomClasses.License_Faith("KEY-1", "5", "I1"), .Internet = CustomClasses.CheckForInternetConnection(),
                    .Usage1 = CustomClasses.License_Usage_Type1("KEY-1", "ravi", "127.0.0.1"), .Usage2 = CustomClasses.License_Usage_Type2("KEY-1", "ravi", "127.0.0.1"),
                    .Read = CustomClasses.License_Read("KEY-1"), .Modules = SessionManager.AD_Modules, .Linking = CustomClasses.License_Linking("KEY-1", "5")}
            Case "ValidateBudget"
                ' CInt and CDec throw on a missing or non-numeric value. The catch in
                ' ProcessRequest reports that as an error string.
                Return BudgetUtility.funValidateBudget(CInt(q("budget")), CDec(q("amount")))
            Case "ValidateBudgets"
                Return BudgetUtility.funValidateBudget(q("budgets"), q("amounts"))
            Case "ConsumeBudget"
                Return BudgetUtility.funConsumeBudget(Consumption(4, -5000D))
            Case "ConsumeBudgets"
                ' Two records in one call: budget 3 consumes 1200 and budget 4 gets -5000, the
                ' same record that ConsumeBudget sends alone.
                Return BudgetUtility.funConsumeBudget(New List(Of EntityFramework.BudgetConsumeRecovery) From {Consumption(3, 1200D), Consumption(4, -5000D)})
            Case "ProjectConfig"
                Return BudgetUtility.funGetProjectConfig(CInt(q("project")))
            Case "Resources"
                ' Each factory is given its own list. The answer reads the lists back, so it shows
                ' only what the constructors put into them.
                Dim common As New List(Of ResourceURL), documents As New List(Of ResourceURL), other As New List(Of ResourceURL)
                Dim commonFactory As New ResourceFactory(common)
                Dim documentsFactory As New ResourceFactory("HighriseDocumentManagement", documents)
                Dim otherFactory As New ResourceFactory("EnquiryEntry", other)
                ' Select is deferred, so ResourceHref is read only when the answer is serialized.
                ' Other reports only how many entries it got.
                Return New With {.Common = common.Select(Function(r) r.ResourceHref), .Documents = documents.Select(Function(r) r.ResourceHref), .Other = other.Count}
            Case "SaveImage", "ShowImage", "RemoveImage", "SaveDocument"
                ' The buttons start visible and the image starts with the query's URL, so the
                ' answer shows exactly what the chosen helper changed. SaveDocument touches none
                ' of them.
                Dim image As New Image With {.ImageUrl = q("imageUrl")}, upload As New ImageButton, remove As New ImageButton
                Select Case job
                    Case "SaveImage" : CommonFunctions.SaveImage("Photo", 3, 105, "/uploads/ravi.jpg", image)
                    Case "ShowImage" : CommonFunctions.ShowImage("Photo", 105, "/docs/", image, upload, remove)
                    Case "RemoveImage" : CommonFunctions.RemoveImage("Photo", 105, 3, image)
                    Case "SaveDocument" : CommonFunctions.SaveDocument("Agreement", 4, 105, "/uploads/agreement.pdf", "signed")
                End Select
                Return New With {.ImageUrl = image.ImageUrl, .Upload = upload.Visible, .Remove = remove.Visible}
            Case "SetImageName"
                Dim label As New Label()
                CommonFunctions.SetImageName(label)
                Return label.Text
            Case "ClearControl"
                ' The tree is page > panel > ("name" text box, inner panel > ("mobile" text box,
                ' "title" label)). Reading the three texts back shows whether ClearControl reaches
                ' nested controls and whether it touches labels.
                Dim page As New Page(), form As New Panel(), inner As New Panel()
                page.Controls.Add(form)
                form.Controls.Add(New TextBox With {.ID = "name", .Text = "Ravi"})
                form.Controls.Add(inner)
                inner.Controls.Add(New TextBox With {.ID = "mobile", .Text = "9800000001"})
                inner.Controls.Add(New Label With {.ID = "title", .Text = "Mr"})
                CommonFunctions.ClearControl(page.Controls)
                Return {CType(form.Controls(0), TextBox).Text, CType(inner.Controls(0), TextBox).Text, CType(inner.Controls(1), Label).Text}
            Case "CheckBoxList"
                ' A plain Page would reject rendering a list outside a server form and would
                ' require event validation during its own render. FormlessPage removes both
                ' checks.
                Dim list As New CheckBoxListWithClientValues With {.ID = "projects", .Page = New FormlessPage()}
                list.Items.Add(New ListItem("Green Acres", "1"))
                ' One item is selected, so the markup shows both the checked and the unchecked
                ' state.
                list.Items.Add(New ListItem("Blue Bay", "2") With {.Selected = True})
                Dim html As New IO.StringWriter()
                list.RenderControl(New UI.HtmlTextWriter(html))
                Return html.ToString()
            Case "Log", "Write"
                Logger.GetInstance.WriteToFile(q("text"))
                FENDETORLogger.GetInstance.WriteToFile(q("text"))
                ' "Write" stops after writing to both loggers. "Log" also lists the AppLog folder.
                If job = "Write" Then Return "written"
                ' Each entry reads "file name: content", and entries are sorted as strings. A
                ' missing AppLog folder throws inside Run, but file reads happen later, during
                ' serialization.
                Return IO.Directory.GetFiles(HostingEnvironment.ApplicationPhysicalPath & "AppLog").Select(Function(f) IO.Path.GetFileName(f) & ": " & IO.File.ReadAllText(f)).OrderBy(Function(f) f)
        End Select
        Return "unknown job"
    End Function

    ''' <summary>Renders controls alone, outside a server form and the page's own rendering.</summary>
    Private Class FormlessPage
        Inherits Page
        ''' <summary>
        ''' Disabling event validation keeps rendering from registering client values with a page
        ''' that is not itself rendering.
        ''' </summary>
        Public Sub New()
            EnableEventValidation = False
        End Sub

        ''' <summary>
        ''' Left empty so that rendering outside a form does not throw.
        ''' </summary>
        Public Overrides Sub VerifyRenderingInServerForm(ByVal control As Control)
        End Sub
    End Class

    ''' <summary>
    ''' Every record refers to the same bill with the same remark, user and computer. Only the
    ''' budget and the amount vary between calls.
    ''' </summary>
    Private Shared Function Consumption(ByVal budgetId As Integer, ByVal amount As Decimal) As EntityFramework.BudgetConsumeRecovery
        Return New EntityFramework.BudgetConsumeRecovery With {.Ref_Type = EntityFramework.BudgetRefType.SourceBILL, .Ref_Id = 55, .Remark = "bill B-17", .UserName = "ravi", .CompName = "PC1", .WB_Id = budgetId, .Amount = amount}
    End Function
End Class
