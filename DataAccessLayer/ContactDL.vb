' Contact data access over stored procedures: each method packs its inputs into a name-to-value
' dictionary, hands it to a new SqlHelper, and maps any returned DataSet rows into
' BusinessLogicLayer objects. Reads go through GetMultipleResultSets, and writes go through
' ExecuteStoredProcedure. The paged reads return a two-item List(Of Object): the typed list at
' index 0 and the total row count at index 1. Output parameters are put into the dictionary with a
' seed value and named in outParamList, then read back from the same dictionary after the call.
' The class holds no fields, so calls share no state and can be made in any order.
Imports BusinessLogicLayer

Public Class ContactDL

    ''' <summary>
    ''' Reads one page of alert contacts. Table 1 of the procedure's result supplies the contact
    ''' rows, and the first cell of table 0 supplies the total match count.
    ''' </summary>
    Public Function GetContactList(ByVal Contactchecklist As Contactchecklist, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByVal contactType As Integer, ByVal GUID As Integer) As List(Of Object)
        Dim storedProcedureName As String = "TELDAREXAdmin..SP_Web_GetAlertListPageWise"
        Dim sqlHelper As New SqlHelper
        Dim parameters As Dictionary(Of String, Object)
        Dim result As New Data.DataSet
        Dim Contact As New BusinessLogicLayer.Contact
        Dim rowCount As Integer = 0
        Dim ContactList As New List(Of BusinessLogicLayer.Contact)
        Dim RowList As New List(Of Object)
        parameters = New Dictionary(Of String, Object)

        ' Every Contactchecklist filter is sent as it is, so any filtering or defaulting of these
        ' values happens inside the procedure.
        parameters.Add("@prjno", Contactchecklist.ProjNo)
        parameters.Add("@fromdt", Contactchecklist.FromDate)
        parameters.Add("@todate", Contactchecklist.ToDate)
        parameters.Add("@event_ID", Contactchecklist.EventId)

        parameters.Add("@Broker_id", Contactchecklist.Broker)

        parameters.Add("@IsCustomer", Contactchecklist.ISCustomer)
        parameters.Add("@IsContractor", Contactchecklist.ISContractor)
        parameters.Add("@IsEmployee", Contactchecklist.ISEmployees)
        parameters.Add("@IsSupplier", Contactchecklist.ISSupplier)
        parameters.Add("@IsEnquiries", Contactchecklist.ISEnquires)
        parameters.Add("@IsDatabase", Contactchecklist.ISDatabase)
        parameters.Add("@IsBroker", Contactchecklist.ISBroker)
        parameters.Add("@SOEnquiryStatus", Contactchecklist.Enquieries)
        ' Paging is passed straight through, with no check on range. For example, pageIndex 3 and
        ' pageSize 20 ask the procedure for the third block of 20.
        parameters.Add("@PageIndex", pageIndex)
        parameters.Add("@PageSize", pageSize)
        parameters.Add("@CotntactType", contactType)
        ' The location and source-of-info lists go as single values in whatever form
        ' Contactchecklist holds them, so the procedure must accept that form.
        parameters.Add("@LocationList", Contactchecklist.LocationList)
        parameters.Add("@SOIList", Contactchecklist.Sourceinfolist)
        parameters.Add("@GUID", GUID)

        result = sqlHelper.GetMultipleResultSets(storedProcedureName, parameters)
        ' Rows are mapped only when a second table exists. With a single table, ContactList stays
        ' empty but the count is still read below.
        If result.Tables.Count > 1 Then
            For Each dr As DataRow In result.Tables(1).Rows
                Contact = New BusinessLogicLayer.Contact
                ' ContactId is filled from the Row_num column of the page. Each column value is
                ' assigned directly from the row.
                Contact.ContactId = dr("Row_num")
                Contact.Name = dr("Name")
                Contact.MobileNo = dr("Mobile")
                Contact.EmailId = dr("Email")
                Contact.AlertType = dr("AlertType")
                ContactList.Add(Contact)
            Next
        End If
        ' The total comes from the first column of the first row of table 0, converted through its
        ' text form. For example, a cell holding 57 with pageSize 20 lets a caller work out three
        ' pages. An empty table 0 makes Rows(0) throw.
        rowCount = Convert.ToInt32(result.Tables(0).Rows(0)(0).ToString())
        ' Callers must cast by position: index 0 is List(Of Contact) and index 1 is the Integer
        ' total.
        RowList.Add(ContactList)
        RowList.Add(rowCount)
        Return RowList
    End Function
    ''' <summary>
    ''' Paged read with the same result shape and row mapping as GetContactList. It filters by
    ''' event, the five category lists and the database flag instead of project, dates and contact
    ''' kinds.
    ''' </summary>
    Public Function GetContactListForDatabase(ByVal Contactchecklist As Contactchecklist, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByVal contactType As Integer, ByVal GUID As Integer) As List(Of Object)
        Dim storedProcedureName As String = "TELDAREXAdmin..SP_Web_GetContactsFromDatabasePageWise"
        Dim sqlHelper As New SqlHelper
        Dim parameters As Dictionary(Of String, Object)
        Dim result As New Data.DataSet
        Dim Contact As New BusinessLogicLayer.Contact
        Dim rowCount As Integer = 0
        Dim ContactList As New List(Of BusinessLogicLayer.Contact)
        Dim RowList As New List(Of Object)
        parameters = New Dictionary(Of String, Object)

        ' CategoryList1 to CategoryList5 carry the category selections.
        ' InsertMassContactFromDatabase sends the same five, so a mass insert can target the set
        ' this method lists.
        parameters.Add("@event_ID", Contactchecklist.EventId)

        parameters.Add("@CategoryList1", Contactchecklist.CategoryList1)
        parameters.Add("@CategoryList2", Contactchecklist.CategoryList2)
        parameters.Add("@CategoryList3", Contactchecklist.CategoryList3)
        parameters.Add("@CategoryList4", Contactchecklist.CategoryList4)
        parameters.Add("@CategoryList5", Contactchecklist.CategoryList5)
        parameters.Add("@IsDatabase", Contactchecklist.ISDatabase)
        parameters.Add("@PageIndex", pageIndex)
        parameters.Add("@PageSize", pageSize)
        parameters.Add("@CotntactType", contactType)
        parameters.Add("@GUID", GUID)

        result = sqlHelper.GetMultipleResultSets(storedProcedureName, parameters)
        If result.Tables.Count > 1 Then
            For Each dr As DataRow In result.Tables(1).Rows
                Contact = New BusinessLogicLayer.Contact
                Contact.ContactId = dr("Row_num")
                Contact.Name = dr("Name")
                Contact.MobileNo = dr("Mobile")
                Contact.EmailId = dr("Email")
                Contact.AlertType = dr("AlertType")
                ContactList.Add(Contact)
            Next
        End If
        rowCount = Convert.ToInt32(result.Tables(0).Rows(0)(0).ToString())
        RowList.Add(ContactList)
        RowList.Add(rowCount)
        Return RowList
    End Function
    Public Function InsertMassContactFromDatabase(ByVal Contactchecklist As Contactchecklist, ByVal alert As Object) As Integer
        Dim storedProcedureName As String = "HighriseAlerts..SP_web_InsertMassContactFromDatabase"
        Dim sqlHelper As New SqlHelper
        Dim parameters As Dictionary(Of String, Object)
        Dim outParamList As List(Of String)
        parameters = New Dictionary(Of String, Object)

        ' alert is typed Object, so each member is found at run time by late binding. A missing
        ' member raises an exception only when that line runs.
        parameters.Add("@GUID", alert.GUID) 'Guid
        parameters.Add("@event_ID", alert.event_ID)
        parameters.Add("@Template_Id", alert.Template_Id)
        parameters.Add("@emailsubject", alert.emailsubject)
        parameters.Add("@Message", alert.email_msg)
        parameters.Add("@Alert_From", alert.Alert_From)
        parameters.Add("@CC_Email", alert.CCEmail)
        parameters.Add("@BCC_Email", alert.BCCEmail)
        parameters.Add("@Status", alert.Status)
        parameters.Add("@Ref_Id1", alert.Ref_Id1)
        parameters.Add("@Ref_Id2", alert.Ref_Id2)
        parameters.Add("@AttacheFileName", alert.AttacheFileName)
        parameters.Add("@Remark", alert.EmailStatus)
        parameters.Add("@Submittedby", alert.Submittedby)
        parameters.Add("@Submit_date", alert.Submit_date)
        parameters.Add("@Alert_Type", alert.Alert_Type)
        ' An empty schedule_date sends DBNull. Any other text is parsed by Convert.ToDateTime
        ' under the current culture, and text that cannot be parsed throws FormatException before
        ' the procedure is called.
        If Not (alert.schedule_date = "") Then
            parameters.Add("@Schedule_Date", Convert.ToDateTime(alert.schedule_date))
        Else
            parameters.Add("@Schedule_Date", DBNull.Value)
        End If
        ' 0 is only the seed for the @TrayId output parameter. The real value is filled in by the
        ' call below.
        parameters.Add("@TrayId", 0)
        parameters.Add("@TrayName", alert.TrayName)
        parameters.Add("@Module_Id", alert.Module_Id)
        parameters.Add("@CategoryList1", Contactchecklist.CategoryList1)
        parameters.Add("@CategoryList2", Contactchecklist.CategoryList2)
        parameters.Add("@CategoryList3", Contactchecklist.CategoryList3)
        parameters.Add("@CategoryList4", Contactchecklist.CategoryList4)
        parameters.Add("@CategoryList5", Contactchecklist.CategoryList5)

        ' Naming @TrayId here marks it as output, so the procedure can return the tray id it
        ' creates.
        outParamList = New List(Of String)
        outParamList.Add("@TrayId")

        sqlHelper.ExecuteStoredProcedure(storedProcedureName, parameters, outParamList)
        ' The output value is read back from the dictionary as text and converted to the Integer
        ' return type. A null or non-numeric value fails at this point.
        Return parameters("@TrayId").ToString
    End Function

    ''' <summary>
    ''' Inserts alerts for contacts chosen by the project, date and contact-kind filters, in the
    ''' same database as InsertMassContactFromDatabase. The result of ExecuteStoredProcedure is
    ''' returned unchanged.
    ''' </summary>
    Public Function SelectInsertForDatabase(ByVal Contactchecklist As Contactchecklist, ByVal alert As Object) As Integer
        Dim storedProcedureName As String = "HighriseAlerts..SP_Web_AlertSelectInsert"
        Dim sqlHelper As New SqlHelper
        Dim parameters As Dictionary(Of String, Object)
        parameters = New Dictionary(Of String, Object)

        parameters.Add("@GUID", alert.GUID) 'Guid
        ' Event and template ids come from Contactchecklist rather than from alert, unlike
        ' InsertMassContactFromDatabase, which reads them from alert.
        parameters.Add("@event_ID", Contactchecklist.EventId)
        parameters.Add("@Template_Id", Contactchecklist.Template_Id)
        parameters.Add("@emailsubject", alert.emailsubject)
        parameters.Add("@Message", alert.email_msg)
        parameters.Add("@Alert_From", alert.Alert_From)
        parameters.Add("@CC_Email", alert.CCEmail)
        parameters.Add("@BCC_Email", alert.BCCEmail)
        parameters.Add("@Status", alert.Status)
        ' RemarK is turned to text with ToString before it is sent. The other alert members are
        ' passed as they are.
        parameters.Add("@RemarK", alert.RemarK.ToString)
        parameters.Add("@Submittedby ", alert.Submittedby)
        parameters.Add("@Submit_date", alert.Submit_date)
        parameters.Add("@Alert_Type", alert.Alert_Type)
        If Not (alert.schedule_date = "") Then
            parameters.Add("@Schedule_Date", Convert.ToDateTime(alert.schedule_date))
        Else
            parameters.Add("@Schedule_Date", DBNull.Value)
        End If
        ' Here @TrayId is an input taken from alert, and no output list is given, so nothing is
        ' read back after the call.
        parameters.Add("@TrayId", alert.TrayId)
        parameters.Add("@prjno", Contactchecklist.ProjNo)
        parameters.Add("@fromdt", Contactchecklist.FromDate)
        parameters.Add("@todate", Contactchecklist.ToDate)
        parameters.Add("@Broker_id", Contactchecklist.Broker)
        parameters.Add("@IsCustomer", Contactchecklist.ISCustomer)
        parameters.Add("@IsContractor", Contactchecklist.ISContractor)
        parameters.Add("@IsSupplier", Contactchecklist.ISSupplier)
        parameters.Add("@IsEnquiries", Contactchecklist.ISEnquires)
        parameters.Add("@IsDatabase", Contactchecklist.ISDatabase)
        parameters.Add("@IsBroker", Contactchecklist.ISBroker)
        parameters.Add("@SOIList", Contactchecklist.Sourceinfolist)
        parameters.Add("@SOEnquiryStatus", Contactchecklist.Enquieries)
        ' The contact type is fixed at 1 rather than taken from a caller argument.
        parameters.Add("@CotntactType", 1)
        parameters.Add("@LocationList", Contactchecklist.LocationList)
        parameters.Add("@Ref_Id1", alert.Ref_Id1)
        parameters.Add("@Ref_Id2", alert.Ref_Id2)
        parameters.Add("@AttacheFileName", alert.AttacheFileName)
        parameters.Add("@TrayName", alert.TrayName)
        parameters.Add("@Module_Id", alert.Module_Id)
        Return sqlHelper.ExecuteStoredProcedure(storedProcedureName, parameters, Nothing)
    End Function
    Public Function AlertSelectInsert(ByVal Contactchecklist As Contactchecklist, ByVal pageIndex As Integer, ByVal pageSize As Integer, ByVal contactType As Integer, ByVal alert As Object) As Integer
        Dim storedProcedureName As String = "TELDAREXAdmin..SP_Web_AlertSelectInsert"
        Dim sqlHelper As New SqlHelper
        Dim parameters As Dictionary(Of String, Object)
        Dim outParamList As List(Of String)
        parameters = New Dictionary(Of String, Object)

        parameters.Add("@prjno", Contactchecklist.ProjNo)
        parameters.Add("@fromdt", Contactchecklist.FromDate)
        parameters.Add("@todate", Contactchecklist.ToDate)
        parameters.Add("@event_ID", Contactchecklist.EventId)

        parameters.Add("@Broker_id", Contactchecklist.Broker)

        parameters.Add("@IsCustomer", Contactchecklist.ISCustomer)
        parameters.Add("@IsContractor", Contactchecklist.ISContractor)
        parameters.Add("@IsEmployee", Contactchecklist.ISEmployees)
        parameters.Add("@IsSupplier", Contactchecklist.ISSupplier)
        parameters.Add("@IsEnquiries", Contactchecklist.ISEnquires)
        parameters.Add("@IsDatabase", Contactchecklist.ISDatabase)
        parameters.Add("@IsBroker", Contactchecklist.ISBroker)
        parameters.Add("@SOEnquiryStatus", Contactchecklist.Enquieries)
        parameters.Add("@PageIndex", pageIndex)
        parameters.Add("@PageSize", pageSize)
        parameters.Add("@CotntactType", contactType)
        parameters.Add("@LocationList", Contactchecklist.LocationList)
        ' The sender e-mail is sent as text from ToString, and the sender mobile is sent as it is.
        parameters.Add("@From_email", alert.From_email.ToString)
        parameters.Add("@From_Mobile", alert.From_Mobile)
        parameters.Add("@SE_Type", alert.SE_Type)
        parameters.Add("@SMS_msg", alert.SMS_msg)
        parameters.Add("@Submit_date", alert.Submit_date)
        parameters.Add("@Sent_Date", alert.Sent_Date)
        ' @Status takes alert.EmailStatus, while the SMS status goes separately as @SMSstatus
        ' below.
        parameters.Add("@Status", alert.EmailStatus)
        parameters.Add("@Submittedby", alert.Submittedby)
        parameters.Add("@email_msg", alert.email_msg)
        parameters.Add("@Attach1", alert.Attach1)
        parameters.Add("@Attach2", alert.Attach2)
        parameters.Add("@emailsubject", alert.emailsubject)
        parameters.Add("@RemarK", alert.Remark)
        parameters.Add("@SETypeinfo_Id", alert.SETypeinfo_Id)
        parameters.Add("@Alert_Type", alert.Alert_Type)
        parameters.Add("@Is_SMS", alert.Is_SMS)
        parameters.Add("@Is_Mail", alert.Is_Mail)
        parameters.Add("@Is_Popup", alert.Is_Popup)
        parameters.Add("@Close_Date", alert.Close_Date)
        parameters.Add("@Alert_to", alert.Alert_to)
        parameters.Add("@Alert_From", alert.Alert_From)
        parameters.Add("@Module_Name", alert.Module_Name)
        ' schedule_date is passed as it is, with no empty-to-DBNull step, unlike the two methods
        ' above. The procedure therefore receives whatever value alert holds.
        parameters.Add("@Schedule_Date", alert.schedule_date)
        parameters.Add("@GroupBy", alert.GroupBy)
        parameters.Add("@GroupOf", alert.GroupOf)
        parameters.Add("@CC_Email", alert.CCEmail)
        parameters.Add("@BCC_Email", alert.BCCEmail)
        parameters.Add("@SMSstatus", alert.SmsStatus)
        parameters.Add("@SMSRemark", alert.SmsRemark)
        parameters.Add("@SMSCount", alert.SMSCount)
        ' @TrayId is filled from alert.TrayUsed.
        parameters.Add("@TrayId", alert.TrayUsed)

        ' @Rowaffected is seeded with 0 and listed as output, so the count comes back through the
        ' dictionary after the call.
        parameters.Add("@Rowaffected", 0)
        outParamList = New List(Of String)
        outParamList.Add("@Rowaffected")
        sqlHelper.ExecuteStoredProcedure(storedProcedureName, parameters, outParamList)

        ' The row count is read back as text and converted to the Integer return type.
        Return parameters("@Rowaffected").ToString
    End Function
    ''' <summary>
    ''' Reports whether a contact type id is still in use, by asking a procedure for rows that use
    ''' it. The same id is what DeleteContactType takes.
    ''' </summary>
    Public Function CheckBeforeDelete(ByVal contactTypeId As Integer) As Boolean
        Dim storedProcedureName As String
        Dim parameters As Dictionary(Of String, Object)
        Dim sqlHelper As SqlHelper
        Dim result As DataSet
        parameters = New Dictionary(Of String, Object)
        parameters.Add("@id", contactTypeId)
        Dim check As Boolean = False
        result = New DataSet
        storedProcedureName = "TELDAREXAdmin..SP_Web_ContactTypeIsUsed"
        sqlHelper = New SqlHelper
        result = sqlHelper.GetMultipleResultSets(storedProcedureName, parameters)
        ' Any row in the first table counts as in use. A Nothing result leaves check False, and so
        ' does an empty first table.
        If IsNothing(result) = False Then
            If result.Tables(0).Rows.Count > 0 Then
                check = True
            End If
        End If
        Return check
    End Function
    ''' <summary>
    ''' Deletes the contact type by id and returns the result of ExecuteStoredProcedure. This method
    ''' itself does no in-use check.
    ''' </summary>
    Public Function DeleteContactType(ByVal contactTypeId As Integer) As Integer
        Dim parameters As Dictionary(Of String, Object)
        Dim storedProcedureName As String = "TELDAREXAdmin..SP_Web_ContactTypeDelete"
        Dim sqlHelper As SqlHelper = New SqlHelper
        parameters = New Dictionary(Of String, Object)
        parameters.Add("@id", contactTypeId)
        Return sqlHelper.ExecuteStoredProcedure(storedProcedureName, parameters, Nothing)
    End Function
    ''' <summary>
    ''' Lists the contact categories for a GUID as ContactCategory objects, inside a one-item
    ''' List(Of Object).
    ''' </summary>
    Public Function GetCategoryMaster(ByVal GUID As Integer) As List(Of Object)
        Dim storedProcedureName As String = "TELDAREXAdmin..SP_Web_GetContactCategories"
        Dim sqlHelper As SqlHelper = New SqlHelper
        Dim parameters As Dictionary(Of String, Object)
        parameters = New Dictionary(Of String, Object)
        parameters.Add("@GUID", GUID)
        Dim result As New DataSet
        result = sqlHelper.GetMultipleResultSets(storedProcedureName, parameters)
        Dim Category As BusinessLogicLayer.ContactCategory
        Dim CategoryList As New List(Of BusinessLogicLayer.ContactCategory)
        Dim RowList As New List(Of Object)
        ' Each missing level (no DataSet, no table or no rows) leaves the list empty instead of
        ' throwing.
        If IsNothing(result) = False Then
            If result.Tables.Count > 0 Then
                If result.Tables(0).Rows.Count > 0 Then
                    For Each dr As DataRow In result.Tables(0).Rows
                        Category = New BusinessLogicLayer.ContactCategory
                        Category.CategoryId = dr("Category_Id")
                        ' The category name is converted with ToString, while the id is assigned
                        ' directly from the row.
                        Category.CategoryName = dr("Name").ToString
                        CategoryList.Add(Category)
                    Next
                End If
            End If
        End If
        ' The category list is always at index 0, even when empty, so callers can cast without a
        ' count check.
        RowList.Add(CategoryList)
        Return RowList
    End Function

    ''' <summary>
    ''' Calls the same procedure as GetCategoryMaster but returns the raw first table. A Nothing
    ''' DataSet throws here.
    ''' </summary>
    Public Function GetContactCategories(ByVal GUID As Integer) As Data.DataTable
        Dim storedProcedureName As String = "TELDAREXAdmin..SP_Web_GetContactCategories"
        Dim sqlHelper As SqlHelper = New SqlHelper
        Dim parameters As Dictionary(Of String, Object)
        Dim result As Data.DataTable
        parameters = New Dictionary(Of String, Object)
        parameters.Add("@GUID", GUID)
        result = New Data.DataTable
        result = sqlHelper.GetMultipleResultSets(storedProcedureName, parameters).Tables(0)
        Return result
    End Function

    ''' <summary>
    ''' Returns the contact types of one category as ContactType objects at index 0 of a List(Of
    ''' Object). There is no count entry, unlike the paged reads.
    ''' </summary>
    Public Function GetcontactTypeFromCategory(ByVal CatId As Integer) As List(Of Object)
        Dim StoredProcedureName As String = "TELDAREXAdmin..sp_web_GetContactTypeFromCategory"
        Dim sqlHelper As New SqlHelper
        Dim parameters As Dictionary(Of String, Object)
        Dim Contacttypes As BusinessLogicLayer.ContactType
        Dim ContactTypeList As New List(Of BusinessLogicLayer.ContactType)
        Dim RowList As New List(Of Object)
        Dim result As New DataTable
        parameters = New Dictionary(Of String, Object)
        parameters.Add("@Category_Id", CatId)
        result = sqlHelper.GetMultipleResultSets(StoredProcedureName, parameters).Tables(0)
        ' No rows gives an empty list. A Nothing DataSet throws on the Tables access above.
        If result.Rows.Count > 0 Then
            For Each dr As DataRow In result.Rows
                Contacttypes = New BusinessLogicLayer.ContactType
                Contacttypes.ContactTypeId = dr("Type_id")
                Contacttypes.TypeName = dr("Type_name")
                ContactTypeList.Add(Contacttypes)
            Next
        End If
        RowList.Add(ContactTypeList)
        Return RowList
    End Function

    ''' <summary>
    ''' Paged read of contact types. Here the table order is reversed from GetContactList: the rows
    ''' are in table 0 and the total is in table 1.
    ''' </summary>
    Public Function GetContactTypeMaster(ByVal PageNumber As Integer, ByVal Pagesize As Integer, ByVal GUID As Integer) As List(Of Object)
        Dim StoredProcedureName As String = "TeldarexAdmin..SP_Web_GetContactTypes"
        Dim sqlHelper As New SqlHelper
        Dim parameters As Dictionary(Of String, Object)
        Dim result As New DataSet
        Dim ContactTypes As BusinessLogicLayer.ContactType
        Dim ContactTypeList As New List(Of BusinessLogicLayer.ContactType)
        Dim rowCount As Integer = 0
        Dim RowList As New List(Of Object)
        parameters = New Dictionary(Of String, Object)
        parameters.Add("@PageIndex", PageNumber)
        parameters.Add("@PageSize", Pagesize)
        parameters.Add("@GUID", GUID)


        result = sqlHelper.GetMultipleResultSets(StoredProcedureName, parameters)
        ' The rows are mapped only when two tables exist, but table 0 is the one read.
        If result.Tables.Count > 1 Then
            For Each dr As DataRow In result.Tables(0).Rows
                ContactTypes = New BusinessLogicLayer.ContactType
                ContactTypes.ContactTypeId = dr("Type_Id")
                ContactTypes.TypeName = dr("Type_Name")
                ContactTypes.CategoryId = dr("Category_Id")
                ContactTypeList.Add(ContactTypes)
            Next
        End If
        ' The total is the first cell of table 1, so a result with a single table throws here.
        rowCount = Convert.ToInt32(result.Tables(1).Rows(0)(0).ToString())
        RowList.Add(ContactTypeList)
        RowList.Add(rowCount)
        Return RowList
    End Function
    ''' <summary>
    ''' Adds a contact type from a late-bound object that must expose TypeName and CategoryId.
    ''' </summary>
    Public Function InsertContactType(ByVal ContactType As Object) As Integer
        Dim parameters As Dictionary(Of String, Object)
        Dim storedProcedureName As String = "TELDAREXAdmin..SP_ContactType_Insert"
        Dim sqlHelper As SqlHelper = New SqlHelper
        parameters = New Dictionary(Of String, Object)
        parameters.Add("@Type_Name", ContactType.TypeName)
        parameters.Add("@Category_Id", ContactType.CategoryId)
        Return sqlHelper.ExecuteStoredProcedure(storedProcedureName, parameters, Nothing)
    End Function
    ''' <summary>
    ''' Updates the contact type picked by ContactTypeId, setting its name and category.
    ''' </summary>
    Public Function UpdateContactType(ByVal ContactType As Object) As Integer
        Dim parameters As Dictionary(Of String, Object)
        Dim storedProcedureName As String = "TELDAREXAdmin..SP_ContactType_Update"
        Dim sqlHelper As SqlHelper = New SqlHelper
        parameters = New Dictionary(Of String, Object)
        parameters.Add("@id", ContactType.ContactTypeId)
        parameters.Add("@Type_Name", ContactType.TypeName)
        parameters.Add("@Category_ID", ContactType.CategoryId)
        Return sqlHelper.ExecuteStoredProcedure(storedProcedureName, parameters, Nothing)
    End Function

    ''' <summary>
    ''' Returns one ContactType list for each non-empty result table. The procedure groups types by
    ''' category, one table per category.
    ''' </summary>
    Public Function GetContactTypeCategoryWise(ByVal GUID As Integer) As List(Of Object)
        Dim storedProcedureName As String = "TELDAREXAdmin..sp_Web_GetContactTypesCategoryWise"
        Dim sqlHelper As SqlHelper = New SqlHelper
        Dim parameters As Dictionary(Of String, Object)
        Dim result As DataSet
        parameters = New Dictionary(Of String, Object)
        parameters.Add("@GUID", GUID)
        result = New DataSet
        result = sqlHelper.GetMultipleResultSets(storedProcedureName, parameters)
        Dim ContactTypes As BusinessLogicLayer.ContactType
        Dim ContactTypeList As List(Of BusinessLogicLayer.ContactType)
        If IsNothing(result) = False Then
            If result.Tables.Count > 0 Then
                Dim RowList As New List(Of Object)
                ' Empty tables are skipped, so list positions need not match table positions. For
                ' example, tables with 3, 0 and 2 rows give two lists, with 3 and 2 items.
                For Each dt As DataTable In result.Tables
                    If dt.Rows.Count > 0 Then
                        ContactTypeList = New List(Of BusinessLogicLayer.ContactType)
                        For Each dr As DataRow In dt.Rows
                            ContactTypes = New BusinessLogicLayer.ContactType
                            ContactTypes.ContactTypeId = dr("Type_Id")
                            ContactTypes.TypeName = dr("Type_Name")
                            ContactTypeList.Add(ContactTypes)
                        Next
                        RowList.Add(ContactTypeList)
                    End If
                Next

                ' Unlike GetCategoryMaster, a missing DataSet or a DataSet with no tables gives
                ' Nothing instead of an empty list, so callers must check for it.
                Return RowList
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Returns the first table from a schema procedure. It passes Nothing in place of a parameter
    ''' dictionary because the procedure takes no arguments.
    ''' </summary>
    Public Function GetContactsTableMap() As Data.DataTable
        Dim storedProcedureName As String = "TELDAREXAdmin..sp_Web_GetContactsTableSchema"
        Dim sqlHelper As New SqlHelper

        Return sqlHelper.GetMultipleResultSets(storedProcedureName, Nothing).Tables(0)
    End Function

    ''' <summary>
    ''' Asks the procedure to remove duplicate mobile numbers within one GUID's contacts, and
    ''' returns its result.
    ''' </summary>
    Public Function DeleteDuplicateMobileNo(ByVal GUID As Integer) As Integer
        Dim sqlHelper As New SqlHelper
        Dim spName As String = "TELDAREXAdmin..SP_Web_Delete_DuplicateMobileNo"
        Dim param As New Dictionary(Of String, Object)
        param.Add("@GUID", GUID)
        Return sqlHelper.ExecuteStoredProcedure(spName, param, Nothing)
    End Function
    ''' <summary>
    ''' Inserts one imported spreadsheet row. contact is late-bound, so every member read below must
    ''' exist on the object passed in.
    ''' </summary>
    Public Function ImportExcelRowWise(ByVal contact As Object, ByVal GUID As Integer) As Integer
        Dim sqlHelper As New SqlHelper
        Dim spName As String = "TELDAREXAdmin..SP_Web_ImportExcel_RowWise"
        Dim param As New Dictionary(Of String, Object)
        param.Add("@Title", contact.Title)
        param.Add("@Name", contact.Name)
        param.Add("@Mobile", contact.MobileNo)
        param.Add("@Email", contact.EmailId)
        param.Add("@GUID", GUID)
        ' A non-empty birth date is parsed under the current culture and sent as yyyy-MM-dd text,
        ' not as a DateTime. An empty one sends DBNull, and text that cannot be parsed throws
        ' before the insert.
        If Not (contact.Birth_Date = "") Then
            param.Add("@Birth_Date", Convert.ToDateTime(contact.Birth_Date).ToString("yyyy-MM-dd"))
        Else
            param.Add("@Birth_Date", DBNull.Value)
        End If
        param.Add("@Spouse_Name", contact.Spouse_Name)
        ' The anniversary date follows the same rule as the birth date: empty text sends DBNull,
        ' and any other text is parsed and sent as yyyy-MM-dd text.
        If Not (contact.Anniversary_Date = "") Then
            param.Add("@Anniversary_Date", Convert.ToDateTime(contact.Anniversary_Date).ToString("yyyy-MM-dd"))
        Else
            param.Add("@Anniversary_Date", DBNull.Value)
        End If
        param.Add("@Address", contact.Address)
        param.Add("@Location", contact.Location)
        param.Add("@City", contact.City)
        param.Add("@Country", contact.Country)
        param.Add("@Budget", contact.Budget)
        param.Add("@Income", contact.Income)
        param.Add("@Qualification", contact.Qualification)
        param.Add("@Occupation", contact.Occupation)
        param.Add("@Organization", contact.Organization)
        param.Add("@Community", contact.Community)
        param.Add("@Category1", contact.Category1)
        param.Add("@Category2", contact.Category2)
        param.Add("@Category3", contact.Category3)
        param.Add("@Category4", contact.Category4)
        param.Add("@Category5", contact.Category5)
        param.Add("@Remark", contact.Remark)
        ' The result of ExecuteStoredProcedure for this single row is returned to the caller.
        Return sqlHelper.ExecuteStoredProcedure(spName, param, Nothing)
    End Function
End Class
