' Runs report-related stored procedures. Some methods only execute a procedure and return nothing,
' while others read filter data, report groups, letters and summaries back as tables or a DataSet.
' Most calls go through the one SqlHelper held in objDataAccessLayer, which is created with the
' instance; ReportGroup_Get and Report_Master_Get build their own. The execute-only methods send
' their date ranges as text formatted dd-MMM-yyyy, whereas GetSalesSummary receives its dates
' already as strings.
Imports System.Data
Imports System.Data.SqlClient
Imports BusinessLogicLayer

Public Class ReportsDL
    Private DEFAULT_INT As Integer = 0
    Private DEFAULT_CHAR As Char = Nothing
    Private DEFAULT_STRING As String = Nothing
    Private DEFAULT_DATE As Date = Nothing
    Private NOTE_LENGTH As Integer = 254
    ''' <summary>
    ''' Shared by every method except ReportGroup_Get and Report_Master_Get, so one helper serves
    ''' successive calls on the same ReportsDL.
    ''' </summary>
    Dim objDataAccessLayer As SqlHelper = New SqlHelper()

    Public Function GetProspectGradeAndDescription(ByVal intGUID As Int32) As DataTable
        Dim dsGrade As DataSet
        Dim dtGrade As DataTable
        Dim objDictionary As Dictionary(Of String, Object)
        Dim strSPName As String

        strSPName = "SP_Web_GetProspectGradeAndDescription"

        objDictionary = New Dictionary(Of String, Object)
        objDictionary.Add("@GUID", intGUID)
        dsGrade = New DataSet()

        dsGrade = objDataAccessLayer.GetMultipleResultSets(strSPName, objDictionary)

        ' A Nothing result from the helper gives Nothing; a DataSet with no tables still throws at
        ' Tables(0).
        If Not dsGrade Is Nothing Then
            dtGrade = dsGrade.Tables(0)
            Return dtGrade
        Else
            Return Nothing
        End If
    End Function

    Public Function ReportGroup_Get(ByVal Module_Id As Integer, ByVal OrganizationById As String) As DataTable
        Dim dt As New DataTable
        Dim objSQlHelper As New SqlHelper
        Dim arrParam As New Dictionary(Of String, Object)
        Dim strSPName As String = "Sp_Web_ReportGroup_Get"

        arrParam.Add("@Module_Id ", Module_Id)
        arrParam.Add("@OrganizationById ", OrganizationById)

        dt = objSQlHelper.GetMultipleResultSets(strSPName, arrParam).Tables(0)

        Return dt

    End Function

    Public Function Report_Master_Get(ByVal Group_Id As Integer) As DataTable
        Dim dt As New DataTable
        Dim objSQlHelper As New SqlHelper
        Dim arrParam As New Dictionary(Of String, Object)
        Dim strSPName As String = "Sp_Web_Report_Master_Get"

        arrParam.Add("@Group_Id ", Group_Id)

        dt = objSQlHelper.GetMultipleResultSets(strSPName, arrParam).Tables(0)

        Return dt

    End Function

    Public Sub PrepareDataForMediaSchedule(ByVal dtFromDate As Date, ByVal dtToDate As Date, ByVal intProjectID As Integer, ByVal strCompName As String, ByVal strUserName As String)
        Dim objDictionary As New Dictionary(Of String, Object)

        objDictionary.Add("@project_no", Trim(intProjectID))
        objDictionary.Add("@startdate", Format(dtFromDate, "dd-MMM-yyyy"))
        objDictionary.Add("@enddate", Format(dtToDate, "dd-MMM-yyyy"))
        objDictionary.Add("@username", strUserName)
        objDictionary.Add("@compname", strCompName)

        objDataAccessLayer.ExecuteStoredProcedure("SP_RptMediaSchedule", objDictionary, Nothing)

    End Sub

    ''' <summary>
    ''' Uses the same date formatting as PrepareDataForMediaSchedule, but its argument order puts
    ''' user and machine name first, so callers must match this signature.
    ''' </summary>
    Public Sub FillFollowupTemp(ByVal strUserName As String, ByVal strCompName As String, ByVal dtFromDate As Date, ByVal dtToDate As Date, ByVal GUID As Integer)

        Dim objDictionary As New Dictionary(Of String, Object)

        objDictionary.Add("@startdate", Format(dtFromDate, "dd-MMM-yyyy"))
        objDictionary.Add("@enddate", Format(dtToDate, "dd-MMM-yyyy"))
        objDictionary.Add("@username", strUserName)
        objDictionary.Add("@compname", strCompName)
        objDictionary.Add("@GUID", GUID)

        objDataAccessLayer.ExecuteStoredProcedure("SP_Web_FillFollowupTemp", objDictionary, Nothing)
    End Sub

    Public Function GetReportsFilterData(ByVal strRoleId As String, ByVal intGUID As Int32, ByVal MediaGroupId As Int32, ByVal MediaId As Int32) As DataSet
        Dim dsData As DataSet
        Dim objDictionary As Dictionary(Of String, Object)
        Dim strSPName As String

        strSPName = "SP_Web_GetReportsFilterData"

        dsData = New DataSet()
        objDictionary = New Dictionary(Of String, Object)
        objDictionary.Add("@UserId", strRoleId)
        objDictionary.Add("@GUID", intGUID)
        objDictionary.Add("@Media_Group_Id", MediaGroupId)
        objDictionary.Add("@Media_Id", MediaId)

        dsData = objDataAccessLayer.GetMultipleResultSets(strSPName, objDictionary)
        Return dsData
    End Function

    Public Function GetBuildingsForProject(ByVal intProjectNo As Int32, ByVal intGUID As Int32) As DataTable
        Dim dsGrade As DataSet
        Dim dtGrade As DataTable
        Dim objDictionary As Dictionary(Of String, Object)
        Dim strSPName As String
        strSPName = "SP_Web_GetBuildingsForProject"
        objDictionary = New Dictionary(Of String, Object)
        objDictionary.Add("@ProjectID", intProjectNo)
        objDictionary.Add("@GUID", intGUID)

        dsGrade = objDataAccessLayer.GetMultipleResultSets(strSPName, objDictionary)

        ' There are three outcomes. Nothing from the helper gives Nothing, and at least one table
        ' gives the first. A DataSet with zero tables falls through to return dtGrade, which was
        ' never assigned and so is Nothing too.
        If Not dsGrade Is Nothing Then
            If dsGrade.Tables.Count > 0 Then
                dtGrade = dsGrade.Tables(0)
                Return dtGrade
            End If
        Else
            Return Nothing
        End If

        Return dtGrade
    End Function

    Public Sub FillAdvertisementSummary(ByVal FromDate As Date, ByVal ToDate As Date, ByVal Projectno As Integer, ByVal Publicationno As Integer, UserName As String, ByVal GUID As Integer)
        Dim objDictionary As New Dictionary(Of String, Object)

        objDictionary.Add("@From", Format(FromDate, "dd-MMM-yyyy"))
        objDictionary.Add("@To", Format(ToDate, "dd-MMM-yyyy"))
        objDictionary.Add("@Project", Projectno)
        objDictionary.Add("@Publication", Publicationno)
        objDictionary.Add("@UserName", UserName)
        objDictionary.Add("@GUID", GUID)

        objDataAccessLayer.ExecuteStoredProcedure("SP_RPTAdvtSummary_Insert", objDictionary, Nothing)

    End Sub

    Public Function GetSalesSummary(ByVal Company_id As Integer, ByVal Project_Id As Integer, ByVal Build_ID As Integer, ByVal Unit_ID As Integer, ByVal Report_Level As Integer, ByVal From_Date As String, ByVal To_Date As String) As DataTable
        Dim dsSummary As DataSet
        Dim dtSummary As DataTable
        Dim arrParam As Dictionary(Of String, Object)
        Dim strSPName As String

        strSPName = "SP_Sales_Summary_Eltero_New"

        arrParam = New Dictionary(Of String, Object)
        arrParam.Add("@Project_Id", Project_Id)
        arrParam.Add("@Build_ID", Build_ID)
        arrParam.Add("@Unit_ID", Unit_ID)
        arrParam.Add("@Report_Level", Report_Level)
        ' From_Date and To_Date are passed through as the caller's strings, with no formatting
        ' here.
        arrParam.Add("@From_Date", From_Date)
        arrParam.Add("@To_Date", To_Date)

        dsSummary = objDataAccessLayer.GetMultipleResultSets(strSPName, arrParam)

        ' Same null handling as GetBuildingsForProject: no DataSet or no tables both lead to
        ' Nothing.
        If Not dsSummary Is Nothing Then
            If dsSummary.Tables.Count > 0 Then
                dtSummary = dsSummary.Tables(0)
                Return dtSummary
            End If
        Else
            Return Nothing
        End If

        Return dtSummary
    End Function

    ''' <summary>
    ''' Reads Tables(0) straight from the helper's result, without the Nothing check used by
    ''' GetBuildingsForProject.
    ''' </summary>
    Public Function GetSalesLetterReports(ByVal Status As Integer, ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetLetterReportList"
        Dim arrParam As New Dictionary(Of String, Object)
        arrParam.Add("@Status", Status)
        arrParam.Add("@GUID", intGUID)
        Return objDataAccessLayer.GetMultipleResultSets(strSPName, arrParam).Tables(0)
    End Function

    ''' <summary>
    ''' Single-key lookup by letter id; only the first table is returned.
    ''' </summary>
    Public Function GetReportDetails(ByVal Letter_Id As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetReportDetails"
        Dim arrParam As New Dictionary(Of String, Object)
        arrParam.Add("@Letter_Id", Letter_Id)
        Return objDataAccessLayer.GetMultipleResultSets(strSPName, arrParam).Tables(0)
    End Function
End Class
