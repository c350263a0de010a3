Imports System.Web
Imports System.Web.SessionState
Imports System.Web.UI.WebControls

''' <summary>SystemWebUIWebControls' helpers that need no hosted request: a hand-made HttpContext carries their session.</summary>
Public Class PageHelperUnitTests
    ''' <summary>
    ''' Builds an HttpContext with an in-process session, so helpers that read
    ''' HttpContext.Current.Session run without a web host. Each test calls it first, replacing any
    ''' earlier context.
    ''' </summary>
    Private Shared Sub OpenSession()
        HttpContext.Current = New HttpContext(New HttpRequest("", "http://127.0.0.1/", ""), New HttpResponse(New StringWriter()))
        SessionStateUtility.AddHttpSessionStateToContext(HttpContext.Current,
            New HttpSessionStateContainer("s1", New SessionStateItemCollection(), New HttpStaticObjectsCollection(), 20, True, HttpCookieMode.UseCookies, SessionStateMode.InProc, False))
    End Sub

    <Fact>
    Public Sub CheckVaildEvent_FindsTheEventInTheSessionsList()
        OpenSession()
        ' EventList holds comma-separated event ids.
        SessionManager.EventList = "3,7"
        Assert.True(Services.CheckVaildEvent("7"))
        Assert.False(Services.CheckVaildEvent("4"))
        ' Entries are not trimmed: with "3, 7" the second entry is " 7", so "7" no longer matches.
        SessionManager.EventList = "3, 7"
        Assert.False(Services.CheckVaildEvent("7"))
    End Sub

    <Fact>
    Public Sub ResetUnusedSessionKeysInPage_RemovesThePagesEntriesFromTheSession()
        OpenSession()
        HttpContext.Current.Session(SessionKeys.dtEmployee) = "employees"
        ' Resetting for Employee.aspx removes the dtEmployee entry from the session. The key
        ' constant itself stays unchanged.
        SessionKeys.ResetUnusedSessionKeysInPage("Employee.aspx")
        Assert.Null(HttpContext.Current.Session("dtEmployee"))
        Assert.Equal("dtEmployee", SessionKeys.dtEmployee)
    End Sub

    <Fact>
    Public Sub UploadImageScript_OpensTheUploadDialogForTheRecord()
        ' The dialog URL carries the record 105 and the type id 3.
        Assert.Contains("UploadImage.aspx?DocRefID=105&DocType=Photo &DocTypeId=3 ", CommonFunctions.UploadImageScript(105, " Photo ", 3))
    End Sub

    ''' <summary>
    ''' Element type of the converted list. Its name becomes the table name, and its two properties
    ''' become the columns.
    ''' </summary>
    Public Class Project
        Public Property Id As Integer
        Public Property Name As String
    End Class

    <Fact>
    Public Sub ConstantsListToDataTable_MakesAColumnOfEachProperty()
        Dim table = New System.Web.UI.WebControls.ListToDataTable().ToDataTable(New List(Of Project) From {New Project With {.Id = 1, .Name = "Green Acres"}})
        Assert.Equal("Project", table.TableName)
        Assert.Equal({"1"}, Values(table, "Id"))
        Assert.Equal({"Green Acres"}, Values(table, "Name"))
    End Sub
End Class
