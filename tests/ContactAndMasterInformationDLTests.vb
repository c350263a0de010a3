Imports BusinessLogicLayer
Imports DataAccessLayer

''' <summary>Contacts for alerts (with their checklist of filters), and the master lists saved in one batch.</summary>
<Collection("Database")>
Public Class ContactAndMasterInformationDLTests
    ''' <summary>
    ''' Shared fake database from the "Database" collection fixture; tests register canned procedure
    ''' answers with Answer and read back the parameters a call sent with Sent.
    ''' </summary>
    Private ReadOnly Db As Database

    Public Sub New(ByVal db As Database)
        Me.Db = db
    End Sub

    ''' <summary>
    ''' Builds a fresh filter set on each call, so no test sees another's changes; CategoryList1
    ''' "2,3" and Template_Id 6 are later checked as sent parameters.
    ''' </summary>
    Private Shared Function Checklist() As Contactchecklist
        Dim filters As New Contactchecklist()
        filters.ContactCheckList()
        filters.ProjNo = 1
        filters.EventId = 4
        filters.ISEnquires = 1
        filters.CategoryList1 = "2,3"
        filters.Template_Id = 6
        Return filters
    End Function

    <Fact>
    Public Sub ContactDL_ListsAPageOfContactsForTheChecklist()
        Dim dl As New ContactDL()
        ' The answer holds the total first and the rows second; GetContactList is expected to
        ' return the contact list at index 0 and the total 2 at index 1.
        Db.Answer("SP_Web_GetAlertListPageWise", "[[{'Total':2}],[{'Row_num':1,'Name':'Ravi','Mobile':'9800000001','Email':'r@example.com','AlertType':'SMS'},{'Row_num':2,'Name':'Asha','Mobile':'9800000002','Email':'a@example.com','AlertType':'Mail'}]]")
        Dim page = dl.GetContactList(Checklist(), 0, 10, 1, 5)
        Assert.Equal({"Ravi", "Asha"}, CType(page(0), List(Of Contact)).Select(Function(c) c.Name).ToArray())
        Assert.Equal(2, page(1))
        ' The from-date sent is today's date, and the contact-type parameter, spelled as the
        ' procedure names it, arrives as a Long 1.
        Assert.Equal(Date.Today, CDate(Db.Sent("SP_Web_GetAlertListPageWise", "@fromdt")))
        Assert.Equal(1L, Db.Sent("SP_Web_GetAlertListPageWise", "@CotntactType"))
        Db.Answer("SP_Web_GetContactsFromDatabasePageWise", "[[{'Total':1}],[{'Row_num':1,'Name':'Kiran','Mobile':'9800000003','Email':'k@example.com','AlertType':'SMS'}]]")
        ' The database-wide listing uses its own procedure with the same paging arguments and
        ' result shape, and forwards the checklist's category list unchanged.
        Dim fromDatabase = dl.GetContactListForDatabase(Checklist(), 0, 10, 1, 5)
        Assert.Equal("Kiran", CType(fromDatabase(0), List(Of Contact)).Single().Name)
        Assert.Equal("2,3", Db.Sent("SP_Web_GetContactsFromDatabasePageWise", "@CategoryList1"))
    End Sub

    <Fact>
    Public Sub ContactDL_QueuesAlertsForTheContacts()
        Dim dl As New ContactDL()
        ' schedule_date is a string here yet must reach the procedure as a Date, and EmailStatus
        ' "queued", not Remark "r", is what lands in @Remark.
        Dim alert = New With {.GUID = 5, .event_ID = 4, .Template_Id = 6, .emailsubject = "Launch", .email_msg = "Come visit", .Alert_From = "sales@example.com",
            .CCEmail = "", .BCCEmail = "", .Status = 0, .Ref_Id1 = 0, .Ref_Id2 = 0, .AttacheFileName = "", .EmailStatus = "queued", .Submittedby = "ravi",
            .Submit_date = New Date(2026, 3, 1), .Alert_Type = 1, .schedule_date = "2026-03-02", .TrayName = "Launch", .Module_Id = 2, .TrayId = 70,
            .From_email = "sales@example.com", .From_Mobile = "", .SE_Type = 1, .SMS_msg = "", .Sent_Date = New Date(2026, 3, 1), .Attach1 = "", .Attach2 = "",
            .Remark = "r", .SETypeinfo_Id = 1, .Is_SMS = 0, .Is_Mail = 1, .Is_Popup = 0, .Close_Date = New Date(2026, 3, 9), .Alert_to = "", .Module_Name = "Sales",
            .GroupBy = "", .GroupOf = "", .SmsStatus = "", .SmsRemark = "", .SMSCount = 0, .TrayUsed = 70}
        Db.Answer("SP_web_InsertMassContactFromDatabase", "[[{'TrayId':70}]]")
        Assert.Equal(70, dl.InsertMassContactFromDatabase(Checklist(), alert))
        Assert.Equal("queued", Db.Sent("SP_web_InsertMassContactFromDatabase", "@Remark"))
        Assert.Equal(New Date(2026, 3, 2), CDate(Db.Sent("SP_web_InsertMassContactFromDatabase", "@Schedule_Date")))
        Db.Answer("SP_Web_AlertSelectInsert", "[[{'Rowaffected':12}]]")
        ' SelectInsertForDatabase returns 1 although the answer reports 12 affected rows, while
        ' AlertSelectInsert returns the 12 itself; Template_Id 6 is sent as a Long.
        Assert.Equal(1, dl.SelectInsertForDatabase(Checklist(), alert))
        Assert.Equal(6L, Db.Sent("SP_Web_AlertSelectInsert", "@Template_Id"))
        Assert.Equal(12, dl.AlertSelectInsert(Checklist(), 0, 10, 1, alert))
        ' The journal records procedure names with a database qualifier in front, and the last
        ' entry is this AlertSelectInsert call.
        Assert.Equal("TELDAREXAdmin..SP_Web_AlertSelectInsert", Db.Journal().Last())
    End Sub

    <Fact>
    Public Sub ContactDL_KeepsContactCategoriesAndTypes()
        Dim dl As New ContactDL()
        Db.Answer("SP_Web_GetContactCategories", "[[{'GUID':5,'Category_Id':2,'Name':'Investors'}]]")
        ' GetCategoryMaster wraps a typed list in a collection, mapping Name onto CategoryName;
        ' GetContactCategories returns the raw rows instead.
        Assert.Equal("Investors", CType(dl.GetCategoryMaster(5).Single(), List(Of ContactCategory)).Single().CategoryName)
        Assert.Equal({"Investors"}, Values(dl.GetContactCategories(5), "Name"))
        Db.Answer("sp_web_GetContactTypeFromCategory", "[[{'Category_Id':2,'Type_id':7,'Type_name':'NRI'}]]")
        Assert.Equal("NRI", CType(dl.GetcontactTypeFromCategory(2).Single(), List(Of ContactType)).Single().TypeName)
        ' Here the rows come first and the total second, the reverse of the contact listing, yet
        ' the list is still expected at index 0 and the total 1 at index 1.
        Db.Answer("SP_Web_GetContactTypes", "[[{'Type_Id':7,'Type_Name':'NRI','Category_Id':2}],[{'Total':1}]]")
        Dim types = dl.GetContactTypeMaster(0, 10, 5)
        Assert.Equal(2, CType(types(0), List(Of ContactType)).Single().CategoryId)
        Assert.Equal(1, types(1))
        Db.Answer("sp_Web_GetContactTypesCategoryWise", "[[{'Type_Id':7,'Type_Name':'NRI'}],[{'Type_Id':8,'Type_Name':null}],[{'Type_Id':9,'Type_Name':'Local'}]]")
        ' Three result sets, one with a null Type_Name, give a count of 3, so a null name does not
        ' drop an entry.
        Assert.Equal(3, dl.GetContactTypeCategoryWise(5).Count)
        Assert.Equal(1, dl.InsertContactType(New ContactType With {.TypeName = "Local", .CategoryId = 2}))
        Assert.Equal(1, dl.UpdateContactType(New ContactType With {.ContactTypeId = 9, .TypeName = "Local buyer", .CategoryId = 2}))
        Assert.Equal("Local buyer", Db.Sent("SP_ContactType_Update", "@Type_Name"))
        Db.Answer("SP_Web_ContactTypeIsUsed", "[[{'id':7,'Contacts':3}]]")
        ' Type 7 has a usage row with 3 contacts, so it is reported as used; type 9 has no row and
        ' is reported as unused.
        Assert.True(dl.CheckBeforeDelete(7))
        Assert.False(dl.CheckBeforeDelete(9))
        Assert.Equal(1, dl.DeleteContactType(9))
        Db.Answer("sp_Web_GetContactsTableSchema", "[[{'Column':'Mobile'}]]")
        Assert.Equal({"Mobile"}, Values(dl.GetContactsTableMap(), "Column"))
        Assert.Equal(1, dl.DeleteDuplicateMobileNo(5))
        ' The birth date must pass through as the same string, while the empty anniversary date
        ' must be sent as null.
        Dim row = New With {.Title = "Mr", .Name = "Ravi", .MobileNo = "9800000001", .EmailId = "r@example.com", .Birth_Date = "1990-07-15", .Spouse_Name = "",
            .Anniversary_Date = "", .Address = "", .Location = "Baner", .City = "Pune", .Country = "India", .Budget = "", .Income = "", .Qualification = "",
            .Occupation = "", .Organization = "", .Community = "", .Category1 = "Investors", .Category2 = "", .Category3 = "", .Category4 = "", .Category5 = "", .Remark = ""}
        Assert.Equal(1, dl.ImportExcelRowWise(row, 5))
        Assert.Equal("1990-07-15", Db.Sent("SP_Web_ImportExcel_RowWise", "@Birth_Date"))
        Assert.Null(Db.Sent("SP_Web_ImportExcel_RowWise", "@Anniversary_Date"))
    End Sub

    <Fact>
    Public Sub MasterInformationDL_SavesEachListAsOneXmlBatch()
        ' City gets three columns and Rooms an extra fourth, to show that every column of a table
        ' becomes an attribute.
        Dim lists As New DataSet()
        For Each name In {"City", "Rooms"}
            Dim table = lists.Tables.Add(name)
            table.Columns.Add("Name")
            table.Columns.Add("ID")
            table.Columns.Add("Flag")
            If name = "Rooms" Then table.Columns.Add("ExtraCol")
        Next
        lists.Tables("City").Rows.Add("Pune & Co", "3", "U")
        lists.Tables("Rooms").Rows.Add("2 BHK", "0", "I", "2")
        Assert.Equal(1, New MasterInformationDL().UpdateData(lists))
        ' Each table goes to Sp_<table name>_InsertUpdateDelete as one Masters element holding one
        ' element per row named after the table, attributes in column order, ampersand escaped.
        Assert.Equal("<Masters><City Name=""Pune &amp; Co"" ID=""3"" Flag=""U"" /></Masters>", Db.Sent("Sp_City_InsertUpdateDelete", "@vXML"))
        Assert.Equal("<Masters><Rooms Name=""2 BHK"" ID=""0"" Flag=""I"" ExtraCol=""2"" /></Masters>", Db.Sent("Sp_Rooms_InsertUpdateDelete", "@vXML"))
    End Sub

    <Fact>
    Public Sub MasterInformationDL_ReadsAndChecksEachListByType()
        Dim dl As New MasterInformationDL()
        Db.Answer("SP_GetCityMaster", "[[{'City':'Pune'}],[{'RecordCount':1}]]")
        ' The procedure is chosen from the list type; an unknown type returns Nothing rather than
        ' throwing, and CheckBeforeDelete does the same.
        Assert.Equal({"Pune"}, Values(dl.GetAllRecord(0, 10, "City"), "City"))
        Assert.Null(dl.GetAllRecord(0, 10, "Unknown"))
        Db.Answer("Sp_CityIsUsed", "[[{'CityId':3,'Enquiries':2}]]")
        Assert.Single(dl.CheckBeforeDelete(3, "City").Rows)
        Assert.Null(dl.CheckBeforeDelete(3, "Unknown"))
        Db.Answer("SP_Web_Employee_Group_Count", "[[{'Count':1}]]")
        Assert.Equal(1, dl.Get_Employee_Group_Count("Sales", 0, 5))
        Assert.Equal(1, dl.InsertUpdateCity(0, "Pune", 5))
        Assert.Equal(1, dl.InsertUpdateRooms(0, "2 BHK", "2", 5))
        ' Parameter names, with their @ prefix, are the dictionary keys.
        Assert.Equal(1, dl.InsertRecord(New Dictionary(Of String, Object) From {{"@Enquirytype", "Walk-in"}, {"@GUID", 5}}))
        Assert.Equal(1, dl.DeletePosition(3))
    End Sub
End Class
