Imports DataAccessLayer

''' <summary>The look-up lists that fill the pages' drop-downs and menus, and the small helpers.</summary>
<Collection("Database")>
Public Class ListDLTests
    ''' <summary>
    ''' Handed in by the xUnit collection named Database, so this class never runs in parallel with
    ''' the other classes in that collection.
    ''' </summary>
    Private ReadOnly Db As Database

    Public Sub New(ByVal db As Database)
        Me.Db = db
    End Sub

    <Fact>
    Public Sub Broker1DL_MapsTheBrokers()
        ' Each answer is a JSON array of result sets, and each set is an array of row objects;
        ' here there is one set with one broker row.
        Db.Answer("SP_Web_GetBrokerList", "[[{'Broker_id':4,'Broker_Name':'Prime Realty'}]]")
        ' GetBrokerList yields a sequence whose single element is the typed list. Single throws if
        ' there is not exactly one element, and CType throws if that element is not a List(Of
        ' Broker).
        Dim brokers = CType(New Broker1DL().GetBrokerList().Single(), List(Of BusinessLogicLayer.Broker))
        ' Single also fails when more than one broker is mapped, so the count is pinned along with
        ' Broker_id 4 landing on Id.
        Assert.Equal(4, brokers.Single().Id)
        Assert.Equal("Prime Realty", brokers.Single().Name)
    End Sub

    <Fact>
    Public Sub EnquirySource1DL_MapsTheEnquiryAndInformationSources()
        ' The two rows carry GUID 5 and 6 while 5 is passed, so the Single below only holds if the
        ' GUID 6 row is left out.
        Db.Answer("SP_Web_GetEnquierySourceList", "[[{'SOEnquiry_Id':1,'SourceEnquiry':'Website','GUID':5},{'SOEnquiry_Id':2,'SourceEnquiry':'Hoarding','GUID':6}]]")
        Dim sources = CType(New EnquirySource1DL().GetEnquierySourceList(5).Single(), List(Of BusinessLogicLayer.EnquirySource))
        Assert.Equal("Website", sources.Single().Name)
        ' The information sources come from another procedure with other column names (Source_id,
        ' Source) but map onto the same EnquirySource type, with Source_id 7 landing on Id.
        Db.Answer("SP_Web_GetSourceList", "[[{'Source_id':7,'Source':'Newspaper','GUID':5}]]")
        Dim information = CType(New EnquirySource1DL().GetSOIList(5).Single(), List(Of BusinessLogicLayer.EnquirySource))
        Assert.Equal(7, information.Single().Id)
    End Sub

    <Fact>
    Public Sub EnquirySourceDL_ListsTheSources()
        Db.Answer("SP_Web_Get_EnquirySources", "[[{'EnquirySourceID':1,'Source':'Website','GUID':5},{'EnquirySourceID':2,'Source':'Hoarding','GUID':5}]]")
        ' Both rows share GUID 5, so both come back in the order of the answer.
        Assert.Equal({"Website", "Hoarding"}, Values(New EnquirySourceDL().GetAllEnquirySources(5), "Source"))
        ' The same answer serves the lookup by id: asking for id 2 must keep only the row whose
        ' EnquirySourceID is 2.
        Assert.Equal({"Hoarding"}, Values(New EnquirySourceDL().GetEnquirySource(2, 5), "Source"))
    End Sub

    <Fact>
    Public Sub EnquiryStageDL_ListsTheStages()
        Db.Answer("SP_Web_Get_EnquiryStages", "[[{'EnquiryStageID':1,'Stage':'New','GUID':5},{'EnquiryStageID':2,'Stage':'Site visit','GUID':5}]]")
        Assert.Equal({"New", "Site visit"}, Values(New EnquiryStageDL().GetAllEnquiryStages(5), "Stage"))
        ' GetEnquiryStage takes no GUID; only the id picks the row, here the stage with
        ' EnquiryStageID 2.
        Assert.Equal({"Site visit"}, Values(New EnquiryStageDL().GetEnquiryStage(2), "Stage"))
    End Sub

    <Fact>
    Public Sub Location1DL_MapsTheLocations()
        ' The rows are for GUID 5 and 6; with 5 passed, exactly one location is expected, with
        ' Location_id 3 mapped onto Id.
        Db.Answer("SP_Web_GetLocationList", "[[{'Location_id':3,'Location':'Baner','GUID':5},{'Location_id':4,'Location':'Wakad','GUID':6}]]")
        Dim locations = CType(New Location1DL().GetLocationList(5).Single(), List(Of BusinessLogicLayer.Location))
        Assert.Equal(3, locations.Single().Id)
        Assert.Equal("Baner", locations.Single().Name)
    End Sub

    <Fact>
    Public Sub Project1DL_MapsTheUsersProjects()
        ' The rows belong to two different UserId values under the same GUID; only the row of the
        ' user passed in is expected.
        Db.Answer("SP_Web_GetProjectsList", "[[{'UserId':'ravi','Projno':1,'ProjNm':'Green Acres','GUID':5},{'UserId':'asha','Projno':2,'ProjNm':'Blue Bay','GUID':5}]]")
        Dim projects = CType(New Project1DL().GetProjectList("ravi", 5).Single(), List(Of BusinessLogicLayer.Project))
        Assert.Equal("Green Acres", projects.Single().Name)
    End Sub

    <Fact>
    Public Sub MenuDL_ReadsTheMenuOfAUserType()
        ' Menus are picked by ValidForType: passing the second row's type must drop the first row.
        Db.Answer("Sp_Web_GetMenu", "[[{'ValidForType':'Admin','Menu':'Masters'},{'ValidForType':'Sales','Menu':'Enquiry'}]]")
        Assert.Equal({"Enquiry"}, Values(New MenuDL().GetMenu("Sales"), "Menu"))
    End Sub

    <Fact>
    Public Sub KnowlarityDL_ReadsTheTelephonyConfiguration()
        Dim dl As New KnowlarityDL()
        ' There are two configurations, for tenants 5 and 6; only the key of tenant 5 is expected
        ' back.
        Db.Answer("SP_WEB_GetKnowlarityConfiguration", "[[{'GUID':5,'API_Key':'k5'},{'GUID':6,'API_Key':'k6'}]]")
        Assert.Equal({"k5"}, Values(dl.GetKnowlarityConfiguration(5), "API_Key"))
    End Sub

    <Fact>
    Public Sub LicenseSubscriptionDL_KeepsTheSubscribedMenuAndMembership()
        Dim dl As New LicenseSubscriptionDL()
        Db.Answer("SP_Web_GetMenuSubcription", "[[{'ModuleID':2,'LicenseKey':'KEY-1','MenuLevel':1,'Menu':'Reports'}]]")
        Assert.Equal({"Reports"}, Values(dl.GetSubscribedMenu(2, "KEY-1", 1), "Menu"))
        ' The comma-separated menu list is sent unsplit as one @Menu value.
        Assert.Equal(1, dl.SubscribedMenuInsert(2, "KEY-1", 1, "Reports,Masters"))
        Assert.Equal("Reports,Masters", Db.Sent("SP_Web_MenuSubcriptionInsert", "@Menu"))
        ' The third argument, False, must arrive in @IsPasswordCorrect, which pins the order in
        ' which arguments map onto parameters.
        Assert.Equal(1, dl.Membership_UpdateUserInfo("/", "ravi", False, True, 5, 10, New Date(2026, 1, 2), New Date(2026, 1, 1), New Date(2026, 1, 1)))
        Assert.Equal(False, Db.Sent("aspnet_Membership_UpdateUserInfo", "@IsPasswordCorrect"))
    End Sub

    <Fact>
    Public Sub PageControlsDL_ListsPagesAndControlsAndSavesThem()
        Dim dl As New PageControlsDL()
        Db.Answer("SP_Web_GetPageList", "[[{'ModuleId':2,'Page':'Enquiry'}]]")
        Assert.Equal({"Enquiry"}, Values(dl.GetPageList(2), "Page"))
        Db.Answer("SP_Web_GetControlsList", "[[{'PageId':1,'GUID':5,'Control':'txtMobile'}]]")
        Assert.Equal({"txtMobile"}, Values(dl.GetControlsList(1, 5), "Control"))
        ' Columns are added in the order Control_Id then Mandatory, and each row is sent in that
        ' order inside @dt, so reordering them changes the expected JSON.
        Dim controls As New DataTable()
        controls.Columns.Add("Control_Id", GetType(Integer))
        controls.Columns.Add("Mandatory", GetType(Boolean))
        controls.Rows.Add(11, True)
        controls.Rows.Add(12, False)
        Assert.Equal(1, dl.SaveControls(controls, 5))
        Assert.Equal("[[11,true],[12,false]]", Db.LastCall("SP_Web_SaveControls")("@dt").ToString(Newtonsoft.Json.Formatting.None))
    End Sub

    <Fact>
    Public Sub MenuRightsDL_KeepsTheMenuPermissionsAndLogins()
        Dim dl As New MenuRightsDL()
        Db.Answer("SP_GetMenuName", "[[{'Menu':'Masters'}]]")
        Assert.Equal({"Masters"}, Values(dl.populateMenuName(), "Menu"))
        ' One menu row with a column per category; the category values are strings, not numbers.
        Dim rights As New DataTable()
        rights.Columns.Add("Menu")
        rights.Columns.Add("Admin")
        rights.Columns.Add("Sales")
        rights.Rows.Add("Masters", "1", "0")
        dl.SaveMenuRecord(2, rights)
        ' The expected @Permission is "0", the value in the last category column, while @Menu
        ' carries the row's Menu value.
        Assert.Equal("0", Db.Sent("SP_ManagePermission_InsertUpdate", "@Permission"))
        Assert.Equal("Masters", Db.Sent("SP_ManagePermission_InsertUpdate", "@Menu"))
        Db.Answer("SP_GetMenuRights", "[[{'CatId':2,'Menu':'Masters','Permission':1}]]")
        Assert.Equal({"Masters"}, Values(dl.LoadMenuRights(2), "Menu"))
        ' There are two result sets, so the result is a DataSet whose second table holds the
        ' logins.
        Db.Answer("SP_CategorywiseLogin", "[[{'Category':'Sales'}],[{'LoginName':'ravi'}]]")
        Assert.Equal("ravi", dl.GetCategorywiseLogin().Tables(1).Rows(0)("LoginName"))
        Db.Answer("SP_ValidateLogin", "[[{'LoginName':'ravi'}]]")
        Assert.Single(dl.ValidateLogin("ravi").Rows)
        ' Parameter names are taken from the dictionary keys as they stand, with the leading @
        ' included.
        dl.LoginInsert(New Dictionary(Of String, Object) From {{"@LoginName", "asha"}})
        Assert.Equal("asha", Db.Sent("Sp_Login_InsertUpdate", "@LoginName"))
    End Sub

    <Fact>
    Public Sub TaskDL_MapsTheProjectTasks()
        Dim dl As New TaskDL()
        ' CompletionDate is null here, so the mapping has to accept a missing date while still
        ' reading the flags.
        Db.Answer("SP_Web_HighriseSales_GetTaskDetails", "[[{'TaskNO':3,'TaskNM':'Plinth','is_Started':true,'is_Completed':false,'StartDate':'2026-01-01','FinishDate':'2026-03-01','ActualStartDate':'2026-01-05','CompletionDate':null}]]")
        Dim task = dl.GetTaskDetails(3)
        ' The mapped members are lower-case (tasknm, is_started), while the task list type uses
        ' TaskNo, so each mapping has its own member names.
        Assert.Equal("Plinth", task.tasknm)
        Assert.Equal(True, task.is_started)
        ' All four dates are null in this row, and the list mapping must still produce the task.
        Db.Answer("SP_Web_HighriseSales_GetTasksForProject", "[[{'ProjectNO':1,'TaskNO':3,'TaskNM':'Plinth','is_Started':true,'is_Completed':false,'StartDate':null,'FinishDate':null,'ActualStartDate':null,'CompletionDate':null}]]")
        Assert.Equal(3, dl.GetTasksForProject(1).Single().TaskNo)
        Db.Answer("SP_GetFirstLevelTasks", "[[{'projectNo':1,'TaskNM':'Foundation'}]]")
        Assert.Equal({"Foundation"}, Values(dl.GetFirstLevelTasks(1), "TaskNM"))
        Db.Answer("SP_GetChildTasks", "[[{'projectNo':1,'parentTaskNo':3,'TaskNM':'Plinth beam'}]]")
        Assert.Equal({"Plinth beam"}, Values(dl.GetChildTasks(1, 3), "TaskNM"))
    End Sub

    <Fact>
    Public Sub TaskDL_GivesNothingForAnUnknownTask()
        ' Only task 3 is in the answer; asking for task 4 must give Nothing rather than throw.
        Db.Answer("SP_Web_HighriseSales_GetTaskDetails", "[[{'TaskNO':3,'TaskNM':'Plinth'}]]")
        Assert.Null(New TaskDL().GetTaskDetails(4))
    End Sub

    <Fact>
    Public Sub AdvertismentDL_KeepsTheSourcesOfInformation()
        Dim dl As New AdvertismentDL()
        Db.Answer("SP_Source_InsertUpdate", "[[{'Source_id':21}]]")
        ' @Source_id goes in as 0 and is named in the list as an output; the method returns the
        ' Source_id of 21 that comes back.
        Assert.Equal(21, dl.InsertUpdateRecord(New Dictionary(Of String, Object) From {{"@Source", "Daily News"}, {"@Source_id", 0}}, New List(Of String) From {"@Source_id"}))
        Db.Answer("Sp_GetAllSource", "[[{'Source':'Daily News','GUID':5}]]")
        Assert.Equal({"Daily News"}, Values(dl.GetAllSource(New Dictionary(Of String, Object) From {{"@GUID", 5}}), "Source"))
        ' Two result sets, one per drop-down; the second table holds the media.
        Db.Answer("SP_GetMasterForAdvertisment", "[[{'Publication':'Daily News'}],[{'Media':'Print'}]]")
        Assert.Equal("Print", dl.FillDropdown().Tables(1).Rows(0)("Media"))
        Assert.Equal(1, dl.InsertUpdateSourceProject(New Dictionary(Of String, Object) From {{"@Source_Id", 21}, {"@Projno", 1}}))
        Db.Answer("Sp_GetSource", "[[{'Source_Id':21,'Source':'Daily News'}]]")
        Assert.Equal({"Daily News"}, Values(dl.GetAllSourceForEdit(New Dictionary(Of String, Object) From {{"@Source_Id", 21}}), "Source"))
        Db.Answer("SP_GetEnquiryCount_Source", "[[{'count':8}]]")
        ' Same pattern as the save: @count is named as an output, and its value of 8 is the
        ' result.
        Assert.Equal(8, dl.GetEnquiryCount(New Dictionary(Of String, Object) From {{"@Source_Id", 21}, {"@count", 0}}, New List(Of String) From {"@count"}))
        Db.Answer("Sp_AdvertismentIsUsed", "[[{'Source_Id':21,'Enquiries':8}]]")
        Assert.Single(dl.CheckBeforeDelete(New Dictionary(Of String, Object) From {{"@Source_Id", 21}}).Rows)
        Assert.Equal(1, dl.DeleteSourceProject(New Dictionary(Of String, Object) From {{"@Source_Id", 21}}))
        Assert.Equal(1, dl.RemoveSourceOfInformation(21))
        Assert.Equal(1, dl.DeleteRecord(New Dictionary(Of String, Object) From {{"@Source_Id", 21}}))
    End Sub

    <Fact>
    Public Sub Base64_EncodesAndObscuresNames()
        ' The expected text contains a character outside ASCII (U+092E), so the round trip fails
        ' if the encoding drops or mangles it.
        Assert.Equal("UGxvdCDgpK4=", Base64.Base64Encode("Plot " & ChrW(&H92E)))
        Assert.Equal("Plot " & ChrW(&H92E), Base64.Base64Decode("UGxvdCDgpK4="))
        ' Encrypt must change the text and Decrypt must undo it; nothing here fixes the encrypted
        ' form itself.
        Assert.Equal("Ravi", Base64.Decrypt(Base64.Encrypt("Ravi")))
        Assert.NotEqual("Ravi", Base64.Encrypt("Ravi"))
    End Sub

    ''' <summary>
    ''' These are public fields rather than properties, because the mapper is tested on fields named
    ''' like the columns.
    ''' </summary>
    Public Class Person
        Public Name As String
        Public Age As Integer
    End Class

    <Fact>
    Public Sub RowMapper_FillsPublicFieldsFromColumnsOfTheSameName()
        Dim table As New DataTable()
        table.Columns.Add("Name")
        table.Columns.Add("Age", GetType(Integer))
        table.Rows.Add("Asha", 31)
        ' A row of DBNull leaves Name as Nothing and Age at 0, the field defaults, instead of
        ' throwing on the conversion.
        table.Rows.Add(DBNull.Value, DBNull.Value)
        Dim people = New RowMapper(Of Person)().MapRows(table)
        Assert.Equal("Asha", people(0).Name)
        Assert.Equal(31, people(0).Age)
        Assert.Null(people(1).Name)
        Assert.Equal(0, people(1).Age)
    End Sub

    <Fact>
    Public Sub ListToDataTable_MakesAColumnOfEachProperty()
        ' One Location with Id 3 and Name set; the table is expected to take the type's name and
        ' one column per property.
        Dim table = New ListToDataTable().ToDataTable(New List(Of BusinessLogicLayer.Location) From {New BusinessLogicLayer.Location With {.Id = 3, .Name = "Baner"}})
        Assert.Equal("Location", table.TableName)
        Assert.Equal({"3"}, Values(table, "Id"))
        Assert.Equal({"Baner"}, Values(table, "Name"))
    End Sub
End Class
