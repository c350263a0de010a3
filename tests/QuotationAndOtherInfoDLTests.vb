Imports DataAccessLayer
Imports EntityFramework

''' <summary>Quotations of units, and the other small masters kept by type.</summary>
<Collection("Database")>
Public Class QuotationAndOtherInfoDLTests
    ''' <summary>
    ''' The fixture shared by the "Database" collection. Each test primes a procedure's result with
    ''' Answer and reads back the parameters it received with Sent.
    ''' </summary>
    Private ReadOnly Db As Database

    ''' <summary>
    ''' xUnit passes in the collection's single Database instance.
    ''' </summary>
    Public Sub New(ByVal db As Database)
        Me.Db = db
    End Sub

    <Fact>
    Public Sub QuotationDL_BuildsAQuotationWithItsScheduleAndParking()
        Dim dl As New QuotationDL()
        ' Priming must come before the insert, because the new id, 300, is taken from the answer's
        ' first row.
        Db.Answer("SP_Quotation_Insert", "[[{'Quotation_ID':300}]]")
        Assert.Equal(300, dl.InsertQuotation(New Quotation With {.UnitID = 11, .UserName = "ravi", .HostName = "PC1", .QuotationID = 0}))
        ' The quotation's HostName reaches the procedure as @Comp_Name.
        Assert.Equal("PC1", Db.Sent("SP_Quotation_Insert", "@Comp_Name"))
        dl.InsertQuotationPS(New Quotation With {.QuotationID = 300, .InstallmentID = 1, .IsSchedule = 1, .PaymentType = 2, .PaymentDate = New Date(2026, 4, 1), .TaskNo = 3, .Remarks = "on booking", .Amount = 150000})
        Assert.Equal("on booking", Db.Sent("SP_Quotation_PS_InsertUpdate", "@Remarks"))
        dl.UpdateQuotation(New Quotation With {.QuotationID = 300, .Quotation_Date = New Date(2026, 3, 1), .EnquiryID = 12, .Amount = 4500000, .Agg_Value = 4400000, .Remark = "final"})
        ' Values come back from Sent as Long, so the expected 4500000 is written as 4500000L to
        ' match its type.
        Assert.Equal(4500000L, Db.Sent("SP_Quotation_Update", "@Total_Amount"))
        ' The fields are positional. The test checks only that 3575000 arrives as @Amount_Rounded.
        dl.UpdateQuotDetails(New ArrayList From {300, 1, 1, 5500, 0, 0, 0, 0, 0, 0, 0, 3575000, 0, 0, 0, 3575000, 3575000})
        Assert.Equal(3575000L, Db.Sent("SP_QuotationDetail_Update", "@Amount_Rounded"))
        dl.UpdateQuotPSDetails(New ArrayList From {1, 2, 150000})
        ' The amount is passed in as given: 120 × 2000 = 240000, which the test expects in
        ' @Amount.
        dl.QuotParkingInsert(New ArrayList From {300, 4, 5, 120, 2000, 240000, 1})
        Assert.Equal(240000L, Db.Sent("SP_QuotationParking_Insert", "@Amount"))
        dl.DeleteQuotationParking(300)
        ' Nothing is primed for these two calls, yet each is expected to return 1.
        Assert.Equal(1, dl.GetOCT2PS(300, 2))
        Assert.Equal(1, dl.GetPST2PS(300, 3))

        Db.Answer("SP_Web_Quotation_Master_Show", "[[{'Unitno':11,'Unit':'A-101'}],[{'ChargeType':'Basic'}]]")
        ' The answer has two result sets, so Tables(1) is the second, the charges.
        Assert.Equal("Basic", dl.LoadMasterData(11).Tables(1).Rows(0)("ChargeType"))
        Db.Answer("SP_Web_GetGraceDays", "[[{'proj_no':1,'GraceDays':15}]]")
        ' Values reads one column of the returned rows. Single also asserts that exactly one row
        ' came back.
        Assert.Equal(15, Values(dl.GetGraceDays(1), "GraceDays").Single())
        Db.Answer("SP_Web_GetQuotationDetails", "[[{'Quotation_ID':300,'Total':4500000}]]")
        Assert.Equal(4500000, Values(dl.GetQuotationDetails(300), "Total").Single())
        Db.Answer("SP_Web_GetQuotationId", "[[{'Unit_Id':11,'Quotation_ID':300}]]")
        Assert.Equal(300, Values(dl.GetQuotationId(11), "Quotation_ID").Single())
        Db.Answer("SP_Web_GetEnquiryList", "[[{'GUID':5,'Name':'Ravi'}]]")
        Assert.Equal({"Ravi"}, Values(dl.GetEnquiryList(5), "Name"))
        Db.Answer("SP_Web_Get_ParkingUnits", "[[{'Proj_No':1,'Bldg_Id':2,'Parking':'P-4'}]]")
        Assert.Equal({"P-4"}, Values(dl.GetParkingUnits(1, 2), "Parking"))
        Db.Answer("SP_Web_Quotation_PriceListSelect", "[[{'Unit_ID':11,'PLH_ID':7,'Rate':5500}]]")
        Assert.Equal(5500, Values(dl.GetPricelistSelect(11, 7), "Rate").Single())
        Db.Answer("SP_Web_GetParkingDetails", "[[{'P_Id':4,'Area':120}]]")
        Assert.Equal(120, Values(dl.GetParkingDetails(4), "Area").Single())
        Db.Answer("SP_Web_Get_EnquiryDetails", "[[{'Enquiry_Id':12,'Name':'Ravi'}]]")
        Assert.Equal({"Ravi"}, Values(dl.GetEnquiryDetails(12), "Name"))
        Db.Answer("SP_Web_GetQuotAreaDetails", "[[{'Quotation_ID':300,'Area':650}]]")
        Assert.Equal(650, Values(dl.GetQuotAreaDetails(300), "Area").Single())
        Db.Answer("SP_Web_GetParkingPriceList", "[[{'ParkingType_ID':1,'Project_ID':1,'Rate':2000}]]")
        Assert.Equal(2000, Values(dl.GetParkingPriceList(1, 1), "Rate").Single())
        Db.Answer("Sp_Web_GetProjectSaleDetails", "[[{'Project_ID':1,'Sold':12}]]")
        Assert.Equal(12, Values(dl.GetProjectSaleDetails(1), "Sold").Single())
        Db.Answer("SP_Web_Quotation_ParkingPriceListSelect", "[[{'Parking_ID':4,'PriceList_ID':5,'Rate':2000}]]")
        Assert.Equal(2000, Values(dl.GetParkingPriceListDetails(4, 5), "Rate").Single())
    End Sub

    ''' <summary>
    ''' Each row holds the type name passed to the DL, its list procedure, its is-used procedure,
    ''' and the key column that procedure answers. Parking_Type's key column is not an "_Id" name,
    ''' and Employee_Group's procedure begins "Sp_".
    ''' </summary>
    Private Shared ReadOnly OtherInfoLists As String(,) = {
        {"Area_Requirement", "SP_Web_GetAreaRequirement", "SP_Web_AreaRequirementIsUsed", "AreaRequirement_Id"},
        {"Funding_Source", "SP_Web_GetSOFunding", "SP_Web_SOFundingIsUsed", "SOFunding_Id"},
        {"Enquiry_Source", "SP_Web_GetSOEnquiry", "SP_Web_SOEnquiryIsUsed", "SOEnquiry_Id"},
        {"Enquiry_Stage", "SP_Web_GetEnquiryStage", "SP_Web_EnquiryStageIsUsed", "EnquiryStage_Id"},
        {"Community", "SP_Web_GetCommunity", "SP_Web_CommunityIsUsed", "Community_Id"},
        {"Parking_Type", "SP_Web_GetParkingTypeData", "SP_Web_ParkingTypeIsUsed", "Parking_Type"},
        {"Prospect_Location", "SP_Web_GetProspectLocation", "SP_Web_ProspectLocationIsUsed", "ProspectLocation_Id"},
        {"Prospect_Grade", "SP_Web_GetProspectGrade", "SP_Web_ProspectGradeIsUsed", "ProspectGrade_Id"},
        {"Parking", "SP_Web_GetParking", "SP_Web_ParkingIsUsed", "Parking_Id"},
        {"Followup_Mode", "SP_Web_GetFollowupMode", "SP_Web_FollowupModeIsUsed", "FollowupMode_Id"},
        {"Employee_Group", "SP_Web_GetEmployeeGroup", "Sp_Web_EmployeeGroupIsUsed", "Group_Id"}}

    <Fact>
    Public Sub MasterotherinfoDL_KeepsEachListByItsType()
        Dim dl As New MasterotherinfoDL()
        ' The record is saved with its tag. The test checks that @tag receives 1.
        Assert.Equal(1, dl.InsertUpdateRecord(0, 0, "1000 sq ft", "", "", "", "", "", "ravi", New Date(2026, 1, 1), 1, 2, 5))
        Assert.Equal(1L, Db.Sent("Sp_Master_InsertUpdate", "@tag"))
        Assert.Equal(1, dl.DeleteRecord(3, 1))
        For i As Integer = 0 To OtherInfoLists.GetLength(0) - 1
            ' Two rows are primed, with GUIDs 5 and 6. Each row's description is the type name, so
            ' a wrong procedure or a wrong row shows as a mismatch.
            Db.Answer(OtherInfoLists(i, 1), "[[{'GUID':5,'Description':'" & OtherInfoLists(i, 0) & "'},{'GUID':6,'Description':'other'}]]")
            ' Only the GUID 5 row is expected, matching the 5 passed as the last argument.
            Assert.Equal({OtherInfoLists(i, 0)}, Values(dl.GetAllMaster(0, 10, OtherInfoLists(i, 0), 5), "Description"))
            Db.Answer(OtherInfoLists(i, 2), "[[{'" & OtherInfoLists(i, 3) & "':'3','Used':1}]]")
            ' The primed key is "3", so asking about "3" gives one row and asking about "4" gives
            ' none.
            Assert.Single(dl.CheckDeleteRecord("3", OtherInfoLists(i, 0), 5).Rows)
            Assert.Empty(dl.CheckDeleteRecord("4", OtherInfoLists(i, 0), 5).Rows)
        Next
        ' An unknown type yields Nothing from both the list and the check.
        Assert.Null(dl.GetAllMaster(0, 10, "Unknown", 5))
        Assert.Null(dl.CheckDeleteRecord("3", "Unknown", 5))
        ' Keys are the count procedures to prime. Only Get_Parking_Count takes an extra argument,
        ' the 1 before the GUID.
        Dim counts As New Dictionary(Of String, Func(Of Integer)) From {
            {"SP_Web_Area_Requirement_Count", Function() dl.Get_Area_Requirement_Count("1000 sq ft", 0, 5)},
            {"SP_Web_Community_Count", Function() dl.Get_Community_Count("Marathi", 0, 5)},
            {"SP_Web_Enquiry_Source_Count", Function() dl.Get_Enquiry_Source_Count("Website", 0, 5)},
            {"SP_Web_Enquiry_Stage_Count", Function() dl.Get_Enquiry_Stage_Count("New", 0, 5)},
            {"SP_Web_Funding_Count", Function() dl.Get_Funding_Count("Loan", 0, 5)},
            {"SP_Web_Parking_Count", Function() dl.Get_Parking_Count("P-4", 0, 1, 5)},
            {"SP_Web_ParkingType_Count", Function() dl.Get_ParkingType_Count("Covered", 0, 5)},
            {"SP_Web_ProspectGrade_Count", Function() dl.Get_ProspectGrade_Count("Hot", 0, 5)},
            {"SP_Web_ProspectLocation_Count", Function() dl.Get_ProspectLocation_Count("Baner", 0, 5)},
            {"SP_Web_FollowupMode_Count", Function() dl.Get_FollowupMode_Count("Call", 0, 5)},
            {"SP_Web_Employee_Group_Count", Function() dl.Get_Employee_Group_Count("Sales", 0, 5)}}
        For Each count In counts
            ' Each count procedure answers 1 before its call is made, so a call that hits the
            ' wrong procedure fails.
            Db.Answer(count.Key, "[[{'Count':1}]]")
            Assert.Equal(1, count.Value.Invoke())
        Next
        Db.Answer("SP_Web_Master_Show", "[[{'GUID':5,'Tag':1}],[{'Description':'1000 sq ft'}]]")
        Assert.Equal("1000 sq ft", dl.ShowAllRecord(5).Tables(1).Rows(0)("Description"))
        ' Nashik belongs to GUID 6, so only Pune is expected for GUID 5.
        Db.Answer("SP_Web_GetCity", "[[{'GUID':5,'City':'Pune'},{'GUID':6,'City':'Nashik'}]]")
        Assert.Equal({"Pune"}, Values(dl.GetAllCity(5), "City"))
    End Sub
End Class
