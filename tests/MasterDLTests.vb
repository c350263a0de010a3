Imports DataAccessLayer

''' <summary>
''' The master lists of the CRM: each DL class saves, lists a tenant's (GUID's) entries, checks use
''' before delete, counts duplicates and deletes.
''' </summary>
<Collection("Database")>
Public Class MasterDLTests
    ''' <summary>
    ''' Handed in by the xUnit collection named Database.
    ''' </summary>
    Private ReadOnly Db As Database

    Public Sub New(ByVal db As Database)
        Me.Db = db
    End Sub

    ''' <summary>Lists the entries of tenant 5 from a data file holding tenants 5 and 6.</summary>
    Private Function Listed(ByVal procedure As String, ByVal column As String, ByVal list As Func(Of Object)) As Object()
        ' The second result set with RecordCount 1 serves the paged lists that return rows plus a
        ' total; every caller expects only Five, so the GUID 6 row must not come back.
        Db.Answer(procedure, "[[{'" & column & "':'Five','GUID':5},{'" & column & "':'Six','GUID':6}],[{'RecordCount':1}]]")
        ' The list is passed as a function so that it runs only after the answer above is set.
        Return Values(list(), column)
    End Function

    <Fact>
    Public Sub ActionTakenDL_KeepsTheActionsTaken()
        Dim dl As New ActionTakenDL()
        ' An id of 0 is passed with the name and GUID 5, and the save is expected to return 1.
        Assert.Equal(1, dl.InsertUpdateActionTaken(0, "Called back", 5))
        Assert.Equal("Called back", Db.Sent("Sp_ActionTaken_InsertUpdate", "@Action_taken"))
        Assert.Equal({"Five"}, Listed("SP_Web_GetActionTaken", "Action_taken", Function() dl.GetAllRecord(0, 10, 5)))
        Db.Answer("Sp_Web_ActionTakenIsUsed", "[[{'actiontakenId':3,'Enquiries':2}]]")
        ' CheckBeforeDelete returns the use count as a table; here 2 enquiries use entry 3.
        Assert.Equal(2, Values(dl.CheckBeforeDelete(3, 5), "Enquiries").Single())
        Db.Answer("SP_Web_Action_Taken_Update", "[[{'Count':1,'Action_Taken':'Visited'}]]")
        ' The count of entries with the same name is what flags a duplicate; the Count of 1 in the
        ' answer is returned as it stands.
        Assert.Equal(1, dl.Get_Action_Taken_Update("Visited", 0, 5))
        Assert.Equal(1, dl.DeleteActionTaken(3))
        ' The sent id is recorded as a Long, so the expected 3 is written 3L; an Integer 3 would
        ' not compare equal as an object.
        Assert.Equal(3L, Db.Sent("Sp_Actiontaken_Delete", "@Actiontaken_id"))
    End Sub

    <Fact>
    Public Sub BudgetDL_KeepsTheBudgets()
        Dim dl As New BudgetDL()
        ' Budget names are free text such as a price range and are sent unchanged in @Name.
        Assert.Equal(1, dl.InsertUpdateBudget(0, "50 to 75 lakh", 5))
        Assert.Equal("50 to 75 lakh", Db.Sent("Sp_Budget_InsertUpdate", "@Name"))
        Assert.Equal({"Five"}, Listed("SP_Web_GetBudget", "Budget", Function() dl.GetAllRecord(0, 10, 5)))
        Db.Answer("Sp_Web_BudgetIsUsed", "[[{'budgetId':3,'Enquiries':2}]]")
        Assert.Equal(2, Values(dl.CheckBeforeDelete(3, 5), "Enquiries").Single())
        Db.Answer("SP_Web_Budget_Count", "[[{'Count':1,'budget':'Above 1 crore'}]]")
        Assert.Equal(1, dl.Get_Budget_Count("Above 1 crore", 0, 5))
        Assert.Equal(1, dl.DeleteBudget(3))
        ' As with the other deletes, the id is compared as a Long.
        Assert.Equal(3L, Db.Sent("Sp_Web_Budget_Delete", "@Budget_id"))
    End Sub

    <Fact>
    Public Sub CityDL_KeepsTheCities()
        Dim dl As New CityDL()
        Assert.Equal(1, dl.InsertUpdateCity(0, "Pune", 5))
        Assert.Equal("Pune", Db.Sent("Sp_Web_City_InsertUpdate", "@city"))
        Assert.Equal({"Five"}, Listed("SP_Web_GetCityMaster", "City", Function() dl.GetAllRecord(0, 10, 5)))
        Db.Answer("Sp_Web_CityIsUsed", "[[{'CityId':3,'Enquiries':2}]]")
        Assert.Equal(2, Values(dl.CheckBeforeDelete(3, 5), "Enquiries").Single())
        Db.Answer("SP_Web_City_Count", "[[{'Count':1,'city':'Pune'}]]")
        Assert.Equal(1, dl.Get_City_Count("Pune", 0, 5))
        Assert.Equal(1, dl.DeleteCity(3))
        ' The city delete names its id parameter @id, unlike the other masters.
        Assert.Equal(3L, Db.Sent("SP_City_Delete", "@id"))
    End Sub

    <Fact>
    Public Sub CustomerTypeDL_KeepsTheCustomerTypes()
        Dim dl As New CustomerTypeDL()
        Assert.Equal(1, dl.InsertUpdateCustomerType(0, "Investor", 5))
        Assert.Equal("Investor", Db.Sent("Sp_CustomerType_InsertUpdate", "@CustomerType"))
        Assert.Equal({"Five"}, Listed("SP_Web_GetCustomerType", "CustomerType", Function() dl.GetAllRecord(0, 10, 5)))
        Db.Answer("Sp_Web_CustomerTypeIsUsed", "[[{'CustType_Id':3,'Enquiries':2}]]")
        Assert.Equal(2, Values(dl.CheckBeforeDelete(3, 5), "Enquiries").Single())
        Db.Answer("SP_Web_Customer_Count", "[[{'Count':1,'CustomerType':'Investor'}]]")
        Assert.Equal(1, dl.Get_Customer_Count("Investor", 0, 5))
        Assert.Equal(1, dl.DeleteCustomerType(3))
        Assert.Equal(3L, Db.Sent("Sp_Web_CustomerType_Delete", "@CustType_Id"))
    End Sub

    <Fact>
    Public Sub EnquiryTypeDL_KeepsTheEnquiryTypes()
        Dim dl As New EnquiryTypeDL()
        ' Insert and update are separate methods here, and the update takes the id first.
        Assert.Equal(1, dl.InsertEnquiryType("Walk-in", 5))
        Assert.Equal(1, dl.UpdateEnquiryType(3, "Phone", 5))
        Assert.Equal("Phone", Db.Sent("Sp_Enquirytype_Update", "@Enquirytype"))
        Assert.Equal({"Five"}, Listed("SP_Web_GetEnquirytype", "Enquirytype", Function() dl.GetAllRecord(0, 10, 5)))
        ' This second listing takes its parameters as a dictionary keyed by parameter name, GUID
        ' included, and must be narrowed to GUID 5 in the same way.
        Assert.Equal({"Five"}, Listed("Sp_GetAllEnquiryType", "Enquirytype", Function() dl.GetAllEnquiryType(New Dictionary(Of String, Object) From {{"@GUID", 5}})))
        Db.Answer("Sp_Web_EnquiryTypeIsUsed", "[[{'Enquirytype_id':3,'Enquiries':2}]]")
        Assert.Equal(2, Values(dl.CheckBeforeDelete(3, 5), "Enquiries").Single())
        Db.Answer("SP_Web_Enquiry_Type_Count", "[[{'Count':1,'EnquiryType':'Phone'}]]")
        Assert.Equal(1, dl.Get_Enquiry_Type_Count("Phone", 0, 5))
        ' DeleteRecord takes only the id, with no GUID.
        Assert.Equal(1, dl.DeleteRecord(3))
    End Sub

    <Fact>
    Public Sub FinalResultDL_KeepsTheFinalResults()
        Dim dl As New FinalResultDL()
        ' Final results use the same split into insert and update; no listing is checked for them.
        Assert.Equal(1, dl.InsertFinalResult("Booked", 5))
        Assert.Equal(1, dl.UpdateFinalResult(3, "Lost", 5))
        Assert.Equal("Lost", Db.Sent("SP_FinalResult_Update", "@result"))
        Db.Answer("SP_Web_FinalResultIsUsed", "[[{'Final_Result':3,'Enquiries':2}]]")
        Assert.Equal(2, Values(dl.CheckBeforeDelete(3, 5), "Enquiries").Single())
        Db.Answer("SP_Web_Final_Result_Count", "[[{'Count':1,'Result':'Lost'}]]")
        Assert.Equal(1, dl.Get_Final_Result_Count("Lost", 0, 5))
        Assert.Equal(1, dl.DeleteFinalResult(3))
    End Sub

    <Fact>
    Public Sub FinanceDL_KeepsTheFinanceCompanies()
        Dim dl As New FinanceDL()
        ' Eight arguments; the fourth, 2, is the city id and must reach @city_id, where it is
        ' recorded as a Long.
        Assert.Equal(1, dl.InsertUpdateRecord(0, "City Bank", "MG Road", 2, "Asha", "020-1", "020-2", "asha@example.com"))
        Assert.Equal(2L, Db.Sent("SP_Web_Finance_InsertUpadate", "@city_id"))
        Db.Answer("Sp_Web_GetAllFinance", "[[{'Finance':'City Bank'}]]")
        ' GetAllFinance takes an id and a name rather than a GUID.
        Assert.Equal({"City Bank"}, Values(dl.GetAllFinance(0, "City Bank"), "Finance"))
        ' The finance drop-down is filled from the city procedure, so the Listed helper is pointed
        ' at SP_Web_GetCity.
        Assert.Equal({"Five"}, Listed("SP_Web_GetCity", "City", Function() dl.FillDropdown(5)))
        Db.Answer("Sp_Web_GetFinance", "[[{'Finance_id':3,'Finance':'City Bank'}]]")
        Assert.Equal({"City Bank"}, Values(dl.GetAllFinanceForEdit(New Dictionary(Of String, Object) From {{"@Finance_id", 3}}), "Finance"))
        Db.Answer("Sp_Web_FinanceIsUsed", "[[{'FinanceId':3,'Enquiries':2}]]")
        ' CheckBeforeDelete for finance takes no GUID, unlike the other masters.
        Assert.Equal(2, Values(dl.CheckBeforeDelete(3), "Enquiries").Single())
        Assert.Equal(1, dl.DeleteRecord(3))
    End Sub

    <Fact>
    Public Sub FirstQuestionDL_KeepsTheFirstQuestions()
        Dim dl As New FirstQuestionDL()
        Assert.Equal(1, dl.InsertUpdateFirstQuestion(0, "Budget?", 5))
        Assert.Equal("Budget?", Db.Sent("Sp_FirstQuestion_InsertUpdate", "@FirstQuestion"))
        Assert.Equal({"Five"}, Listed("SP_Web_GetFirstQuestion", "FirstQuestion", Function() dl.GetAllRecord(0, 10, 5)))
        Db.Answer("Sp_Web_FirstQuestionIsUsed", "[[{'firstquestionId':3,'Enquiries':2}]]")
        Assert.Equal(2, Values(dl.CheckBeforeDelete(3, 5), "Enquiries").Single())
        Db.Answer("SP_Web_First_Question_Count", "[[{'Count':1,'FirstQuestion':'Budget?'}]]")
        Assert.Equal(1, dl.Get_First_Question_Count("Budget?", 0, 5))
        Assert.Equal(1, dl.DeleteFirstQuestion(3))
    End Sub

    <Fact>
    Public Sub FloorDL_KeepsTheFloors()
        Dim dl As New FloorDL()
        Assert.Equal(1, dl.InsertUpdateFloor(0, "Ground", 5))
        Assert.Equal("Ground", Db.Sent("Sp_Floor_InsertUpdate", "@Name"))
        Assert.Equal({"Five"}, Listed("SP_Web_GetFloor", "Floor", Function() dl.GetAllRecord(0, 10, 5)))
        Db.Answer("Sp_Web_FloorIsUsed", "[[{'floorId':3,'Enquiries':2}]]")
        Assert.Equal(2, Values(dl.CheckBeforeDelete(3, 5), "Enquiries").Single())
        Db.Answer("SP_Web_Floor_Count", "[[{'Count':1,'Floor':'Ground'}]]")
        Assert.Equal(1, dl.Get_Floor_Count("Ground", 0, 5))
        Assert.Equal(1, dl.DeleteFloor(3))
    End Sub

    <Fact>
    Public Sub LocationDL_KeepsTheLocations()
        Dim dl As New LocationDL()
        ' Locations carry a city id, 2 here, in both the insert and the update.
        Assert.Equal(1, dl.InsertLocation("Baner", 2, 5))
        Assert.Equal(1, dl.UpdateLocation(3, "Aundh", 2, 5))
        Assert.Equal("Aundh", Db.Sent("SP_location_Update", "@Location"))
        ' Occupations and locations are listed through GetAllMaster instead of GetAllRecord.
        Assert.Equal({"Five"}, Listed("SP_Web_GetLocation", "Location", Function() dl.GetAllMaster(0, 10, 5)))
        Db.Answer("SP_Web_PrefferedLocationIsUsed", "[[{'Preffered_Location':3,'Enquiries':2}]]")
        Assert.Equal(2, Values(dl.CheckBeforeDelete(3, 5), "Enquiries").Single())
        Db.Answer("SP_Web_Location_Count", "[[{'Count':1,'Location':'Aundh','City_Id':2}]]")
        ' The duplicate count takes the city id as well, so the same name can stand in another
        ' city.
        Assert.Equal(1, dl.Get_Location_Count("Aundh", 0, 2, 5))
        Assert.Equal(1, dl.DeleteLocation(3))
    End Sub

    <Fact>
    Public Sub NationalityDL_KeepsTheNationalities()
        Dim dl As New NationalityDL()
        Assert.Equal(1, dl.InsertUpdateNationality(0, "Indian", 5))
        Assert.Equal("Indian", Db.Sent("Sp_Nationality_InsertUpdate", "@Nation"))
        Assert.Equal({"Five"}, Listed("SP_Web_GetNationality", "Nation", Function() dl.GetAllRecord(0, 10, 5)))
        Db.Answer("Sp_Web_NationalityIsUsed", "[[{'nationalityId':3,'Enquiries':2}]]")
        Assert.Equal(2, Values(dl.CheckBeforeDelete(3, 5), "Enquiries").Single())
        Db.Answer("SP_Web_Nationality_Count", "[[{'Count':1,'Nation':'Indian'}]]")
        ' Despite its name, Get_Nationality_Update returns the duplicate Count from the count
        ' procedure.
        Assert.Equal(1, dl.Get_Nationality_Update("Indian", 0, 5))
        Assert.Equal(1, dl.DeleteNationality(3))
    End Sub

    <Fact>
    Public Sub OccupationDL_KeepsTheOccupations()
        Dim dl As New OccupationDL()
        Assert.Equal(1, dl.InsertOccupation("Doctor", 5))
        Assert.Equal(1, dl.UpdateOccupation(3, "Engineer", 5))
        Assert.Equal("Engineer", Db.Sent("SP_Occupation_Update", "@Occupation"))
        Assert.Equal({"Five"}, Listed("SP_Web_GetOccupation", "Occupation", Function() dl.GetAllMaster(0, 10, 5)))
        Db.Answer("SP_Web_OccupationIsUsed", "[[{'Occupation':3,'Enquiries':2}]]")
        Assert.Equal(2, Values(dl.CheckBeforeDelete(3, 5), "Enquiries").Single())
        Db.Answer("SP_Web_Occupation_Count", "[[{'Count':1,'Occupation':'Engineer'}]]")
        ' Get_Occupation_Update likewise returns the Count from the count procedure.
        Assert.Equal(1, dl.Get_Occupation_Update("Engineer", 0, 5))
        Assert.Equal(1, dl.DeleteOccupation(3))
    End Sub

    <Fact>
    Public Sub OrganizationDL_KeepsTheOrganizations()
        Dim dl As New OrganizationDL()
        ' Fifteen arguments in which groups of name, number and e-mail repeat three times; the
        ' last e-mail must reach @EmailId3, so a shift in the order shows here.
        Assert.Equal(1, dl.InsertUpdate(0, "Acme", "MG Road", "A", "1", "a@x", "B", "2", "b@x", "C", "3", "c@x", "new", "Active", 5))
        Assert.Equal("c@x", Db.Sent("SP_RegOrgMaster_InsertUpdate", "@EmailId3"))
        Assert.Equal({"Five"}, Listed("SP_Web_GetOrganization_Details", "OrgName", Function() dl.LoadData(5)))
        ' Deleting an organization takes a remark, which is sent as @Remark.
        Assert.Equal(1, dl.DeleteRecord(3, "closed"))
        Assert.Equal("closed", Db.Sent("SP_RegOrgMaster_Delete", "@Remark"))
    End Sub

    <Fact>
    Public Sub PositionDL_KeepsThePositions()
        Dim dl As New PositionDL()
        Assert.Equal(1, dl.InsertPosition("Manager", 5))
        Assert.Equal(1, dl.UpdatePosition(3, "Executive", 5))
        Assert.Equal("Executive", Db.Sent("SP_Position_Update", "@Position"))
        Assert.Equal({"Five"}, Listed("SP_Web_GetPosition", "Position", Function() dl.GetAllRecord(0, 10, 5)))
        ' Positions are checked against employees rather than enquiries, so the count column is
        ' Employees.
        Db.Answer("Sp_Web_PositionIsUsed", "[[{'PositionId':3,'Employees':2}]]")
        Assert.Equal(2, Values(dl.CheckBeforeDelete(3, 5), "Employees").Single())
        Db.Answer("SP_Web_Position_Count", "[[{'Count':1,'Position':'Executive'}]]")
        Assert.Equal(1, dl.Get_Position_Count("Executive", 0, 5))
        Assert.Equal(1, dl.DeletePosition(3))
    End Sub

    <Fact>
    Public Sub PublicationDL_KeepsThePublications()
        Dim dl As New PublicationDL()
        ' Publications carry no GUID in any of these calls.
        Assert.Equal(1, dl.InsertPublication("Daily News"))
        Assert.Equal(1, dl.UpdatePublication(3, "Evening News"))
        Assert.Equal("Evening News", Db.Sent("SP_Publication_Update", "@Publication"))
        Db.Answer("Sp_GetAllPublication", "[[{'Publication':'Daily News'}]]")
        Assert.Equal({"Daily News"}, Values(dl.GetAllPublication(), "Publication"))
        Db.Answer("SP_Web_GetPublication", "[[{'Publication':'Daily News'}],[{'RecordCount':1}]]")
        ' GetAllRecord returns a DataSet, and its second table holds the RecordCount of 1.
        Assert.Equal(1, dl.GetAllRecord(0, 10).Tables(1).Rows(0)("RecordCount"))
        Db.Answer("Sp_Web_PublicationIsUsed", "[[{'PublicationId':3,'Sources':2}]]")
        ' The uses of a publication are counted as sources.
        Assert.Equal(2, Values(dl.CheckBeforeDelete(3), "Sources").Single())
        Assert.Equal(1, dl.DeletePublication(3))
    End Sub

    <Fact>
    Public Sub RoomsDL_KeepsTheRoomTypes()
        Dim dl As New RoomsDL()
        ' The number of rooms goes in as the string "2" and is sent as text in @noof_rooms.
        Assert.Equal(1, dl.InsertUpdateRooms(0, "2 BHK", "2", 5))
        Assert.Equal("2", Db.Sent("Sp_Rooms_InsertUpdate", "@noof_rooms"))
        Assert.Equal({"Five"}, Listed("SP_Web_GetRooms", "Rooms", Function() dl.GetAllRecord(0, 10, 5)))
        Db.Answer("Sp_Web_RoomsIsUsed", "[[{'roomsId':3,'Enquiries':2}]]")
        Assert.Equal(2, Values(dl.CheckBeforeDelete(3, 5), "Enquiries").Single())
        Db.Answer("SP_Web_Rooms_Count", "[[{'Count':1,'Rooms':'2 BHK'}]]")
        Assert.Equal(1, dl.Get_Rooms_Count("2 BHK", 0, 5))
        Assert.Equal(1, dl.DeleteRooms(3))
    End Sub

    <Fact>
    Public Sub SalesPointDL_KeepsTheSalesPoints()
        Dim dl As New SalesPointDL()
        Assert.Equal(1, dl.InsertUpdateSalesPoints(0, "Sea view", 5))
        Assert.Equal("Sea view", Db.Sent("Sp_SalesPoints_InsertUpdate", "@SalesPoints"))
        Assert.Equal({"Five"}, Listed("SP_Web_GetSalesPoints", "SalesPoints", Function() dl.GetAllRecord(0, 10, 5)))
        Db.Answer("Sp_Web_SalesPointIsUsed", "[[{'salespointsId':3,'Enquiries':2}]]")
        Assert.Equal(2, Values(dl.CheckBeforeDelete(3, 5), "Enquiries").Single())
        Db.Answer("SP_Web_SalePoint_Count", "[[{'Count':1,'SalesPoints':'Sea view'}]]")
        ' The count procedure is named SalePoint, without the s, unlike the other sales point
        ' procedures.
        Assert.Equal(1, dl.Get_SalePoint_Count("Sea view", 0, 5))
        Assert.Equal(1, dl.DeleteSalesPoint(3))
    End Sub
End Class
