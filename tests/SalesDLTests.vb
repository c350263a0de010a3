Imports DataAccessLayer
Imports EntityFramework

''' <summary>The marketing summary, follow-ups of enquiries and the broker network.</summary>
<Collection("Database")>
Public Class SalesDLTests
    ''' <summary>
    ''' The same shared fixture as the other "Database" tests, used through Answer and Sent.
    ''' </summary>
    Private ReadOnly Db As Database

    Public Sub New(ByVal db As Database)
        Me.Db = db
    End Sub

    <Fact>
    Public Sub DashboardDL_ReadsTheMarketingSummaryAndTheUsersProjects()
        Dim dl As New DashboardDL()
        Db.Answer("SP_MarketingSummary", "[[{'GUID':5,'Emp_id':7,'Label':'summary'},{'GUID':6,'Emp_id':7,'Label':'other'}]]")
        ' Both rows share Emp_id 7 and differ only in GUID, so only the GUID 5 row, "summary", is
        ' expected.
        Assert.Equal({"summary"}, Values(dl.Getsummary(New Date(2026, 1, 1), New Date(2026, 1, 31), 5, 7, "1"), "Label"))
        ' The end date passes through unchanged as @To_Date.
        Assert.Equal(New Date(2026, 1, 31), CDate(Db.Sent("SP_MarketingSummary", "@To_Date")))
        Db.Answer("SP_Web_GetProjectListforSales", "[[{'UserId':'ravi','GUID':5,'ProjNm':'Green Acres'}]]")
        Assert.Equal({"Green Acres"}, Values(dl.GetProjectListRolewise("ravi", 5), "ProjNm"))
    End Sub

    <Fact>
    Public Sub CustomerFollowupDL_RecordsAndListsFollowups()
        Dim dl As New CustomerFollowupDL()
        dl.Update(New Followup With {.Eid = 12, .Final_Result = 2, .Final_Remark = "booked", .Booked = 1, .Booking_Date = New Date(2026, 3, 9)})
        Assert.Equal("booked", Db.Sent("Sp_FollowUpInfo_Update", "@Final_Remark"))
        Db.Answer("Sp_Web_FollowUp_MasterData", "[[{'Mode':'Call'}],[{'Grade':'Hot'}]]")
        Assert.Equal("Hot", dl.LoadMasterData(5).Tables(1).Rows(0)("Grade"))
        Db.Answer("SP_Web_GetEnquiryDetails", "[[{'enquiry_id':12,'Name':'Ravi'}],[{'Followup':'called'}]]")
        ' The second result set holds the follow-ups, reached as Tables(1).
        Assert.Equal("called", dl.GetFollowup_EnquiryWise(12, 5).Tables(1).Rows(0)("Followup"))
        ' Both rows carry Flag 1 and differ in FollowupType. Only "Pending" is expected, and the
        ' second result set holds the record count.
        Db.Answer("SP_Web_Get_Pending_FollowupsNew", "[[{'FollowupType':'Pending','Flag':1,'Enquiry':'Ravi'},{'FollowupType':'Done','Flag':1,'Enquiry':'Asha'}],[{'RecordCount':1}]]")
        Dim pending = dl.GetPendingFollowupDetails(New Date(2026, 3, 1), New Date(2026, 3, 31), 1, 5, "", "2,3")
        Assert.Equal({"Ravi"}, Values(pending, "Enquiry"))
        ' An empty assigned-employee argument is sent as "0".
        Assert.Equal("0", Db.Sent("SP_Web_Get_Pending_FollowupsNew", "@AssignedEmployeeID"))
        ' The stage list goes through unchanged as one comma-separated string.
        Assert.Equal("2,3", Db.Sent("SP_Web_Get_Pending_FollowupsNew", "@EnquiryStageID"))
        ' Date.MinValue for both dates still returns the pending row.
        Assert.Equal({"Ravi"}, Values(dl.GetPendingFollowupDetails(Date.MinValue, Date.MinValue, 1, 5), "Enquiry"))
        ' With Date.MinValue, the from-date is sent as null.
        Assert.Null(Db.Sent("SP_Web_Get_Pending_FollowupsNew", "@FromFollowUpDate"))
        Assert.Equal(1, dl.UpdateFollowupSwitching(1, 77, 8))
        ' The third argument, 8, becomes @empid.
        Assert.Equal(8L, Db.Sent("SP_Web_FollowupSwitching_Update", "@empid"))
        Db.Answer("SP_Web_GetLoginDetailsForFollowup", "[[{'loginname':'ravi','Employee_Id':7}]]")
        Assert.Equal(7, Values(dl.GetLoginDetails("ravi", 5), "Employee_Id").Single())
        Db.Answer("SP_Web_GetFollowupEmployeeName", "[[{'Employee_id':7,'Name':'Ravi'}]]")
        Assert.Equal({"Ravi"}, Values(dl.GetFollowupEmployeeName(7, 5), "Name"))
        Db.Answer("SP_Web_GetEmployeeId", "[[{'EmpName':'Ravi','Employee_Id':7}]]")
        Assert.Equal(7, Values(dl.GetEmployeeId("Ravi", 5), "Employee_Id").Single())
        Assert.Equal(1, dl.EnquiryCancel(12, 4, "not interested"))
    End Sub

    <Fact>
    Public Sub CustomerFollowupDL_InsertAnswersTheSqlErrorAsFalse()
        ' The answer is an error object rather than rows, so the procedure raises a SQL error
        ' carrying this message.
        Db.Answer("SP_Enquiryfollowup_Insert", "{'error':{'number':50010,'message':'Enquiry is closed'}}")
        ' Insert does not throw. It answers a string that starts with "false#" followed by the SQL
        ' message.
        Assert.StartsWith("false#Enquiry is closed", New CustomerFollowupDL().Insert(New Followup With {.Eid = 12, .Fdate = Date.Today, .NextFdate = Date.Today, .StageChangeDate = Date.Today}, 3))
    End Sub

    <Fact>
    Public Sub BrokerDL_KeepsTheBrokers()
        Dim dl As New BrokerDL()
        Db.Answer("SP_Broker_InsertUpdate", "[[{'Id':90}]]")
        ' The fields are positional. The test checks only the GSTN and the GUID they produce.
        Dim fields As New ArrayList From {0, "Prime Realty", "020-1", "MG Road", "", "p@example.com", "Prime", 3, 0, 7, New Date(2026, 1, 1), 1, 4, "BR1", 2, 1, 0, "", "", New Date(1980, 5, 1), "M", "", "PAN1", "M", 0, 2, 1, "CST1", 5, "GST1", 27, "RERA1", New Date(2025, 12, 1)}
        Assert.Equal(90, dl.BrokerInsertUpdate(fields))
        Assert.Equal("GST1", Db.Sent("SP_Broker_InsertUpdate", "@GSTN_No"))
        ' Sent returns Long, so GUID 5 is expected as 5L.
        Assert.Equal(5L, Db.Sent("SP_Broker_InsertUpdate", "@GUID"))
        Db.Answer("Sp_Web_GetBrokerDetails", "[[{'Broker_id':90,'Broker_Name':'Prime Realty'}]]")
        Assert.Equal({"Prime Realty"}, Values(dl.GetBrokerDetails(90, 5), "Broker_Name"))
        Db.Answer("SP_web_GetBrokersList", "[[{'Parent_ID':90,'Broker_Category_id':2,'Broker_Name':'Sub agent'}]]")
        Assert.Equal({"Sub agent"}, Values(dl.GetBrokersList(2, 90, 5), "Broker_Name"))
        Db.Answer("SP_web_GetMastersForBroker", "[[{'Location':'Baner'}],[{'City':'Pune'}]]")
        Assert.Equal("Pune", dl.GetMastersForBroker(2, 5).Tables(1).Rows(0)("City"))
        Db.Answer("SP_Web_Get_State", "[[{'State':'Maharashtra'}]]")
        Assert.Equal({"Maharashtra"}, Values(dl.GetStates(), "State"))
    End Sub

    <Fact>
    Public Sub BrokerDL_KeepsBrokerCategoriesAndLevels()
        Dim dl As New BrokerDL()
        ' The category goes in as a positional list whose last value is the GUID. The call answers
        ' 1, with nothing primed.
        Assert.Equal(1, dl.BrokerCategoryInsertUpdate(New ArrayList From {0, "Channel partner", 0, 5}))
        Assert.Equal("Channel partner", Db.Sent("SP_BrokerCategory_InsertUpdate", "@Broker_Category"))
        Assert.Equal(1, dl.BrokerLevelInsertUpdate(New ArrayList From {0, "Gold", 2, 1, 100000, 0, 5}))
        Assert.Equal("Gold", Db.Sent("Sp_WEB_BrokerLevel_InsertUpdate", "@Broker_Level"))
        Db.Answer("SP_web_GetBrokerCategoryList", "[[{'GUID':5,'Broker_Category':'Channel partner'}]]")
        Assert.Equal({"Channel partner"}, Values(dl.GetBrokerCategoryList(5), "Broker_Category"))
        Db.Answer("SP_Web_GetBrokerCategory", "[[{'GUID':5,'Broker_Category':'Channel partner'}],[{'RecordCount':1}]]")
        Assert.Equal({"Channel partner"}, Values(dl.GetAllRecord(0, 10, 5), "Broker_Category"))
        Db.Answer("SP_Web_GetBrokerLevel", "[[{'Level':1,'BrokerCategoryId':2,'Broker_Level':'Gold'}]]")
        Assert.Equal({"Gold"}, Values(dl.GetBrokerLevel(0, 10, 5, 1, 2), "Broker_Level"))
        Db.Answer("SP_Web_Broker_Level_Count", "[[{'Count':1}]]")
        Assert.Equal(1, dl.Get_Broker_Level_Count("Gold", 0, 5))
        Db.Answer("SP_Web_Broker_Category_Count", "[[{'Count':0}]]")
        ' A primed count of 0 comes back as 0, not as a missing value.
        Assert.Equal(0, dl.Get_Broker_Category_Count("Direct", 0, 5))
        ' Both deletes are expected to answer 1, with nothing primed.
        Assert.Equal(1, dl.BrokerLevelDelete(4))
        Assert.Equal(1, dl.BrokerCategoryDelete(2))
    End Sub
End Class
