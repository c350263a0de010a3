' Wraps the event, campaign and CRM follow-up stored procedures. Each method builds a dictionary
' keyed by @-names, creates its own SqlHelper, and returns a DataTable, a DataSet or the helper's
' result as an Integer. Most reads hand back raw DataSets; only the parameterless GetEventsList
' maps rows into Events objects for the IEvents contract. Several reads wrap the call in Try/Catch
' and return Nothing on any exception, so their callers must test for Nothing, while the other
' methods let exceptions propagate. Three save methods feed the same follow-up procedure but
' differ in how they prepare dates and whether they read an output id back.
Imports System.Data.SqlClient
Imports BusinessLogicLayer
Public Class EventDL
    Implements IEvents
    ''' <summary>
    ''' This parameterless form satisfies IEvents. It calls the same procedure as the GUID overload
    ''' and converts each row into an Events object.
    ''' </summary>
    Public Function GetEventsList() As List(Of Events) Implements IEvents.GetEventsList
        Dim EventList As New List(Of Events)
        Dim entEventList As New Events
        Dim dtEventList As New DataTable
        Dim strSPName As String = "SP_Web_GetEventList"
        Dim LeadSourcedataAccess As New SqlHelper
        entEventList = New Events
        ' Calls the helper's overload that takes no parameter dictionary, so no @GUID reaches the
        ' procedure.
        dtEventList = LeadSourcedataAccess.GetMultipleResultSets(strSPName).Tables(0)
        For Each dr As DataRow In dtEventList.Rows
            ' A new Events per row keeps each list entry separate.
            entEventList = New Events
            entEventList.Id = dr("Event_Id")
            ' A null Event column becomes an empty Name rather than DBNull; Event_Id is copied
            ' without such a check.
            If Not IsDBNull(dr("Event")) Then
                entEventList.Name = dr("Event")
            Else
                entEventList.Name = ""
            End If
            EventList.Add(entEventList)
        Next
        ' With no rows the result is an empty list, not Nothing.
        Return EventList
    End Function

    Public Function GetEventsList(ByVal intGUID As Integer) As DataTable

        Dim dtEventsList As DataTable
        Dim dataAccessLayer As New SqlHelper
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        dtEventsList = dataAccessLayer.GetMultipleResultSets("SP_Web_GetEventList", params).Tables(0)
        Return dtEventsList

    End Function

    Public Function GetCampaignList(ByVal GUID As Integer, ByVal ProjectId As Integer, ByVal Type As Integer, ByVal Parent_Id As Integer, ByVal PageIndex As Integer, ByVal PageSize As Integer) As DataSet
        Dim dsCampaign As DataSet
        Dim strSPname As String = "SP_Web_GetCampaignList_V1"
        Dim objsql As New SqlHelper

        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", GUID)
        params.Add("@ProjectId", ProjectId)
        params.Add("@Type", Type)
        params.Add("@Parent_Id", Parent_Id)
        params.Add("@PageIndex", PageIndex)
        params.Add("@PageSize", PageSize)

        ' Returns the full DataSet; paging is left to the procedure through @PageIndex and
        ' @PageSize.
        dsCampaign = objsql.GetMultipleResultSets(strSPname, params)
        Return dsCampaign
    End Function

    Public Function checkDuplicateCampaign(ByVal CampaignName As String, ByVal GUID As Integer) As DataTable
        Dim dtCampaign As DataTable
        Dim objsql As New SqlHelper
        Dim params As New Dictionary(Of String, Object)
        params.Add("@CampaignName", CampaignName)
        params.Add("@GUID", GUID)

        ' The matching rows are returned as they are; no decision about duplication is made here.
        dtCampaign = objsql.GetMultipleResultSets("Sp_Web_GetDuplicateCampaign", params).Tables(0)
        Return dtCampaign
    End Function

    ''' <summary>
    ''' Sends each of the fifteen arguments under its own @-name; only the two dates are altered on
    ''' the way.
    ''' </summary>
    Public Function SaveCampaign(ByVal CampaignId As Integer, ByVal CampaignName As String, ByVal StartDate As String, ByVal EndDate As String, ByVal Budget As Integer, ByVal Remark As String, ByVal EmployeeId As Integer, ByVal Status As Integer, ByVal GUID As Integer, ByVal ProjectId As Integer, ByVal Type As Integer, ByVal ParentId As Integer, ByVal TreeId As String, ByVal MediaGroupId As Integer, ByVal MediaId As Integer) As Integer
        Dim objCon As New SqlHelper
        Dim strSPname As String = "SP_WEB_Campaign_Insert"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@CampaignId", CampaignId)
        params.Add("@CampaignName", CampaignName)
        ' An empty StartDate or EndDate sends the current local time. Date.Now passes through its
        ' default string form and back, so fractions of a second are dropped.
        If StartDate = "" Then
            params.Add("@StartDate", Date.Parse(Date.Now))
        Else
            ' Date.Parse follows the current culture and throws FormatException on text it cannot
            ' read; there is no Try here, so the exception reaches the caller.
            params.Add("@StartDate", Date.Parse(StartDate))
        End If
        If EndDate = "" Then
            params.Add("@EndDate", Date.Parse(Date.Now))
        Else
            params.Add("@EndDate", Date.Parse(EndDate))
        End If
        params.Add("@Budget", Budget)
        params.Add("@Remark", Remark)
        params.Add("@EmployeeId", EmployeeId)
        params.Add("@Status", Status)
        params.Add("@GUID", GUID)
        params.Add("@ProjectId", ProjectId)
        params.Add("@Type", Type)
        params.Add("@ParentId", ParentId)
        params.Add("@TreeId", TreeId)
        params.Add("@MediaGroupId", MediaGroupId)
        params.Add("@MediaId", MediaId)

        ' No output parameters are requested; the helper's result is converted implicitly to the
        ' Integer return type.
        Return objCon.ExecuteStoredProcedure(strSPname, params, Nothing)

    End Function

    Public Function GetCRMEnquiryBrowse(ByVal Project As String, ByVal Source As String, ByVal EnquiryName As String, ByVal Mobile As String, ByVal Email As String, ByVal Method As String, ByVal FromDate As Date, ByVal ToDate As Date, ByVal EmployeeId As Integer, ByVal PageIndex As Integer, ByVal PageSize As Integer, ByVal GUID As Integer) As DataSet
        Dim dsEnquiry As DataSet
        Dim strSPname As String = "SP_Web_GetCRMEnquiryBrowse"
        Dim objsql As New SqlHelper
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Project", Project)
        params.Add("@Source", Source)
        params.Add("@EnquiryName", EnquiryName)
        params.Add("@Mobile", Mobile)
        params.Add("@Email", Email)
        params.Add("@Method", Method)
        ' FromDate and ToDate arrive already typed as Date, so unlike SaveCampaign there is no
        ' parsing and no empty-string fallback here.
        params.Add("@FromDate", FromDate)
        params.Add("@ToDate", ToDate)
        params.Add("@EmployeeId", EmployeeId)
        params.Add("@PageIndex", PageIndex)
        params.Add("@PageSize", PageSize)
        params.Add("@GUID", GUID)
        dsEnquiry = objsql.GetMultipleResultSets(strSPname, params)
        Return dsEnquiry
    End Function

    Public Function CampaignAnalysis_GetMasters(ByVal GUID As Integer) As DataSet
        Dim dsEnquiry As DataSet
        Dim strSPname As String = "SP_Web_CampaignAnalysis_GetMasters"
        Dim objsql As New SqlHelper
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", GUID)
        ' Takes only @GUID and returns every result table, with no event or media filtering.
        dsEnquiry = objsql.GetMultipleResultSets(strSPname, params)
        Return dsEnquiry
    End Function

    Public Function CampaignAnalysis_GetDetails(ByVal GUID As Integer,
                                                ByVal Event_Id As String,
                                                ByVal Media_Group_Id As String,
                                                ByVal Media_Id As String,
                                                ByVal Source_Id As String,
                                                ByVal User_Name As String,
                                                ByVal Project_Id As String,
                                                ByVal From_Date As String,
                                                ByVal To_Date As String) As DataSet
        ' Starts as an empty DataSet but is replaced by Nothing if any exception occurs, so a
        ' failure reaches callers as Nothing, never as an empty set.
        Dim dsFollowups As New DataSet
        Try
            Dim strSPname As String = "SP_Web_CampaignAnalysis_GetDetails"
            Dim objsql As New SqlHelper
            Dim params As New Dictionary(Of String, Object)
            params.Add("@GUID", GUID)
            params.Add("@Event_Id", Event_Id)
            params.Add("@Media_Group_Id", Media_Group_Id)
            params.Add("@Media_Id", Media_Id)
            params.Add("@Source_Id", Source_Id)
            params.Add("@User_Name", User_Name)
            params.Add("@Project_Id", Project_Id)
            ' Both dates are passed on as strings with no parsing or empty check.
            params.Add("@From_Date", From_Date)
            params.Add("@To_Date", To_Date)
            dsFollowups = objsql.GetMultipleResultSets(strSPname, params)
        Catch ex As Exception
            dsFollowups = Nothing
        End Try
        Return dsFollowups
    End Function

    Public Function CampaignAnalysis_GetSourceMaster(ByVal GUID As Integer, ByVal Event_Id As String, ByVal Media_Group_Id As String, ByVal Media_Id As String) As DataSet
        Dim dsEnquiry As DataSet
        Dim strSPname As String = "SP_Web_CampaignAnalysis_GetSourceMasters"
        Dim objsql As New SqlHelper
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", GUID)
        params.Add("@Event_Id", Event_Id)
        params.Add("@Media_Group_Id", Media_Group_Id)
        params.Add("@Media_Id", Media_Id)

        ' Shares its first four filters with CampaignAnalysis_GetDetails, but unlike that method,
        ' errors are not caught here.
        dsEnquiry = objsql.GetMultipleResultSets(strSPname, params)
        Return dsEnquiry
    End Function


    ''' <summary>
    ''' Object-based twin of GetCRMBrowseData: it calls the same procedure with the same parameter
    ''' names, taking the values from the filter's properties.
    ''' </summary>
    Public Function GetCRMBrowseData1(ByVal objFilter As EntityFramework.CRMBrowseData) As DataSet
        Dim dsFollowups As New DataSet
        Try
            Dim strSPname As String = "SP_Web_CRMBrowse"
            Dim objsql As New SqlHelper

            Dim params As New Dictionary(Of String, Object)
            ' A Nothing objFilter makes this line throw, and the Catch turns that into a Nothing
            ' result.
            params.Add("@GUID", objFilter.GUID)
            params.Add("@Login_User", objFilter.Login_User)
            params.Add("@Ref_Types", objFilter.Ref_Types)
            params.Add("@Search_Name", objFilter.Search_Name)
            params.Add("@Search_Mobile", objFilter.Search_Mobile)
            params.Add("@Search_Email", objFilter.Search_Email)
            params.Add("@Browse_As", objFilter.Browse_As)
            params.Add("@From_Date", objFilter.From_Date)
            params.Add("@To_Date", objFilter.To_Date)
            params.Add("@Employee_Id", objFilter.Employee_Id)
            params.Add("@DND_YNA", objFilter.DND_YNA)
            params.Add("@PageIndex", objFilter.PageIndex)
            params.Add("@PageSize", objFilter.PageSize)

            dsFollowups = objsql.GetMultipleResultSets(strSPname, params)
        Catch ex As Exception
            dsFollowups = Nothing
        End Try
        Return dsFollowups
    End Function

    ''' <summary>
    ''' Object-based twin of SaveFollowup, applying the same date rules to the filter's properties.
    ''' There is no Try, so a Nothing objFilter or an unreadable date throws to the caller.
    ''' </summary>
    Public Function SaveFollowup1(ByVal objFilter As EntityFramework.SaveFollowupFilter) As Integer
        Dim objCon As New SqlHelper
        Dim strSPname As String = "SP_Followup_InsertUpdate"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@FollowUp_Id", objFilter.FollowUp_Id)
        ' An empty follow-up date is forwarded as the empty string itself, not replaced by the
        ' current time.
        If objFilter.FollowUp_Date = "" Then
            params.Add("@FollowUp_Date", objFilter.FollowUp_Date)
        Else
            params.Add("@FollowUp_Date", Date.Parse(objFilter.FollowUp_Date))
        End If
        params.Add("@Employee_Id", objFilter.Employee_Id)
        params.Add("@Followup_Mode_Id", objFilter.Followup_Mode_Id)
        params.Add("@Remark", objFilter.Remark)
        params.Add("@GUID", objFilter.GUID)
        params.Add("@Ref_Type", objFilter.Ref_Type)
        params.Add("@Ref_Id", objFilter.Ref_Id)
        params.Add("@Reminder_Flag", objFilter.Reminder_Flag)
        ' An empty reminder date, by contrast, becomes the current local time at whole-second
        ' precision.
        If objFilter.Reminder_Date = "" Then
            params.Add("@Reminder_Date", Date.Parse(Date.Now))
        Else
            params.Add("@Reminder_Date", Date.Parse(objFilter.Reminder_Date))
        End If
        params.Add("@Reminder_Remark", objFilter.Reminder_Remark)
        params.Add("@Reminder_Employee_Id", objFilter.Reminder_Employee_Id)
        Return objCon.ExecuteStoredProcedure(strSPname, params, Nothing)
    End Function

    ''' <summary>
    ''' Positional form of GetCRMBrowseData1: errors return Nothing, and From_Date and To_Date go
    ''' through as unparsed strings.
    ''' </summary>
    Public Function GetCRMBrowseData(ByVal GUID As Integer, ByVal Login_User As String, ByVal Ref_Types As String, ByVal Search_Name As String, ByVal Search_Mobile As String, ByVal Search_Email As String, ByVal Browse_As As String, ByVal From_Date As String, ByVal To_Date As String, ByVal Employee_Id As Integer, ByVal DND_YNA As String, ByVal PageIndex As Integer, ByVal PageSize As Integer) As DataSet
        Dim dsFollowups As New DataSet
        Try
            Dim strSPname As String = "SP_Web_CRMBrowse"
            Dim objsql As New SqlHelper
            Dim params As New Dictionary(Of String, Object)
            params.Add("@GUID", GUID)
            params.Add("@Login_User", Login_User)
            params.Add("@Ref_Types", Ref_Types)
            params.Add("@Search_Name", Search_Name)
            params.Add("@Search_Mobile", Search_Mobile)
            params.Add("@Search_Email", Search_Email)
            params.Add("@Browse_As", Browse_As)
            params.Add("@From_Date", From_Date)
            params.Add("@To_Date", To_Date)
            params.Add("@Employee_Id", Employee_Id)
            params.Add("@DND_YNA", DND_YNA)
            params.Add("@PageIndex", PageIndex)
            params.Add("@PageSize", PageSize)
            dsFollowups = objsql.GetMultipleResultSets(strSPname, params)
        Catch ex As Exception
            dsFollowups = Nothing
        End Try
        Return dsFollowups
    End Function

    ''' <summary>
    ''' Writes a follow-up through SP_Followup_InsertUpdate. Non-empty date strings are parsed here
    ''' with the current culture, and parse errors propagate to the caller.
    ''' </summary>
    Public Function SaveFollowup(ByVal FollowUp_Id As Integer, ByVal FollowUp_Date As String, ByVal Employee_Id As Integer, ByVal Followup_Mode_Id As Integer, ByVal Remark As String, ByVal GUID As Integer, ByVal Ref_Type As Integer, ByVal Ref_Id As Integer, ByVal Reminder_Flag As Integer, ByVal Reminder_Date As String, ByVal Reminder_Remark As String, ByVal Reminder_Employee_Id As Integer) As Integer
        Dim objCon As New SqlHelper
        Dim strSPname As String = "SP_Followup_InsertUpdate"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@FollowUp_Id", FollowUp_Id)
        If FollowUp_Date = "" Then
            params.Add("@FollowUp_Date", FollowUp_Date)
        Else
            params.Add("@FollowUp_Date", Date.Parse(FollowUp_Date))
        End If
        params.Add("@Employee_Id", Employee_Id)
        params.Add("@Followup_Mode_Id", Followup_Mode_Id)
        params.Add("@Remark", Remark)
        params.Add("@GUID", GUID)
        params.Add("@Ref_Type", Ref_Type)
        params.Add("@Ref_Id", Ref_Id)
        params.Add("@Reminder_Flag", Reminder_Flag)
        If Reminder_Date = "" Then
            params.Add("@Reminder_Date", Date.Parse(Date.Now))
        Else
            params.Add("@Reminder_Date", Date.Parse(Reminder_Date))
        End If
        params.Add("@Reminder_Remark", Reminder_Remark)
        params.Add("@Reminder_Employee_Id", Reminder_Employee_Id)
        Return objCon.ExecuteStoredProcedure(strSPname, params, Nothing)
    End Function

    Public Function CRMBrowse_GetMasters(ByVal GUID As Integer, ByVal UserId As String) As DataSet
        Dim dsMasters As New DataSet
        Try
            Dim strSPname As String = "SP_Web_CRMBrowse_GetMasters"
            Dim objsql As New SqlHelper
            Dim params As New Dictionary(Of String, Object)
            params.Add("@GUID", GUID)
            params.Add("@UserId", UserId)
            ' Returns every table the procedure emits, or Nothing on any exception.
            dsMasters = objsql.GetMultipleResultSets(strSPname, params)
        Catch ex As Exception
            dsMasters = Nothing
        End Try
        Return dsMasters
    End Function

    Public Function CRM_GetFollowupRemainders(ByVal Ref_ID As Integer, ByVal Ref_Type As Integer, ByVal GUID As Integer, ByVal Status As Integer, ByVal UserName As String) As DataSet
        Dim dsFollowups As New DataSet
        Try
            Dim strSPname As String = "SP_Web_GetCRMFollowups"
            Dim objsql As New SqlHelper
            Dim params As New Dictionary(Of String, Object)
            ' The dictionary keys, not the order of the arguments, name each value; UserName and
            ' Status are added in the reverse of their order in the signature.
            params.Add("@Ref_ID", Ref_ID)
            params.Add("@Ref_Type", Ref_Type)
            params.Add("@GUID", GUID)
            params.Add("@UserName", UserName)
            params.Add("@Status", Status)
            dsFollowups = objsql.GetMultipleResultSets(strSPname, params)
        Catch ex As Exception
            dsFollowups = Nothing
        End Try
        Return dsFollowups
    End Function

    ''' <summary>
    ''' Third writer to SP_Followup_InsertUpdate. Both date strings, even empty ones, are forwarded
    ''' unchanged, and the follow-up id is requested back as an output.
    ''' </summary>
    Public Function SaveFollowupRemainder(ByVal FollowUp_Id As Integer, ByVal Followup_Date As String, ByVal Employee_Id As Integer, ByVal Followup_Mode_Id As Integer, ByVal Remark As String, ByVal GUID As Integer, ByVal Ref_Type As Integer, ByVal Ref_Id As Integer, ByVal Reminder_Flag As Integer, ByVal Reminder_Date As String, ByVal Reminder_Remark As String, ByVal Reminder_Employee_Id As Integer) As Integer
        Dim objCon As New SqlHelper
        Dim strSPName As String = "SP_Followup_InsertUpdate"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@FollowUp_Id", FollowUp_Id)
        params.Add("@Followup_Date", Followup_Date)
        params.Add("@Employee_Id", Employee_Id)
        params.Add("@Followup_Mode_Id", Followup_Mode_Id)
        params.Add("@Remark", Remark)
        params.Add("@GUID", GUID)
        params.Add("@Ref_Type", Ref_Type)
        params.Add("@Ref_Id", Ref_Id)
        params.Add("@Reminder_Flag", Reminder_Flag)
        params.Add("@Reminder_Date", Reminder_Date)
        params.Add("@Reminder_Remark", Reminder_Remark)
        params.Add("@Reminder_Employee_Id", Reminder_Employee_Id)

        ' Names the parameters the helper should treat as outputs; here that is only @FollowUp_Id.
        Dim out As New List(Of String)
        out.Add("@FollowUp_Id")
        objCon.ExecuteStoredProcedure(strSPName, params, out)
        ' The id is read from the same dictionary entry after the call, so the result is whatever
        ' value the helper leaves there; if the output is not written back, the input FollowUp_Id
        ' is returned. ExecuteStoredProcedure's own return value is ignored, and the entry is
        ' converted implicitly to Integer.
        Dim intFollowUpId As Integer = params("@FollowUp_Id")
        Return intFollowUpId
    End Function
End Class
