' Holds the shared lookup values of this web controls layer: numeric ids grouped in nested enums,
' user-facing message texts, defaults for dropdowns, dates and grids, and relative page and image
' paths. Callers read these members straight from the type, as Services does with MODULE_LIST,
' ModuleIdentity, UserRightType and PROCESS_LIST when it calls the admin and user-right services.
' ListToDataTable copies a typed list into a DataTable through reflection. HighriseVersionInfo
' keeps build and version values in shared properties that its shared constructor fills before
' first use.
Imports System.Data.SqlTypes

''' <summary>
''' Mixes Shared fields, which any caller can reassign at run time, with Const members, which are
''' fixed at build time. The private constructor keeps outside code from creating instances, so
''' every member is reached through the type name.
''' </summary>
Public Class Constants
    ''' <summary>
    ''' Members carry explicit, non-consecutive ids. Casting any other integer to this enum gives an
    ''' unnamed value rather than an error.
    ''' </summary>
    Public Enum Doc_Types
        BrokerAttachments = 9
        RecordingUrlPath = 52
        Quotationpath = 87
    End Enum

    ''' <summary>
    ''' Ids run consecutively from 100 to 120. Services passes AdminTool (101) to
    ''' GetModuleVirtualDirectory when it builds its error and logout redirect URLs.
    ''' </summary>
    Public Enum MODULE_LIST
        DefaultPage = 100
        AdminTool = 101
        Accounts = 102
        Engineering = 103
        Purchase = 104
        Site = 105
        Contracting = 106
        HR = 107
        Sales = 108
        Marketing = 109
        LandandLegal = 110
        Leasing = 111
        PropertyManagementSystem = 112
        TenderManagement = 113
        Workflow = 114
        Dashboard = 115
        DigitalMarketing = 116
        Logistic = 117
        Tally = 118
        MIS = 119
        PlantMachinery = 120
    End Enum

    ''' <summary>
    ''' The first ten members take implicit values 0 to 9 in declaration order, so MarketingSummary
    ''' is 9. Quotation and EnquiryAnalysis are pinned to 11 and 12, which leaves 10 unnamed.
    ''' Inserting a member above MarketingSummary shifts every implicit value after it.
    ''' </summary>
    Public Enum enmReports
        CallCenterPerformance
        ProjectwiseSourceOfInfo
        OutboundAndFollowup
        EnquiryReport
        PrintCustomerLabels
        ProjectwiseUnitwisePref
        AdvertisementExpenses
        AdvertisementSummary
        EnquiriesSOEwise
        MarketingSummary
        Quotation = 11
        EnquiryAnalysis = 12
    End Enum

    ''' <summary>
    ''' These message fields are Shared but not ReadOnly, so an assignment anywhere changes the text
    ''' for every later reader in the process.
    ''' </summary>
    Public Shared errmsg_LOGIN_ERROR As String = "Invalid Username/Password"
    Public Shared errmsg_CANNOT_ACCESS_ERROR_HANDLING_SERVICE As String = "Error Accessing Error Handling Service..."
    Public Shared errmsg_RECORD_ALREADY_EXISTS As String = "Record Already Exists"
    Public Shared errmsg_ERROR_UPDATING_DATABASE As String = "An Error Has Occured While Updating Database"
    Public Shared errmsg_ORGANIZATION_NOT_SELECTED As String = "Please Choose An Organization To Delete"
    Public Shared errmsg_FINANCE_NOT_SELECTED As String = "Please Choose An Finance Arrangement To Delete"
    Public Shared errmsg_RECORD_DUPLICATE_LOGIN As String = "Duplicate Login Id"
    ''' <summary>
    ''' The text is an HTML heading with inline styling, so it renders as markup when it is written
    ''' into a page.
    ''' </summary>
    Public Const errmsg_ErrorInErrorHandler As String = "<h1 style=""font-family: Arial, Helvetica, sans-serif; font-size: 14px; font-weight: bold; color: #FF0000"">Error in Application</h1> "
    ''' <summary>
    ''' Services writes this text to the response when the error log service reports that a write
    ''' failed.
    ''' </summary>
    Public Const errmsg_ErrorInErrorHandlingService As String = "Error in Error Handling Service"

    Public Shared msg_RECORD_SAVED_SUCCESSFULLY As String = "Record saved successfully!"
    Public Shared msg_RECORDS_SAVED_SUCCESSFULLY As String = "Records saved successfully!"
    Public Shared msg_RECORD_MODIFIED_SUCCESSFULLY As String = "Record updated successfully!"
    Public Shared msg_RECORD_DELETED_SUCCESSFULLY As String = "Record deleted successfully!"

    ''' <summary>
    ''' The placeholder item pairs this text with DEFAULT_DROPDOWN_VALUE 0, so a selected value of 0
    ''' means nothing was chosen.
    ''' </summary>
    Public Shared DEFAULT_DROPDOWN_TEXT As String = "--Select--"
    Public Shared DEFAULT_DROPDOWN_VALUE As Integer = 0
    Public Shared DEFAULT_FROM_DATE As String = "01/01/1990"
    ''' <summary>
    ''' Both patterns are day-first (dd, then MM, then a four-digit yyyy). Parsing with a
    ''' month-first culture instead of these patterns reads day and month the other way round.
    ''' </summary>
    Public Shared SQL_SERVER_DATE_FORMAT As String = "dd/MM/yyyy"
    Public Shared DATE_FORMAT As String = "dd/MM/yyyy"

    Public Shared DEFAULT_SELECTED_PROJECT_NAME As String = "Choose A Project"
    Public Shared DEFAULT_SELECTED_PROJECT_NUMBER As Integer = 0

    Public Shared DEFAULT_TEXT As String = ""
    Public Shared DEFAULT_SELECTED_INDEX As Integer = 0

    ''' <summary>
    ''' Number of rows shown on each grid page.
    ''' </summary>
    Public Const GRID_PAGE_SIZE As Integer = 10

    'common constants -------
    Public Const ZERO As Integer = 0

    ''' <summary>
    ''' Page Timeout
    ''' </summary>
    ''' <remarks></remarks>
    Public Const SessionTimeoutPage_Landing_Page As String = "SessionTimeout.aspx?"

    ''' <summary>
    ''' Like the session-timeout path above, this ends with "?", so callers append a query string
    ''' without adding a separator.
    ''' </summary>
    Public Const changePassword_Landing_Page As String = "ChangePassword.aspx?"

    Public Const OrgasationLogo As Integer = 54

    'Bool variable strings..
    Public Shared BoolVar() As String = New String() {"False", "True"}

    'SMTPDeliveryMethod variable..
    Public Shared SMTPDelMethod() As String = New String() {"Network", "IIS", "Specified"}

    Public Const ImageWidth As Integer = 600
    Public Const ImageHeight As Integer = 400

    Public Const MODULENAME As String = "Bulk SMS & Mail"

    Public Shared errmsg_RECORD_CAN_NOT_DAELETE As String = "Record is in use,Can not delete!"
    Public Shared errmsg_RECORD_CAN_NOT_DELETE_Root As String = "This is root,Can not delete !"
    Public Shared TOTAL_NUM_OF_ENQUIRIES As String = "Total No. Of Enquiries : "
    Public Shared errmsg_RECORD_NOT_FOUND As String = "Record Not Found Please Enter Data"
    Public Shared msg_ENTER_PARKING_TYPE As String = "Please Enter Parking Type"
    Public Shared msg_ENTER_DATA As String = "Please Enter Data"
    Public Shared errmsg_EMPLOYEE_LOGIN_LINK_NOT_FOUND As String = "Note: Please contact administrator to first fill Employee master and link login name."
    '===============================
    'NodeTypes
    Public Const NT_DEPARTMENT As Integer = 101
    ''' <summary>
    ''' Node type codes for tree nodes, department 101 and employee 102. They share numbers with
    ''' MODULE_LIST but form a separate numbering.
    ''' </summary>
    Public Const NT_EMPLOYEE As Integer = 102
    ''' <summary>
    ''' The "~" prefix is resolved against the application root by ASP.NET server controls.
    ''' </summary>
    Public Const EXPAND_IMAGE_PATH As String = "~/Images/plus.gif"
    Public Const COLLAPSE_IMAGE_PATH As String = "~/Images/minus.gif"
    Public Const IMGPATH_TASK As String = "~\Images\TaskCompleted.png"
    ''' <summary>
    ''' Each row pairs a display name with its id held as text. DocTypes(0, 0) gives the name and
    ''' DocTypes(0, 1) gives "11", which must be converted before numeric use.
    ''' </summary>
    Public Shared DocTypes(,) As String = New String(,) {{"Sale / Customer", "11"}}
    ''' <summary>
    ''' Lowercase status words for callers to return or compare, paired with ErrorMessage below.
    ''' </summary>
    Public Const SuccessMessage As String = "success"
    Public Const ErrorMessage As String = "error"

    ''' <summary>
    ''' Private, so no instance can be created from outside the class.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' No member uses 9.
    ''' </summary>
    Public Enum UserRightType
        ''' <summary>
        ''' Services passes PROCESS (2) as the right type when it asks GetProcessListByUserId for a
        ''' single process right.
        ''' </summary>
        PROJECT = 1
        PROCESS = 2
        MATERIAL_CATEGORY = 3
        LABOUR_CATEGORY = 4
        EQUIPMENT_CATEGORY = 5
        COMPANY = 6
        EVENTS = 7
        REMINDERS = 8
        CHANGE_SALE_STATUS = 10
    End Enum

    'Module names....
    Public Enum ModuleIdentity
        ''' <summary>
        ''' Numbers match MODULE_LIST for each module named in both, so converting through the
        ''' integer maps one enum to the other. There is no member for 100 or 118. Services.Logout
        ''' sends Marketing in the logout query both as its number and as its name.
        ''' </summary>
        Admin_Tool = 101
        Accounts = 102
        Engineering = 103
        Purchase = 104
        Site = 105
        Contracting = 106
        HR = 107
        Sales = 108
        Marketing = 109
        Land_and_Legal = 110
        Leasing = 111
        Property_Management_System = 112
        Tender_Management = 113
        Workflow = 114
        Dashboard = 115
        Digital_Marketing = 116
        Logistic = 117
        MIS = 119
        PlantMachinery = 120
    End Enum

    ''' <summary>
    ''' Consecutive values 0 to 5. GetMenuListByRoleId takes the menu type as a plain Integer, so
    ''' callers convert a member before passing it.
    ''' </summary>
    Public Enum MENU_TYPE
        ENQUIRY = 0
        PENDING_FOLLOWUP = 1
        REPORTS = 2
        MASTERS = 3
        DIGITAL_MARKETING = 4
        DASHBOARD = 5
    End Enum

    'URL for reports
    Public Const ReportPath As String = "~\Reports\"
    '==================

    'Constants used for image in AttachmentController............. 
    Public Const IMGPATH_HOLD As String = "Images\House_OnHold.png"
    Public Const Booking_40 As String = "Images\40_Booking.png"
    Public Const Unsold_10 As String = "Images\10_Unsold.png"
    Public Const Preferred_90 As String = "Images\90_Preferred.png"
    Public Const Agreement_60 As String = "Images\60_Agreement.png"
    Public Const Sold_50 As String = "Images\50_Sold.png"
    Public Const Completed_80 As String = "Images\80_Completed.png"
    'Constant used for sold houseAggDonelock
    Public Const SoldHouseAggDoneLock As String = "Images\SoldHouseAggDoneLock.png"
    Public Const IMGPATH_PREFERRED As String = "Images\HouseTemporaryTillDateBooking.png"
    Public Const IMGPATH_UNSOLDANDNOTPREFERED As String = "Images\HOUSE.bmp"

    'Constant for storing quotations with Unique no
    Public Const QuotationFilepath As String = "C:\Temp\"



    '< Module List >
    Public Shared ModuleList(,) As String = New String(,) {{"Alert", "1"}, {"Dashboard", "2"}, {"Engineering", "3"}, {"Marketing", "4"}, {"Purchase", "5"}, {"Sales", "6"}, {"Site", "7"}, {"Workflow", "8"}}

    '*************************************************'

    Public Const MODULE_ID As Integer = 109
    ''' <summary>
    ''' These are kept as strings, unlike MODULE_ID, so they compare directly with text ids without
    ''' conversion.
    ''' </summary>
    Public Const Alert_PopUp As String = "3"
    Public Const NewEnquirySave As String = "7"
    Public Const FollowupSave As String = "63"
    Public Const NewQuotationSave As String = "74"

    ''' <summary>
    ''' LandingPage For All Modules
    ''' </summary>
    ''' <remarks></remarks>

    Public Const MODULE_RIGTHS_TEXT As String = "You are not authorized person"

    ''' <summary>
    ''' Each value is only a page name with a trailing "?". The module directory is not part of it,
    ''' so a caller must put the base URL and directory in front.
    ''' </summary>
    Public Const Sales_Landing_Page As String = "Default.aspx?"

    Public Const Marketing_Landing_Page As String = "Default.aspx?"

    Public Const Engineering_Landing_Page As String = "Home.aspx?"

    Public Const Purchase_Landing_Page As String = "Home.aspx?"

    Public Const Site_Landing_Page As String = "Home.aspx?"

    Public Const AdminTool_Landing_Page As String = "Home.aspx?"

    Public Const WorkFlow_Landing_Page As String = "Token_Browse.aspx?"

    Public Const Dashboard_Landing_Page As String = "overview.aspx?"

    Public Const Property_Mgt_System_LandingPage As String = "Default.aspx?"

    Public Const Contracting_Landing_Page As String = "Default.aspx?"

    Public Const Logistic_Landing_Page As String = "Default.aspx?"

    Public Const Accounts_Landing_Page As String = "Default.aspx?"

    Public Const Tender_Landing_Page As String = "MenuForms/Home.aspx?"

    Public Const MIS_Landing_Page As String = "Home/index?"

    Public Const PlantMachinery_Landing_Page As String = "Home.aspx?"

    ''' <summary>
    ''' No trailing "?", unlike the other landing pages, so any query string needs its separator
    ''' added.
    ''' </summary>
    Public Const Logout_Landing_Page As String = "Login.aspx"


    Public Enum UserRights
        Alert_Export_outlook_data = 161
    End Enum
    ''' <summary>
    ''' Process List
    ''' </summary>
    ''' <remarks></remarks>

    Public Enum PROCESS_LIST
        ''' <summary>
        ''' Values are right ids passed as Right_Id to GetProcessListByUserId. Services uses
        ''' Marketing_ShowPopup_Pending_Followup (150) and Transfer_Enquiry_Followup (254).
        ''' Declaration order does not follow numeric order.
        ''' </summary>
        EnquiryBrowse = 28
        Enquiry_Add_Edit_Enquiry = 29
        Enquiry_Add_BackDated_Enquiry = 138
        Enquiry_Edit_Booked_Enquiry = 145
        Marketing_ShowPopup_Pending_Followup = 150
        Marketing_Export_To_Excel = 168
        Enquiry_Edit_BackDated_Enquiry = 179
        Transfer_Enquiry_Followup = 254
        Allow_Discount1_1 = 76
        Allow_Discount1_2 = 77
        Allow_Discount1_3 = 78
        Allow_Discount1_4 = 294
        Sale_Overwrit_PriceList_Rate = 152
        Parking_Rate = 295
        Sales_OtherAmount = 296
        Enquiry_PhoneNumberMasking = 326
        Enquiry_Open_Close_Enquiry = 296
    End Enum

    'Process Modes
    Public Enum PROCESS_MODE
        ''' <summary>
        ''' Levels at which a process applies, held as explicit ids 2, 13 and 14.
        ''' </summary>
        ORGANISATION_LEVEL = 2
        COMPANY_LEVEL = 13
        PROJECT_LEVEL = 14
    End Enum
End Class

''' <summary>
''' Stateless converter: ToDataTable reads its schema from T through reflection on each call.
''' </summary>
Public Class ListToDataTable
   Public Function ToDataTable(Of T)(ByVal items As IList(Of T)) As DataTable
     ' The table takes T's short type name, so a list of a class named Customer yields a table
     ' named "Customer".
     Dim dataTable As New DataTable(GetType(T).Name)
     ' Only public instance properties become columns. Fields and shared properties are ignored.
     Dim props As System.Reflection.PropertyInfo() = GetType(T).GetProperties(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public)
     For Each prop As System.Reflection.PropertyInfo In props
        ' Columns are added by name only, so each one is a String column and values are stored as
        ' text; an Integer 42 is kept as "42".
        dataTable.Columns.Add(prop.Name)
     Next
     
     ' An empty list returns a table that has columns but no rows. Passing Nothing instead of a
     ' list raises an exception at this loop.
     For Each item As T In items
        ' The array holds one slot per property. Slot i lines up with column i because both loops
        ' walk the same props array in the same order.
        Dim values(props.Length - 1) As Object
        
        For i As Integer = 0 To props.Length - 1
           ' GetValue is called with no index arguments, which reads an ordinary property of the
           ' current item.
           values(i) = props(i).GetValue(item, Nothing)
        Next
        
        ' A Nothing value in the array is stored as the column's default, which is DBNull.
        dataTable.Rows.Add(values)
     Next
     Return dataTable
   End Function
End Class

Public Class HighriseVersionInfo
    ''' <summary>
    ''' Runs once, before the first use of any shared member. Property initializers run before it,
    ''' so these two assignments are what readers see.
    ''' </summary>
    Shared Sub New()
        BuildNumber = 13
        ModuleVersion = "13.0.10"
    End Sub

    ''' <summary>
    ''' These shared properties are writable, so any caller can change them for the whole
    ''' application domain.
    ''' </summary>
    Public Shared Property Title As String = "Highrise Marketing"
    Public Shared Property Description As String = ""
    Public Shared Property Company As String = "Dordezo Infotech Pvt. Ltd."
    Public Shared Property CopyRight As String = ""
    Public Shared Property ModuleVersion As String
    Public Shared Property BuildNumber As Integer
End Class
