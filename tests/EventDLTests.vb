Imports BusinessLogicLayer
Imports DataAccessLayer
Imports EntityFramework

''' <summary>Events, and the CRM browse with its follow-ups.</summary>
<Collection("Database")>
Public Class EventDLTests
    ''' <summary>
    ''' The shared collection fixture, injected by xUnit.
    ''' </summary>
    Private ReadOnly Db As Database

    Public Sub New(ByVal db As Database)
        Me.Db = db
    End Sub

    <Fact>
    Public Sub EventDL_ListsTheEventsThroughIEvents()
        ' The second event has a null name and belongs to GUID 6.
        Db.Answer("SP_Web_GetEventList", "[[{'Event_Id':1,'Event':'Diwali offer','GUID':5},{'Event_Id':2,'Event':null,'GUID':6}]]")
        Dim events As IEvents = New EventDL()
        ' Through IEvents, the list takes every answered event regardless of GUID, and the null
        ' name is expected to come back as "".
        Assert.Equal({"Diwali offer", ""}, events.GetEventsList().Select(Function(e) e.Name).ToArray())
        ' With GUID 5 given, only that GUID's event is expected back.
        Assert.Equal({"Diwali offer"}, Values(New EventDL().GetEventsList(5), "Event"))
    End Sub

    <Fact>
    Public Sub EventDL_BrowsesTheCrmAndKeepsItsFollowups()
        Dim dl As New EventDL()
        Db.Answer("SP_Web_CRMBrowse", "[[{'Login_User':'ravi','Browse_As':'Enquiry','Name':'Ravi'},{'Login_User':'asha','Browse_As':'Enquiry','Name':'Asha'}]]")
        Dim filter As New CRMBrowseData With {.GUID = 5, .Login_User = "asha", .Browse_As = "Enquiry", .PageIndex = 0, .PageSize = 10}
        ' Only the row whose Login_User matches the filter's "asha" is expected to be returned.
        Assert.Equal({"Asha"}, Values(dl.GetCRMBrowseData1(filter), "Name"))

        Dim followup As New SaveFollowupFilter With {.FollowUp_Id = 0, .FollowUp_Date = "", .Employee_Id = 7, .Followup_Mode_Id = 1, .Remark = "visit", .GUID = 5,
            .Ref_Type = 1, .Ref_Id = 12, .Reminder_Flag = 0, .Reminder_Date = "2026-03-06", .Reminder_Remark = "", .Reminder_Employee_Id = 9}
        Assert.Equal(1, dl.SaveFollowup1(followup))
        ' The reminder employee reaches the procedure as a number, read back as Long.
        Assert.Equal(9L, Db.Sent("SP_Followup_InsertUpdate", "@Reminder_Employee_Id"))
        ' The empty follow-up date is sent as "", not left out or sent as null.
        Assert.Equal("", Db.Sent("SP_Followup_InsertUpdate", "@FollowUp_Date"))
    End Sub

    <Fact>
    Public Sub EventDL_BrowseGivesNothingWhenTheProcedureFails()
        Db.Answer("SP_Web_CRMBrowse", "{'error':{'number':50020,'message':'Browse failed'}}")
        ' Unlike the telephony procedures, this browse is expected to swallow the server error and
        ' return Nothing.
        Assert.Null(New EventDL().GetCRMBrowseData(5, "ravi", "1", "", "", "", "Enquiry", "", "", 7, "A", 0, 10))
    End Sub
End Class
