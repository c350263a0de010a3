Imports DataAccessLayer
Imports EntityFramework

''' <summary>Marketing: campaigns, media and their sources, agencies, bills with their budget, and the masters.</summary>
<Collection("Database")>
Public Class MediaTransactionDLTests
    Private ReadOnly Db As Database
    ''' <summary>
    ''' Collects every entry handed to a delegate made by Consume. xUnit builds a new instance per
    ''' test, so each test starts with this list empty.
    ''' </summary>
    Private ReadOnly Consumed As New List(Of BudgetConsumeRecovery)

    Public Sub New(ByVal db As Database)
        Me.Db = db
    End Sub

    ''' <summary>A bill as the bill pages hand it over: 47 positions, budget 4, amount 5000, recovery of 1200 from budget 3.</summary>
    Private Shared Function Bill(ByVal recover As Integer) As ArrayList
        ' Enumerable.Repeat fills all 47 slots with a boxed Integer 0, so slots not set below hold
        ' 0 rather than Nothing.
        Dim list As New ArrayList(Enumerable.Repeat(Of Object)(0, 47).ToList())
        ' Slot meanings are fixed by position; moving a value to another index changes what is
        ' read for every parameter built from it.
        list(1) = 21 : list(2) = New Date(2026, 3, 1) : list(3) = "B-17" : list(4) = New Date(2026, 3, 1) : list(10) = 5000D : list(21) = 5000D : list(27) = "March insert"
        ' Slot 43 is sent as @TDS_Account_No by SaveMediaBills, as the allocation test checks.
        list(39) = 4 : list(40) = 5000D : list(41) = "ravi" : list(42) = "PC1" : list(43) = "Daily News" : list(44) = recover : list(45) = 1200D : list(46) = 3
        Return list
    End Function

    ''' <summary>
    ''' The delegate records the entry before answering, so a refused entry still shows up in
    ''' Consumed.
    ''' </summary>
    Private Function Consume(ByVal answer As Boolean) As delConsumeBudgetSingle
        Return Function(entry As BudgetConsumeRecovery)
                   Consumed.Add(entry)
                   Return answer
               End Function
    End Function

    ''' <summary>
    ''' Accepts every budget and amount, so in the tests that use it only the consume step can fail.
    ''' </summary>
    Private Shared ReadOnly Validates As delValidateBudgetSingle = Function(budgetId As Integer, amount As Decimal) True

    <Fact>
    Public Sub SaveSourceBills_WritesTheBillAndConsumesItsBudgetInOneTransaction()
        ' The insert answers with Bill_Id 55, which becomes the Ref_Id of every budget entry.
        Db.Answer("SP_SourceBill_InsertUpdate", "[[{'Bill_Id':55}]]")
        Dim response = New MediaTransactionDL().SaveSourceBills(Bill(1), Validates, Consume(True), True)
        Assert.True(response.IsSuccess)
        Assert.Equal("Success", response.ClientMessage)
        ' Only the last three journal entries are compared: the insert must sit between the begin
        ' and the commit.
        Assert.Equal({"BEGIN TRANSACTION", "SP_SourceBill_InsertUpdate", "COMMIT"}, Db.Journal().Skip(Db.Journal().Length - 3).ToArray())
        Assert.Equal("B-17", Db.Sent("SP_SourceBill_InsertUpdate", "@Bill_No"))
        ' Two entries in this order: the recovery from budget 3 first, then the main budget 4.
        Assert.Equal({3, 4}, Consumed.Select(Function(c) c.WB_Id).ToArray())
        ' Both amounts are negative, so the 1200 recovered and the 5000 spent are each entered as
        ' a minus against their budget.
        Assert.Equal({-1200D, -5000D}, Consumed.Select(Function(c) c.Amount).ToArray())
        Assert.All(Consumed, Sub(c) Assert.Equal(55, c.Ref_Id))
        Assert.Equal("Budget Consumed against bill No - B-17", Consumed(1).Remark)
    End Sub

    <Fact>
    Public Sub SaveSourceBills_RollsBackAndFailsOnABudgetException()
        ' The validator throws a BudgetException, and the response must carry that exception's
        ' ClientMessage.
        Dim refuse As delValidateBudgetSingle = Function(budgetId As Integer, amount As Decimal)
                                                    Throw New BudgetException(New BaseResponse With {.IsSuccess = False, .ClientMessage = "Insuficient Released Budget", .Data = budgetId})
                                                End Function
        Dim response = New MediaTransactionDL().SaveSourceBills(Bill(0), refuse, Consume(True), True)
        Assert.False(response.IsSuccess)
        Assert.Equal("Insuficient Released Budget", response.ClientMessage)
        ' The journal ends with the begin followed straight by the rollback, so no procedure ran
        ' once validation failed, and nothing was consumed.
        Assert.Equal({"BEGIN TRANSACTION", "ROLLBACK"}, Db.Journal().Skip(Db.Journal().Length - 2).ToArray())
        Assert.Empty(Consumed)
    End Sub

    <Fact>
    Public Sub SaveMediaBills_SendsTheAllocationAndRollsBackWhenTheRecoveryIsRefused()
        Dim allocation As New DataTable()
        allocation.Columns.Add("Project_Id", GetType(Integer))
        allocation.Columns.Add("Amount", GetType(Decimal))
        ' Two allocation rows of project id and amount, which add up to the bill's 5000.
        allocation.Rows.Add(1, 3000D)
        allocation.Rows.Add(2, 2000D)
        Db.Answer("SP_WEB_SourceBill_InsertUpdate", "[[{'Bill_Id':56}]]")
        ' Consume(False) refuses the first entry offered, so the call must end with Fail and a
        ' rollback.
        Dim response = New MediaTransactionDL().SaveMediaBills(Bill(1), allocation, Validates, Consume(False), True)
        Assert.False(response.IsSuccess)
        Assert.Equal("Fail", response.ClientMessage)
        Assert.Equal("ROLLBACK", Db.Journal().Last())
        ' The allocation goes out as @SourceBillAllocation, one array per row in column order,
        ' with the decimals written with a fraction.
        Assert.Equal("[[1,3000.0],[2,2000.0]]", Db.LastCall("SP_WEB_SourceBill_InsertUpdate")("@SourceBillAllocation").ToString(Newtonsoft.Json.Formatting.None))
        Assert.Equal("Daily News", Db.Sent("SP_WEB_SourceBill_InsertUpdate", "@TDS_Account_No"))
        ' Only the recovery entry of -1200 was offered, so a refusal stops before the main budget
        ' is touched.
        Assert.Equal(-1200D, Consumed.Single().Amount)
    End Sub

    <Fact>
    Public Sub DeleteBillDetails_DeletesTheBillAndRecoversItsBudget()
        ' Six positions: the bill id 55, its number, two texts, budget 4 and amount 5000.
        Dim response = New MediaTransactionDL().DeleteBillDetails(New ArrayList From {55, "B-17", "ravi", "PC1", 4, 5000D}, Validates, Consume(True), True)
        Assert.True(response.IsSuccess)
        Assert.Equal({"BEGIN TRANSACTION", "SP_Source_Bill_Delete", "COMMIT"}, Db.Journal().Skip(Db.Journal().Length - 3).ToArray())
        ' Deleting gives the amount back: the single entry is +5000 against bill 55, the opposite
        ' sign of the save.
        Assert.Equal(5000D, Consumed.Single().Amount)
        Assert.Equal(55, Consumed.Single().Ref_Id)
    End Sub

    <Fact>
    Public Sub MediaTransactionDL_KeepsTheCampaignEvents()
        Dim dl As New MediaTransactionDL()
        Db.Answer("SP_Advertisement_Event_InsertUpdate", "[[{'Event_Id':'61'}]]")
        ' The answer gives Event_Id as the text '61', but SaveEvent returns the number 61.
        Assert.Equal(61, dl.SaveEvent(New ArrayList From {"0", "Monsoon", New Date(2026, 6, 1), New Date(2026, 8, 31), 500000, "", 7, 5}))
        Assert.Equal("Monsoon", Db.Sent("SP_Advertisement_Event_InsertUpdate", "@Description"))
        Db.Answer("SP_Web_GetEventDetails", "[[{'EVENT_ID':61,'Description':'Monsoon'}]]")
        Assert.Equal({"Monsoon"}, Values(dl.GetEventDetails(61, 5), "Description"))
        Db.Answer("SP_Web_GetEventList", "[[{'GUID':5,'Event':'Monsoon'}]]")
        Assert.Equal({"Monsoon"}, Values(dl.GetEventList(5), "Event"))
        Db.Answer("SP_Web_GetAllEvents", "[[{'GUID':5,'Event':'Monsoon'}],[{'RecordCount':1}]]")
        Assert.Equal(1, dl.GetAllEvents(0, 10, 5).Tables(1).Rows(0)("RecordCount"))
        Db.Answer("SP_Web_GetEmployeeList", "[[{'GUID':5,'Employee':'Asha'}]]")
        Assert.Equal({"Asha"}, Values(dl.GetManagerList(5), "Employee"))
        Db.Answer("SP_Web_Advertisement_Event_Update", "[[{'Count':1}]]")
        Assert.Equal(1, dl.Get_Advertisement_Event_Update("Monsoon", 0, 5))
        Db.Answer("SP_Web_GetBudgetAmount", "[[{'EVENT_ID':61,'Budget':500000}]]")
        Assert.Equal(500000, Values(dl.GetBudgetAmount(61, 5), "Budget").Single())
        ' The delete answer is an error object instead of result sets; DeleteCampaign returns a
        ' string containing its message instead of throwing.
        Db.Answer("SP_WEB_Campaign_Delete", "{'error':{'number':547,'message':'Campaign has sources'}}")
        Assert.Contains("Campaign has sources", dl.DeleteCampaign(New Dictionary(Of String, Object) From {{"@CampaignId", 61}}))
    End Sub

    <Fact>
    Public Sub MediaTransactionDL_KeepsMediaSourcesAndAgencies()
        Dim dl As New MediaTransactionDL()
        Db.Answer("SP_ADVERTISEMENT_MEDIA_GROUP_InsertUpdate", "[[{'Media_Group_Id':8}]]")
        ' The saved group id 8 is used as slot 1 of the media save that follows.
        Assert.Equal(8, dl.SaveMedia(New ArrayList From {0, "Print", "", 5}))
        Db.Answer("SP_Advertisement_Media_InsertUpdate", "[[{'Media_Id':9}]]")
        Assert.Equal(9, dl.Advertisement_Media_InsertUpdate(New ArrayList From {0, 8, "Newspaper", ""}))
        Db.Answer("SP_ADVERTISEMENT_AGENCY_InsertUpdate", "[[{'Agency_Id':12}]]")
        ' Seventeen slots, with agency id 0 first and GUID 5 in slot 11.
        Assert.Equal(12, dl.SaveAgency(New ArrayList From {0, "Ads Inc", "MG Road", 2, "020-1", "9800000001", "a@example.com", "", "Kiran", "", "", 5, "GST1", 27, "PAN1", "", ""}))
        dl.AdvertisementAgencyMediaInsertUpdate(New ArrayList From {12, 9})
        ' The media id of the agency link is recorded as a Long.
        Assert.Equal(9L, Db.Sent("SP_Advertisement_Agency_Media_InsertUpdate", "@Media_Id"))
        dl.AdvertisementAgencyMediaDelete(New ArrayList From {12, 9})
        Db.Answer("SP_Web_GetMediaTransactionList", "[[{'Source':'Daily News','Status':1}],[{'RecordCount':1}]]")
        Assert.Equal({"Daily News"}, Values(dl.GetMediaTransactionList(0, 10, 5, "Daily News", 1, 61, 8, 9), "Source"))
        Db.Answer("SP_Web_GetMediaTransactionEntryDetails", "[[{'SOURCE_Id':21,'Source':'Daily News'}]]")
        Assert.Equal({"Daily News"}, Values(dl.GetMediaTransactionEntryDetails(21, 5), "Source"))
        Db.Answer("SP_Web_GetSourceofInfo", "[[{'SOURCE_Id':21,'Enquiries':4}]]")
        Assert.Equal(4, Values(dl.GetSourceofInfoCount(21, 5), "Enquiries").Single())
        Db.Answer("SP_Web_MediaIsUsed", "[[{'Description':'Newspaper','Media_Group_Id':8}]]")
        Assert.Single(dl.MediaIsUsed("Newspaper", 8).Rows)
        Db.Answer("SP_Web_ADV_AGENCY_Count", "[[{'Count':0}]]")
        Assert.Equal(0, dl.Get_ADV_AGENCY_Count("Ads Inc", 0, 2))
        ' Keys name the procedure each read goes to, and one fixture call then handles all of
        ' them.
        Dim lists As New Dictionary(Of String, Func(Of DataTable)) From {
            {"SP_Web_GetAdvertisementTreeview", Function() dl.GetAdvertisementTreeview(5)},
            {"SP_Web_GetMediaDetails", Function() dl.GetMediaDetails(8, 5)},
            {"SP_Web_GetMediaByGroup", Function() dl.GetMediaByGroup(8)},
            {"SP_Web_GetAdvertisementMediaDetails", Function() dl.GetAdvertisementMediaDetails(9)},
            {"SP_Web_GetMediaList", Function() dl.GetMediaList(5)},
            {"SP_Web_GetAgencyDetails", Function() dl.GetAgencyDetails(12, 5)},
            {"SP_Web_GetMedia_ChannelList", Function() dl.GetMedia_ChannelList(5)},
            {"SP_Web_GetADVERTISEMENT_AGENCY_MEDIA", Function() dl.GetADVERTISEMENT_AGENCY_MEDIA(12)},
            {"SP_Web_GetADVERTISEMENT_MEDIAList", Function() dl.GetADVERTISEMENT_MEDIAList(8)},
            {"SP_Web_GetADVERTISEMENT_MEDIADetails", Function() dl.GetADVERTISEMENT_MEDIADetails(9)},
            {"sp_Web_GetMediaChannelDetails_GroupWise", Function() dl.GetMediaChannelDetails_GroupWise(8)}}
        Db.AnswersEach(lists)
        Db.Answer("SP_Web_GetAgencyList", "[[{'GUID':5,'Agency':'Ads Inc'}],[{'RecordCount':1}]]")
        Assert.Equal({"Ads Inc"}, Values(dl.GetAgencyList(0, 10, 5), "Agency"))
        Assert.Equal(1, dl.DeleteMedia(9, 1))
    End Sub

    <Fact>
    Public Sub MediaTransactionDL_ReadsBillsOrdersAccountsAndMasters()
        Dim dl As New MediaTransactionDL()
        Db.Answer("SP_Web_Get_BillList", "[[{'status':1,'Bill_No':'B-17'},{'status':0,'Bill_No':'B-18'}],[{'RecordCount':1}]]")
        ' The rows have status 1 and 0; asking for status 1 keeps only the first bill.
        Assert.Equal({"B-17"}, Values(dl.GetBilList(1, New Date(2026, 3, 1), New Date(2026, 3, 31), 5), "Bill_No"))
        ' @PageSize is sent as 99999, since GetBilList takes no paging arguments.
        Assert.Equal(99999L, Db.Sent("SP_Web_Get_BillList", "@PageSize"))
        dl.BillApprove(55, "ravi")
        Assert.Equal("ravi", Db.Sent("Sp_Source_Approve", "@UsrName"))
        Assert.Equal(1, dl.SaveWODetails(21, 900))
        Assert.Equal(1, dl.DeleteWODetails(21, 900))
        Assert.Equal(1, dl.SavePODetails(21, 800))
        Assert.Equal(1, dl.DeletePODetails(21, 800))
        ' The broker account save returns the text "1", not a number.
        Assert.Equal("1", dl.BrokerAccount_InsertUpdate(90, 1, 4100, 2))
        Dim tables As New Dictionary(Of String, Func(Of DataTable)) From {
            {"SP_Web_GetSourceBillList", Function() dl.GetBillList(21)},
            {"SP_Web_GetSourceBillDetails", Function() dl.GetBillDetails(55)},
            {"SP_Web_GetTotalBillAmt", Function() dl.GetTotalBillAmt(21)},
            {"SP_Web_GetWorkOrderNoList", Function() dl.GetWorkOrderNoList(1)},
            {"SP_Web_Get_WOList", Function() dl.GetWorkOrderList(21)},
            {"SP_Web_Get_WODetails", Function() dl.GetWorkOrderDetails(900)},
            {"SP_Web_GetPONoList", Function() dl.GetPurOrderNoList(1, 5)},
            {"SP_Web_GetPODetails", Function() dl.GetPurOrderDetails(800)},
            {"SP_Web_Get_POList", Function() dl.GetPurOrderList(21)},
            {"SP_WEB_GET_STPERCENT", Function() dl.GetSTPercent(New Date(2026, 3, 1), 5)},
            {"SP_Web_GetCity", Function() dl.GetCityList(5)},
            {"SP_Web_GetCategory4List", Function() dl.GetTaxSchemeList(5, "I")},
            {"SP_WebGetGSTPercentByTaxSchemeID", Function() dl.GetGSTPercentByTaxSchemeID(2)}}
        Db.AnswersEach(tables)
        ' Reads that return a DataSet are kept apart from those returning a DataTable, because
        ' each dictionary holds a single return type.
        Dim sets As New Dictionary(Of String, Func(Of DataSet)) From {
            {"SP_WEB_GET_MediaGroup_AccountDetails", Function() dl.GetMediaGroupAccountList(0, 10, "8", 5)},
            {"SP_WEB_GET_Agency_AccountDetails", Function() dl.GetAgencyAccountList(0, 10, "12", 5)},
            {"SP_WEB_GETBroker_AccountDetails", Function() dl.GetAccountDetails(1, 5)}}
        Db.AnswersEach(sets)
    End Sub
End Class
