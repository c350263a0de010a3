Imports BusinessLogicLayer
Imports DataAccessLayer
Imports EntityFramework

''' <summary>Events, campaigns, campaign analysis, and the CRM browse with its follow-ups.</summary>
<Collection("Database")>
Public Class EventDLTests
    Private ReadOnly Db As Database

    Public Sub New(ByVal db As Database)
        Me.Db = db
    End Sub

    <Fact>
    Public Sub EventDL_ListsTheEventsThroughIEvents()
        Db.Answer("SP_Web_GetEventList", "[[{'Event_Id':1,'Event':'Diwali offer','GUID':5},{'Event_Id':2,'Event':null,'GUID':6}]]")
        Dim events As IEvents = New EventDL()
        Assert.Equal({"Diwali offer", ""}, events.GetEventsList().Select(Function(e) e.Name).ToArray())
        Assert.Equal({"Diwali offer"}, Values(New EventDL().GetEventsList(5), "Event"))
    End Sub

    <Fact>
    Public Sub EventDL_KeepsTheCampaigns()
        Dim dl As New EventDL()
        Assert.Equal(1, dl.SaveCampaign(0, "Monsoon", "2026-06-01", "2026-08-31", 500000, "print and web", 7, 1, 5, 1, 2, 0, "1", 3, 4))
        Assert.Equal(New Date(2026, 8, 31), CDate(Db.Sent("SP_WEB_Campaign_Insert", "@EndDate")))
        Assert.Equal(3L, Db.Sent("SP_WEB_Campaign_Insert", "@MediaGroupId"))
        Db.Answer("SP_Web_GetCampaignList_V1", "[[{'GUID':5,'ProjectId':1,'CampaignName':'Monsoon'},{'GUID':5,'ProjectId':2,'CampaignName':'Winter'}],[{'RecordCount':1}]]")
        Assert.Equal({"Monsoon"}, Values(dl.GetCampaignList(5, 1, 2, 0, 0, 10), "CampaignName"))
        Db.Answer("Sp_Web_GetDuplicateCampaign", "[[{'CampaignName':'Monsoon','GUID':5}]]")
        Assert.Single(dl.checkDuplicateCampaign("Monsoon", 5).Rows)
        Assert.Empty(dl.checkDuplicateCampaign("Summer", 5).Rows)
    End Sub

    <Fact>
    Public Sub EventDL_AnalysesCampaigns()
        Dim dl As New EventDL()
        Db.Answer("SP_Web_CampaignAnalysis_GetMasters", "[[{'Event':'Monsoon'}],[{'Media':'Print'}]]")
        Assert.Equal("Print", dl.CampaignAnalysis_GetMasters(5).Tables(1).Rows(0)("Media"))
        Db.Answer("SP_Web_CampaignAnalysis_GetDetails", "[[{'Event_Id':'1','Source':'Daily News','Enquiries':9},{'Event_Id':'2','Source':'Radio','Enquiries':2}]]")
        Assert.Equal(9, Values(dl.CampaignAnalysis_GetDetails(5, "1", "", "", "", "ravi", "1", "2026-06-01", "2026-08-31"), "Enquiries").Single())
        Db.Answer("SP_Web_CampaignAnalysis_GetSourceMasters", "[[{'Event_Id':'1','Source':'Daily News'}]]")
        Assert.Equal({"Daily News"}, Values(dl.CampaignAnalysis_GetSourceMaster(5, "1", "", ""), "Source"))
    End Sub

    <Fact>
    Public Sub EventDL_BrowsesTheCrmAndKeepsItsFollowups()
        Dim dl As New EventDL()
        Db.Answer("SP_Web_GetCRMEnquiryBrowse", "[[{'Project':'1','Enquiry':'Ravi'}],[{'RecordCount':1}]]")
        Assert.Equal({"Ravi"}, Values(dl.GetCRMEnquiryBrowse("1", "", "", "", "", "", New Date(2026, 1, 1), New Date(2026, 1, 31), 7, 0, 10, 5), "Enquiry"))
        Db.Answer("SP_Web_CRMBrowse_GetMasters", "[[{'Ref_Type':'Enquiry'}],[{'Employee':'Asha'}]]")
        Assert.Equal("Asha", dl.CRMBrowse_GetMasters(5, "ravi").Tables(1).Rows(0)("Employee"))
        Db.Answer("SP_Web_CRMBrowse", "[[{'Login_User':'ravi','Browse_As':'Enquiry','Name':'Ravi'},{'Login_User':'asha','Browse_As':'Enquiry','Name':'Asha'}]]")
        Assert.Equal({"Ravi"}, Values(dl.GetCRMBrowseData(5, "ravi", "1", "", "", "", "Enquiry", "", "", 7, "A", 0, 10), "Name"))
        Dim filter As New CRMBrowseData With {.GUID = 5, .Login_User = "asha", .Browse_As = "Enquiry", .PageIndex = 0, .PageSize = 10}
        Assert.Equal({"Asha"}, Values(dl.GetCRMBrowseData1(filter), "Name"))

        Assert.Equal(1, dl.SaveFollowup(0, "2026-03-02", 7, 1, "call back", 5, 1, 12, 1, "2026-03-05", "remind", 8))
        Assert.Equal(8L, Db.Sent("SP_Followup_InsertUpdate", "@Reminder_Employee_Id"))
        Assert.Equal(New Date(2026, 3, 5), CDate(Db.Sent("SP_Followup_InsertUpdate", "@Reminder_Date")))
        Dim followup As New SaveFollowupFilter With {.FollowUp_Id = 0, .FollowUp_Date = "", .Employee_Id = 7, .Followup_Mode_Id = 1, .Remark = "visit", .GUID = 5,
            .Ref_Type = 1, .Ref_Id = 12, .Reminder_Flag = 0, .Reminder_Date = "2026-03-06", .Reminder_Remark = "", .Reminder_Employee_Id = 9}
        Assert.Equal(1, dl.SaveFollowup1(followup))
        Assert.Equal(9L, Db.Sent("SP_Followup_InsertUpdate", "@Reminder_Employee_Id"))
        Assert.Equal("", Db.Sent("SP_Followup_InsertUpdate", "@FollowUp_Date"))
        Db.Answer("SP_Followup_InsertUpdate", "[[{'FollowUp_Id':88}]]")
        Assert.Equal(88, dl.SaveFollowupRemainder(0, "2026-03-02", 7, 1, "call back", 5, 1, 12, 1, "2026-03-05", "remind", 8))
        Db.Answer("SP_Web_GetCRMFollowups", "[[{'Ref_ID':12,'Ref_Type':1,'Remark':'call back'}]]")
        Assert.Equal({"call back"}, Values(dl.CRM_GetFollowupRemainders(12, 1, 5, 0, "ravi"), "Remark"))
    End Sub

    <Fact>
    Public Sub EventDL_BrowseGivesNothingWhenTheProcedureFails()
        Db.Answer("SP_Web_CRMBrowse", "{'error':{'number':50020,'message':'Browse failed'}}")
        Assert.Null(New EventDL().GetCRMBrowseData(5, "ravi", "1", "", "", "", "Enquiry", "", "", 7, "A", 0, 10))
    End Sub
End Class
