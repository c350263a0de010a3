Imports DataAccessLayer
Imports EntityFramework

''' <summary>The enquiry module: entry, search, follow-ups, imports, API enquiries, telephony and the audit trail.</summary>
<Collection("Database")>
Public Class EnquiryDLTests
    Private ReadOnly Db As Database

    Public Sub New(ByVal db As Database)
        Me.Db = db
    End Sub

    ''' <summary>
    ''' Returns a new Enquiry on each call. The optional text fields are empty strings, and only the
    ''' name, mobile, email, remark, rooms, project 1 and date carry values.
    ''' </summary>
    Private Shared Function Ravi() As Enquiry
        Return New Enquiry With {.EnquiryID = 0, .EnquiryName = "Ravi", .Mobile = "9800000001", .Email = "r@example.com", .Address = "", .AddressTemp = "", .PhoneOffice = "",
            .PhoneResidence = "", .Pin = "", .Organization = "", .Income = "", .Fax = "", .Designation = "", .OfficeAddress = "", .ContactPerson = "", .PhoneOffi2 = "",
            .Mobile2 = "", .Email2 = "", .Website = "", .Remark = "site visit", .RoomsRequired = "2", .PrefferedFloor = "", .RefferedProject1 = 1, .EnquiryDate = New Date(2026, 3, 1)}
    End Function

    <Fact>
    Public Sub EnquiryDL_EntersAndUpdatesAnEnquiry()
        Dim dl As New EnquiryDL()
        ' A single row answers the insert. Insert is expected to join its NewEnqID and NewEnqSrNo
        ' with "~", so 105 and 17 become "105~17".
        Db.Answer("SP_Enquiry_InsertUpdate", "[[{'NewEnqID':105,'NewEnqSrNo':17}]]")
        Assert.Equal("105~17", dl.Insert(Ravi(), "", 1, 2, 0, 5, New Date(1990, 7, 15), New Date(2015, 2, 1)))
        Assert.Equal("Ravi", Db.Sent("SP_Enquiry_InsertUpdate", "@Name"))
        ' CDate accepts the journal value whether the JSON reader hands it back as a DateTime or
        ' as date text.
        Assert.Equal(New Date(1990, 7, 15), CDate(Db.Sent("SP_Enquiry_InsertUpdate", "@Birth_date")))
        ' The procedure answers two result sets. The duplicate rows come from the first set, and
        ' the ByRef message is expected to be filled from the second set's Message column.
        Db.Answer("SP_Web_CheckDuplicate_Enq", "[[{'Existing_Enquiry':105,'Name':'Ravi'}],[{'Message':'Enquiry exists'}]]")
        Dim message As String = ""
        Assert.Single(dl.CheckDuplicateEnquiry(5, 0, "Ravi", "9800000001", "", 1, message).Rows)
        Assert.Equal("Enquiry exists", message)
        Db.Answer("SP_Web_GetEnquiry", "[[{'Enquiry_id':105,'Name':'Ravi'}],[{'Followup':'called'}]]")
        ' GetEnquiryDetails returns the whole DataSet, so the second answered table is reachable
        ' as Tables(1).
        Assert.Equal("called", dl.GetEnquiryDetails(105).Tables(1).Rows(0)("Followup"))
        Db.Answer("SP_Web_Enquiry_Count", "[[{'Count':1}]]")
        ' The method is expected to turn the single Count cell into an Integer.
        Assert.Equal(1, dl.Get_Enquiry_Count("Ravi", 0, 5))
        Db.Answer("SP_Web_Enquiry_Master_Show", "[[{'Project':'Green Acres'}],[{'Source':'Website'}]]")
        Assert.Equal("Website", dl.LoadMasterData("ravi", 5).Tables(1).Rows(0)("Source"))
        Db.Answer("Sp_Web_FollowupModeLast_Insert", "[[{'Enquiry_id':105}]]")
        ' The value returned is the Enquiry_id of the answered row, not a row count.
        Assert.Equal(105, dl.LatestFollowupModeInsert(105, "Call", "called", 7))
        ' No answer file is written for these three procedures, yet each call is expected to
        ' report 1.
        Assert.Equal(1, dl.EnquiryAlertInsert(105, 4, "Welcome", "ravi", 1, 0))
        Assert.Equal(1, dl.DocumentLinkInsertUpdate(1, 105, 33, 1, "KYC"))
        Assert.Equal(1, dl.AddRemoveEnquiryTag(105, "hot", 1, "ravi"))
        Db.Answer("SP_GetEnquiryTag", "[[{'Enquiry_Id':105,'Tag':'hot'}]]")
        Assert.Equal({"hot"}, Values(dl.GetEnquiryTag(5, 105), "Tag"))
    End Sub

    <Fact>
    Public Sub EnquiryDL_SearchesEnquiriesSendingOnlyTheFiltersThatAreSet()
        Dim dl As New EnquiryDL()
        ' Two rows are answered. Only the row whose Name matches the sent filter is expected back,
        ' so Asha's row must be left out.
        Db.Answer("SP_Web_Enquiry_Search", "[[{'Name':'Ravi','Mobile':'9800000001'},{'Name':'Asha','Mobile':'9800000002'}],[{'RecordCount':1}]]")
        ' The name is given with spaces around it. The flags are True, True, False, with login 7,
        ' page 0 and size 10.
        Dim found = dl.GetEnquirySearchResults(New Enquiry With {.EnquiryName = " Ravi "}, True, True, False, 7, 0, 10, "N", 5)
        Assert.Equal({"Ravi"}, Values(found, "Name"))
        Dim sent = Db.LastCall("SP_Web_Enquiry_Search")
        ' The name arrives trimmed: " Ravi " becomes "Ravi".
        Assert.Equal("Ravi", sent("@Name").ToString())
        ' A JSON null would come back as a JValue, not Nothing. Passing Assert.Null therefore
        ' means the key is missing from the call's parameters: filters that were not set are not
        ' sent at all.
        Assert.Null(sent("@Mobile"))
        Assert.Null(sent("@EStartDate"))
        ' With the flags True, True, False, booked is sent as 1 and open as 0.
        Assert.Equal(1, CInt(sent("@FetchBookedEnquiries")))
        Assert.Equal(0, CInt(sent("@FetchOpenEnquiries")))
        Assert.Equal(7, CInt(sent("@LoginID")))
        Call dl.GetEnquirySearchResults(New Enquiry(), False, True, True, 7, 0, 10, "N", 5)
        ' With the first flag False, the booked-enquiry parameter is expected to be left out
        ' entirely, even though the second flag is True.
        Assert.Null(Db.LastCall("SP_Web_Enquiry_Search")("@FetchBookedEnquiries"))

        ' GUID 5 has a nonzero EnquirySearchBy_TreeId (2) and GUID 6 has 0. The method is expected
        ' to report True only for the nonzero one.
        Db.Answer("SP_Web_GetEnquirySearchByTreeID", "[[{'GUID':5,'EnquirySearchBy_TreeId':2},{'GUID':6,'EnquirySearchBy_TreeId':0}]]")
        Assert.True(dl.GetEnquirySearchByTreeID(5))
        Assert.False(dl.GetEnquirySearchByTreeID(6))
        Db.Answer("SP_Web_Enquiry_Search_New", "[[{'Mobile':'9800000001','Enquiry':'Ravi'}]]")
        ' The mobile number is the only text filter given, with a date range from January to March
        ' 2026.
        Assert.Equal({"Ravi"}, Values(dl.GetEnquirySearchDetails("", 0, "9800000001", "", "", New Date(2026, 1, 1), New Date(2026, 3, 31), "", "", "", 0, 10, 5, 7), "Enquiry"))
        Db.Answer("SP_Web_EnquiryAnalysis_Details", "[[{'EnquiryStage_Id':2,'Name':'Ravi'}],[{'RecordCount':1}]]")
        Assert.Equal({"Ravi"}, Values(dl.GetEnquiryAnalysis_Details(0, 10, 2, 1, "", "", 0, 5, 7), "Name"))
        ' This overload takes an Enquiry and named string arguments. The stage id "2" and the date
        ' text "2026-03-01" must be converted before they are sent.
        Assert.Equal({"Ravi"}, Values(dl.GetEnquiryAnalysis_Details(New Enquiry(), 5, 7, 0, 10, intEnquiryStage_Id:="2", dtStageFrom:="2026-03-01"), "Name"))
        ' The key is checked exactly as written, trailing space included. It must be absent from
        ' this second call, because no enquiry start date was given.
        Assert.Null(Db.Sent("SP_Web_EnquiryAnalysis_Details", "@FromEdate "))
        ' The stage date text "2026-03-01" is expected to reach the procedure as 1 March 2026.
        Assert.Equal(New Date(2026, 3, 1), CDate(Db.Sent("SP_Web_EnquiryAnalysis_Details", "@StageFromDate")))
        Db.Answer("SP_Web_TreeviewProjects", "[[{'projno':1,'Node':'Tower A'}]]")
        Assert.Equal({"Tower A"}, Values(dl.GetUnitTreeDetails(1, 5), "Node"))
    End Sub

    <Fact>
    Public Sub EnquiryDL_ReadsTheLookUpListsOfTheEnquiryForm()
        Dim dl As New EnquiryDL()
        ' Each key is the procedure name as called. Some keys carry a database prefix; AnswersEach
        ' names the data file after the last dot-separated part. For example,
        ' "AdminTool..SP_Web_GetMandatoryData" splits into "AdminTool", "" and
        ' "SP_Web_GetMandatoryData", so the file is SP_Web_GetMandatoryData.json.
        Dim lists As New Dictionary(Of String, Func(Of DataTable)) From {
            {"SP_Web_GetEmployeeName", Function() dl.GetEmployeeName(7, 5)}, {"SP_Web_GetTitleConfig", Function() dl.GetTitleConfig(5)},
            {"SP_Web_GetLatestFollowup", Function() dl.GetLatestFollowup(105)},
            {"Sp_Web_GetBrokerDtlByBrokerID", Function() dl.GetBrokerDetailsByBrokerID(90)}, {"SP_Web_GetCustNameforTempBooking", Function() dl.GetCustomerForTempBooking(1, 11, 5)},
            {"SP_WEB_GetAllEmployeesByGUID", Function() dl.GetAllEmployeesByGUID(5)}, {"SP_Web_EnquiryName_Show", Function() dl.LoadEnquiryName(5)},
            {"SP_Web_CheckUserRight", Function() dl.CheckUserRights("ravi", 4, 5)}, {"SP_Web_GetProspectLocationList", Function() dl.GetProspectLocationList(5, 2)},
            {"SP_Web_GetCityList", Function() dl.GetCityList(5)}, {"SP_Web_GetCommunityList", Function() dl.GetCommunityList(5)},
            {"SP_Web_GetNationalityList", Function() dl.GetNationalityList(5)}, {"SP_Web_GetOccupationList", Function() dl.GetOccupationList(5)},
            {"SP_Web_GetOrganizationList", Function() dl.GetOrganizationList(5)}, {"SP_Web_GetUNITTYPEList", Function() dl.GetUNITTYPEList(5)},
            {"SP_Web_GetRoomsList", Function() dl.GetRoomsList(5)}, {"SP_Web_GetArea_RequirementList", Function() dl.GetAreaRequirementList(5)},
            {"SP_Web_GetParkingList", Function() dl.GetParkingList(5)}, {"SP_Web_GetLocationList", Function() dl.GetLocationList(5)},
            {"SP_Web_GetFloorList", Function() dl.GetFloorList(2, 5)}, {"SP_Web_GetBudgetList", Function() dl.GetBudgetList(5)},
            {"SP_Web_GetSourceFundingList", Function() dl.GetSourceFundingList(5)}, {"SP_Web_GetFinanceList", Function() dl.GetFinanceList(5)},
            {"SP_Web_GetEnquirytypeList", Function() dl.GetEnquirytypeList(5)}, {"SP_Web_GetBrokerList", Function() dl.GetBrokerList(5)},
            {"SP_Web_GetPrimarySourceList", Function() dl.GetPrimarySourceList(5)}, {"SP_Web_GetSecondarySourceList", Function() dl.GetSecondarySourceList(1, 5)},
            {"SP_Web_GetProjectSourcebyVirtualNo", Function() dl.GetProjectSourcebyVirtualNo(5, "020-1")},
            {"SP_Web_GetSourceList_ForEnquiry", Function() dl.GetSourceList_ForEnquiry(5, "020-1", 1, 2, 105, New Date(2026, 3, 1))},
            {"SP_Web_GetSourceList", Function() dl.GetSourceList(5, "020-1", 1, 2)}, {"SP_Web_GetMediaFromSourceList", Function() dl.GetMediaFromSourceList(5, 21, 9)},
            {"SP_Web_GetMediaGroupFromMediaList", Function() dl.GetMediaGroupFromMediaList(5, 21, 9)}, {"SP_Web_GetFirstQuestionList", Function() dl.GetFirstQuestionList(5)},
            {"SP_Web_GetAction_TakenList", Function() dl.GetActionTakenList(5)}, {"SP_Web_GetProjectsList", Function() dl.GetProjectsList("ravi", 5)},
            {"SP_Web_GetAllProjects", Function() dl.GetAllProjectsList(5)}, {"SP_Web_GetSalesPointsList", Function() dl.GetSalesPointsList(5)},
            {"SP_Web_GetTitleList", Function() dl.GetTitleList(5)}, {"SP_Web_GetsourceEnquiryList", Function() dl.GetsourceEnquiryList(5)},
            {"SP_Web_GetBuildingsList", Function() dl.GetBuildingsList(5)}, {"SP_Web_GetEducationList", Function() dl.GetEducationList(5)},
            {"Sp_web_GetDocumentListGroupWise", Function() dl.GetDocumentListGroupWise(1, 105, 5)}, {"Sp_web_GetDocumentGroupList", Function() dl.GetDocumentGroupList(5)},
            {"SP_Web_GetUpdatedData", Function() dl.GetUpdatedData()},
            {"Sp_Web_GetEnquiryStageList", Function() dl.GetEnquiryStageList(5)}, {"SP_Web_GetSOEBySourceOfInfo", Function() dl.GetSOEnqBySorceOfInfo(4, 5)},
            {"SP_web_GetSourceDetails", Function() dl.GetSources(105)}, {"SP_Web_GetParkingLevel", Function() dl.GetParkingLevel(5)},
            {"SP_Web_GetParkingType", Function() dl.GetParkingType(5)}, {"AdminTool..SP_Web_GetMandatoryData", Function() dl.GetMandatoryData(1, 2, 5)},
            {"HighriseAlerts..SP_Web_GetAlertTray", Function() dl.GetAlertTray(5)},
            {"HighriseCRM..SP_Web_GetCampaign_Recipients", Function() dl.GetCampaignRecipients(1, "2,3", 5, 0, 10)},
            {"HighriseCRM..SP_Web_GetProspect_Category_Multiple", Function() dl.GetCategoryMultiple("Investor", 5)}}
        ' Each procedure is answered just before its call, and the returned Label must equal its
        ' own key. A method that called a different procedure would return that procedure's label,
        ' or no row, and fail here.
        Db.AnswersEach(lists)
        ' DataSet results are checked the same way; Values reads only their first table.
        Dim sets As New Dictionary(Of String, Func(Of DataSet)) From {
            {"SP_Web_EnqAnalysis_Master_StageSearch", Function() dl.LoadEnqAnalysisStageSearch(5)}, {"SP_Web_EnqAnalysis_Master_OfficialSearch", Function() dl.LoadEnqAnalysisOfficialSearch("ravi", 5)},
            {"SP_Web_EnqAnalysis_Master_ReqSearch", Function() dl.LoadEnqAnalysisREQSearch(5)}, {"SP_Web_EnqAnalysis_Master_PersonSearch", Function() dl.LoadEnqAnalysisPersonalInfoSearch(5)},
            {"SP_Web_GetProspect_Category", Function() dl.GetCategory("Investor")}}
        Db.AnswersEach(sets)
    End Sub

    <Fact>
    Public Sub EnquiryDL_ReadsTheDownlinesFollowUpsAndTheMisDashboard()
        Dim dl As New EnquiryDL()
        Db.Answer("SP_Web_Get_Enquiry_Followup", "[[{'Emp_id':7,'Pending':3}],[{'Done':5}]]")
        ' The Done count is read from the second result set.
        Assert.Equal(5, dl.GetDownlineEmployeeFollowUp(7).Tables(1).Rows(0)("Done"))
        Db.Answer("Sp_Web_Marketing_MyDashboard", "[[{'Employee_id':7,'Enquiries':12}]]")
        ' Single() fails unless the dashboard returns exactly one row.
        Assert.Equal(12, Values(dl.GetMISData(7, 5), "Enquiries").Single())
    End Sub

    <Fact>
    Public Sub EnquiryDL_ImportsEnquiriesFromExcel()
        Dim dl As New EnquiryDL()
        ' The import row is positional: 41 empty strings, so indexes 0 to 40 exist before any of
        ' them is assigned.
        Dim row As New ArrayList(Enumerable.Repeat(Of Object)("", 41).ToList())
        ' Only the name, mobile, index 39 and the mandatory-field list at index 40 are filled in.
        row(6) = "Ravi" : row(10) = "9800000001" : row(39) = 5 : row(40) = "Name,MoblNo"
        Db.Answer("Sp_ImportFromExcel", "[[{'Message':'Imported'}]]")
        Assert.Equal("Imported", dl.EnquiryImportFromExcel(row))
        ' The text at index 40 is expected to reach the procedure unchanged.
        Assert.Equal("Name,MoblNo", Db.Sent("Sp_ImportFromExcel", "@Mandetory_Fields"))
        ' Two sheet rows are given, and the second has a blank name.
        Dim sheet As New Leads.ExcelInfo With {.GUID = 5, .lstExcelData = New List(Of Leads.ExcelInfo.ExcelRow) From {
            New Leads.ExcelInfo.ExcelRow With {.Name = "R1", .Mobile = "9800000001"}, New Leads.ExcelInfo.ExcelRow With {.Name = "", .Mobile = "9800000002"}}}
        Db.Answer("SP_Web_ExcelImport_RowWise", "[[{'Imported':2}]]")
        Assert.Equal(2, Values(dl.SaveLeads(sheet, "3", Nothing, Nothing, Nothing, Nothing), "Imported").Single())
        ' The rows are sent together in one parameter, each value followed by a bullet
        ' (ChrW(8226)). The blank name is expected to become "N/A", so "R1" and "" give "R1•N/A•".
        Assert.Equal("R1" & ChrW(8226) & "N/A" & ChrW(8226), Db.Sent("SP_Web_ExcelImport_RowWise", "@Name"))
        ' The category is given as the text "3" but must be sent as a number. The JSON reader
        ' returns whole numbers as Long, hence 3L.
        Assert.Equal(3L, Db.Sent("SP_Web_ExcelImport_RowWise", "@Category1"))
        Db.Answer("SP_web_GetMastersForExcel", "[[{'Project':'Green Acres'}],[{'Source':'Website'}]]")
        Assert.Equal(2, dl.GetMastersForExcel(5).Tables.Count)
        ' No answer is written, and the delete is expected to report 1.
        Assert.Equal(1, dl.DeleteTmpEnquiry())
        Db.Answer("SP_Web_TempEnquiry_InsertUpdate", "[[{'NewEnqID':3}]]")
        ' The temporary enquiry returns the NewEnqID of the answered row, 3.
        Assert.Equal(3, dl.InsertTempEnquiry("ravi", "PC1", "Enquiries", 17, "2 BHK", "", "", New Date(2026, 3, 1), "Asha", "Call", New Date(2026, 3, 5), "Asha", Ravi(), "2", "1", 1,
            "", "Pune", "", "", "", "", "", "", "", "", "", "", "Website", "", "", "", "N", "Green Acres", "A-101", "Open"))
        ' The project is sent by name ("Green Acres"), not by the numeric project of the Enquiry.
        Assert.Equal("Green Acres", Db.Sent("SP_Web_TempEnquiry_InsertUpdate", "@Reffered_project1"))
    End Sub

    <Fact>
    Public Sub EnquiryDL_TakesEnquiriesFromLeadApis()
        Dim dl As New EnquiryDL()
        Db.Answer("SP_web_NK_Enquiry_API_Insert", "[[{'Result':'Enquiry 106 created'}]]")
        Dim lead As New APIEnquiryEntity With {.Name = "Kiran", .Email = "k@example.com", .Mobile = "9800000003", .Site = "Green Acres", .Source = "Portal", .Portal_ID = 2, .Enquiry_Id = 0}
        ' The insert is expected to return the procedure's Result text as it is.
        Assert.Equal("Enquiry 106 created", dl.Enquiry_InsertAPI(lead))
        ' The lead's Site is expected to travel as the @Project parameter.
        Assert.Equal("Green Acres", Db.Sent("SP_web_NK_Enquiry_API_Insert", "@Project"))
        ' No answer is written, and the config save is expected to report 1.
        Assert.Equal(1, dl.LeadConfigInsertUpdate(0, "Portal", "http://127.0.0.1/leads", "key", "user", "pass", "p1", "", 1, 5))
        Db.Answer("SP_Web_GetLeadAPIConfig", "[[{'GUID':5,'ServiceProvide':'Portal'}]]")
        Assert.Equal({"Portal"}, Values(dl.GetLeadPullAPIConfig(5), "ServiceProvide"))
        Db.Answer("SP_WEB_GetLeadAPIConfigDetail", "[[{'Config_ID':1,'API_URL':'http://127.0.0.1/leads'}]]")
        Assert.Equal({"http://127.0.0.1/leads"}, Values(dl.GetLeadPullAPIConfigDetail(1), "API_URL"))
    End Sub

    <Fact>
    Public Sub EnquiryDL_RecordsAndLooksUpTelephonyCalls()
        Dim dl As New EnquiryDL()
        ' An empty DataTable is expected to make this save throw, whatever the exception type.
        Assert.ThrowsAny(Of Exception)(Function() dl.SaveKnowlarity_Temp(New DataTable(), 105, 0, 5))
        ' One lambda is reused, so the same call can be made first against the default answer and
        ' then against the error answer. The start and end times are 65 seconds apart, matching
        ' the duration argument.
        Dim synchronize = Function() dl.SynchronizeCallData_API("020-1", "key", "Phone", "9800000009", "Incoming", New Date(2026, 3, 1, 10, 0, 0), "u-1", 65, "9800000001", "k", "konnect",
            New Date(2026, 3, 1, 10, 1, 5), "", "", "+05:30", "", 1, 5)
        Assert.Equal(1, synchronize())
        ' The duration reaches the procedure as a whole number; the JSON reader returns it as
        ' Long.
        Assert.Equal(65L, Db.Sent("SP_Web_SynchronizeCallData_API", "@call_duration"))
        Db.Answer("SP_Web_SynchronizeCallData_API", "{'error':{'number':2627,'message':'Duplicate call'}}")
        ' The server error is expected to surface as a SqlException, not to be swallowed into a
        ' return value.
        Assert.Throws(Of SqlClient.SqlException)(synchronize)
        ' The error answer is removed so that later calls of this procedure, in this test or in
        ' others sharing the folder, get the default answer again.
        File.Delete(Path.Combine(Db.Folder, "SP_Web_SynchronizeCallData_API.json"))
        ' Telephony look-ups, checked procedure by procedure through the shared Label check.
        Dim tables As New Dictionary(Of String, Func(Of DataTable)) From {
            {"SP_Web_SwapPhysicalNymber", Function() dl.SwapPhysicalNymber(1, "S", 2)}, {"SP_Web_GetVirtualNoList", Function() dl.GetVirtuaNoData(5)},
            {"SP_Web_GetAgentList", Function() dl.GetAgentList(5)}, {"sp_web_Get_GetEmployeeeDataByPhysicalno", Function() dl.GetEmployeeeDataByPhysicalno(5)},
            {"Sp_web_GetUnEnquiryCallData", Function() dl.GetUnEnquiryCallData("9800000009", "", "", "", "", "", 0, 5)},
            {"SP_Web_get_Knowlarity_Temp", Function() dl.GetKnowlarityTemp(105, 0, 5)},
            {"SP_Web_GetPhysicalNumberWithVirtualByEmpID", Function() dl.GetPhysicalNumberWithVirtualByEmpID(7, "9800000001", "020-1", 5)},
            {"SP_Web_GetPhysicalNumberByVirtualNumber", Function() dl.GetPhysicalNumberByVirtualNumber("020-1", 5)}}
        Db.AnswersEach(tables)
        Db.Answer("SP_Web_GetMissedCallEntries", "[[{'Call_Type':1,'Caller':'9800000009'}],[{'RecordCount':1}]]")
        ' The missed-call list comes from the first of two answered tables; the second holds a
        ' record count.
        Assert.Equal({"9800000009"}, Values(dl.GetMissedCallList(1, 1, 0, New Date(2026, 3, 1), New Date(2026, 3, 31), 0, 10, 5, 0, "020-1", 0), "Caller"))
        ' None of these updates has an answer file, and each is expected to report 1.
        Assert.Equal(1, dl.UpdateTransferEnquiryCall("u-1", 8, 7))
        Assert.Equal(1, dl.UpdateUnEnquiryCallData("u-1", 105, 77))
        Assert.Equal(1, dl.UpdateRecordingUrl("http://127.0.0.1/r.mp3", "r.mp3", "u-1"))
        Assert.Equal(1, dl.UpdateCallFlow("020-1", 5, "sequential"))
        Assert.Equal(1, dl.UpdateSequence(1, 41, 50, "sequential", "020-1"))
        Assert.Equal(1, dl.DeleteCall("u-1"))
    End Sub

    ''' <summary>A call detail record as the telephony provider posts it.</summary>
    Private Shared Function CallRecord(ByVal ParamArray values As Object()) As DataTable
        ' Columns added by name alone get the String type, so every value, the duration included,
        ' is stored as text.
        Dim cdr As New DataTable()
        ' The column order fixes where each positional ParamArray value lands in the row.
        For Each column In {"dispnumber", "caller_id", "call_type", "business_call_type", "resource_url", "destination", "start_time", "end_time", "uuid", "call_duration", "timezone_offset"}
            cdr.Columns.Add(column)
        Next
        cdr.Rows.Add(values)
        Return cdr
    End Function

    <Fact>
    Public Sub SaveKnowlarity_Temp_CDR_MarksAnUnansweredIncomingCallAsMissed()
        ' The record describes an incoming call with business type NO_ANSWER and an empty
        ' recording URL.
        Dim cdr = CallRecord("020-1", "9800000009", "Incoming", "NO_ANSWER", "", "", "", "", "u-3", "0", "+05:30")
        Assert.Equal(1, New EnquiryDL().SaveKnowlarity_Temp_CDR(cdr, 105, 77, 5, ""))
        ' From the type NO_ANSWER on an incoming call, the saved @type is expected to be "Call
        ' Missed".
        Assert.Equal("Call Missed", Db.Sent("SP_Knowlarity_Temp_CDR_Insert", "@type"))
        Assert.Equal("", Db.Sent("SP_Knowlarity_Temp_CDR_Insert", "@Recording_url"))
    End Sub

    <Fact>
    Public Sub SaveKnowlarity_Temp_CDR_SavesAnAnsweredCallWhoseRecordingCannotBeHadWithoutOne()
        ' The first pass has no recording URL. The second points at the local host on the port
        ' from Program.FreePorts. The test expects both saves to succeed.
        For Each recording In {"", "http://127.0.0.1:" & Program.FreePorts() & "/r.mp3"}
            Dim cdr = CallRecord("020-1", "9800000009", "Outgoing", "Phone", recording, "9800000001", "", "", "u-4", "65", "+05:30")
            ' The last argument is the data folder with a trailing "/", passed as a directory
            ' path.
            Assert.Equal(1, New EnquiryDL().SaveKnowlarity_Temp_CDR(cdr, 105, 77, 5, Db.Folder & "/"))
            ' In both cases the stored recording URL is expected to be empty.
            Assert.Equal("", Db.Sent("SP_Knowlarity_Temp_CDR_Insert", "@Recording_url"))
        Next
        Db.Answer("SP_Knowlarity_Temp_CDR_Insert", "{'error':{'number':2627,'message':'Duplicate call'}}")
        ' A duplicate-key error from the insert is expected to surface as a SqlException.
        Assert.Throws(Of SqlClient.SqlException)(Function() New EnquiryDL().SaveKnowlarity_Temp_CDR(CallRecord("020-1", "9800000009", "Incoming", "NO_ANSWER", "", "", "", "", "u-3", "0", "+05:30"), 105, 77, 5, ""))
        ' The error answer is removed so it does not affect later tests that share the folder.
        File.Delete(Path.Combine(Db.Folder, "SP_Knowlarity_Temp_CDR_Insert.json"))
    End Sub
End Class
