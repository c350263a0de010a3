' Moves enquiry follow-up data between callers and stored procedures through one shared SqlHelper.
' Reads go through GetMultipleResultSets and return either the full DataSet or just its first
' table. Writes go through ExecuteStoredProcedure and return its result, except Insert, which
' packs success or a SQL error message into a "true#" or "false#" string.
' GetPendingFollowupDetails is the only method that reshapes input: it turns Date.MinValue and
' blank filters into empty parameters before the call.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports BusinessLogicLayer
Imports System.Collections.Generic
Public Class CustomerFollowupDL
    ''' <summary>
    ''' Shared by every method below; no method creates its own helper.
    ''' </summary>
    Dim objDataAccessLayer As New SqlHelper
    ''' <summary>
    ''' Written only by Insert's error path. As an instance field, it keeps the last error text
    ''' between calls on the same object.
    ''' </summary>
    Dim str As String
    ''' <summary> 
    ''' Load All Master Data Used In Customer Followup
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LoadMasterData(ByVal intGUID As Integer) As DataSet

        ' Sends only the GUID and returns every result set, leaving the caller to know which table
        ' holds which master list.
        Dim objParamArray As New Dictionary(Of String, Object)
        objParamArray.Add("@GUID", intGUID)
        Dim StroredProcesure As String = "Sp_Web_FollowUp_MasterData"

        Dim result As DataSet
        result = objDataAccessLayer.GetMultipleResultSets(StroredProcesure, objParamArray)

        Return result
    End Function


    ''' <summary> 
    ''' Insert New Followup for the customer
    ''' </summary>
    ''' <param name="objFollowup"></param>
    ''' <returns></returns>
    ''' <remarks> </remarks>
    Public Function Insert(ByVal objFollowup As EntityFramework.Followup, ByVal FollowupModeId As Integer) As String

        ' Only SqlException is caught. Any other exception, for example one raised while reading
        ' objFollowup's properties, propagates to the caller.
        Try
            Dim _outputParameters As List(Of String)
            Dim lstParams As Dictionary(Of String, Object)

            Dim strStoredProcedure As String = "SP_Enquiryfollowup_Insert"

            lstParams = New Dictionary(Of String, Object)
            lstParams.Add("@eid", objFollowup.Eid)
            lstParams.Add("@Fdate", objFollowup.Fdate)
            lstParams.Add("@NextFdate", objFollowup.NextFdate)
            lstParams.Add("@Remark1", objFollowup.Remark1)
            lstParams.Add("@Remark2", objFollowup.Remark2)
            lstParams.Add("@Remark3", objFollowup.Remark3)
            lstParams.Add("@Followup_id", objFollowup.Followup_id)
            lstParams.Add("@ProspectGrade_Id", objFollowup.ProspectGrade_Id)
            lstParams.Add("@EnquiryStage_Id", objFollowup.EnquiryStage_Id)
            lstParams.Add("@StageChangeRemark", objFollowup.StageChangeRemark)
            lstParams.Add("@StageChangeDate", objFollowup.StageChangeDate)
            lstParams.Add("@Employee_Id", objFollowup.Employee_Id)
            lstParams.Add("@NextEmployee_Id", objFollowup.NextEmployee_Id)
            ' @NewID is seeded with 0 and also named in the output list below. The value read
            ' after the call comes from this same dictionary entry.
            lstParams.Add("@NewID", 0)
            lstParams.Add("@Status", objFollowup.Status)
            lstParams.Add("@Followup_Mode_Id", FollowupModeId)

            _outputParameters = New List(Of String)
            _outputParameters.Add("@NewID")
            objDataAccessLayer.ExecuteStoredProcedure(strStoredProcedure, lstParams, _outputParameters)
            ' If the dictionary holds 42 for @NewID after the call, this returns "true#42". A
            ' caller can split on '#' to tell the two outcomes apart.
            Return "true#" + lstParams("@NewID").ToString
        Catch ex As SqlException
            ' Produces "false#" followed by the SQL error text. That text can itself contain '#',
            ' so only the first separator marks the outcome.
            str = "false#" & ex.Message
        End Try
        Return str

    End Function
    ''' <summary>
    ''' Update and insert Customer followup in the database
    ''' </summary>
    ''' <param name="objFollowup"></param> 
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal objFollowup As EntityFramework.Followup) As Integer

        ' Despite the method name, only the enquiry-level summary fields (site visits, final
        ' result, customer type, booking) are sent, keyed by enquiry id. No output parameters are
        ' requested, and the helper's result is returned as an Integer.
        Dim lstParams As Dictionary(Of String, Object)
        Dim strStoredProcedure As String = "Sp_FollowUpInfo_Update"
        lstParams = New Dictionary(Of String, Object)
        lstParams.Add("@Enquiry_id", objFollowup.Eid)
        lstParams.Add("@Site_Visit1", objFollowup.Site_Visit1)
        lstParams.Add("@Site_Visit2", objFollowup.Site_Visit2)
        lstParams.Add("@Site_Visit3", objFollowup.Site_Visit3)
        lstParams.Add("@Final_Result", objFollowup.Final_Result)
        lstParams.Add("@Final_Remark", objFollowup.Final_Remark)
        lstParams.Add("@GTC", objFollowup.GTC)
        lstParams.Add("@Custtype", objFollowup.Custtype)
        lstParams.Add("@KindOfCust", objFollowup.KindOfCust)
        lstParams.Add("@Booked", objFollowup.Booked)
        lstParams.Add("@Booking_Date", objFollowup.Booking_Date)

        Return objDataAccessLayer.ExecuteStoredProcedure(strStoredProcedure, lstParams, Nothing)

    End Function


    ''' <summary> 
    ''' Fetch Specific Enquiry Record
    ''' </summary>
    ''' <param name="EnquiryId"></param>
    ''' <param name="intGUID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFollowup_EnquiryWise(ByVal EnquiryId As Integer, ByVal intGUID As Integer) As DataSet
        ' Returns all result sets for one enquiry; the enquiry id is sent before the GUID, and
        ' neither is checked.
        Dim objResult As DataSet

        Dim objParamArray As New Dictionary(Of String, Object)
        Dim strStoredProcedure As String = "SP_Web_GetEnquiryDetails"

        objParamArray.Add("@enquiry_id", EnquiryId)
        objParamArray.Add("@GUID", intGUID)
        objResult = objDataAccessLayer.GetMultipleResultSets(strStoredProcedure, objParamArray)
        Return objResult
    End Function

    ''' <summary>
    ''' Only the two dates, intFlag and intGUID are required. Left out, the rest request page index
    ''' 0 of 10 rows with follow-up type "Pending", both ages and the enquiry number set to 0, and
    ''' empty search and source text.
    ''' </summary>
    Public Function GetPendingFollowupDetails(ByVal fromDate As DateTime, ByVal toDate As DateTime, ByVal intFlag As Integer, ByVal intGUID As Integer, Optional ByVal PreferedProjectID As String = "", Optional ByVal EnquiryStageIDs As String = "", Optional ByVal EnquirySourceIDs As String = "", Optional ByVal EnquiryGrade As String = "", Optional ByVal AssignedEmployeeIDs As String = "", Optional ByVal strFollowupType As String = "Pending", Optional ByVal strEnquiryAge As Integer = 0, Optional ByVal strFollowupAge As Integer = 0, Optional ByVal intPageIndex As Integer = 0, Optional ByVal intPageSize As Integer = 10, Optional ByVal SourceofInfo As String = "", Optional ByVal SearchKey As String = "", Optional ByVal intEnquiryNo As Integer = 0) As DataSet
        Dim objResult As DataSet

        Dim objParamArray As New Dictionary(Of String, Object)
        Dim strStoredProcedure As String = "SP_Web_Get_Pending_FollowupsNew"

        ' Both age values are Integers despite their str prefix.
        objParamArray.Add("@EnquiryAge", strEnquiryAge)
        objParamArray.Add("@FollowupAge", strFollowupAge)
        objParamArray.Add("@FollowupType", strFollowupType)
        ' Date.MinValue means no date and is sent as NULL. Other dates are turned
        ' into text and parsed back using the current culture, so only what that culture's date
        ' and time format shows survives the trip.
        If fromDate = Date.MinValue Then
            objParamArray.Add("@FromFollowUpDate", DBNull.Value)
        Else
            objParamArray.Add("@FromFollowUpDate", Convert.ToDateTime(Trim(CStr(fromDate))))
        End If
        If toDate = Date.MinValue Then
            objParamArray.Add("@ToFollowUpDate", DBNull.Value)
        Else
            objParamArray.Add("@ToFollowUpDate", Convert.ToDateTime(Trim(CStr(toDate))))
        End If

        ' PreferedProjectID must not be Nothing, because Trim is called on it. Blank or
        ' whitespace-only text sends Nothing.
        If String.IsNullOrEmpty(PreferedProjectID.Trim) Then
            objParamArray.Add("@PreferedProjectID", Nothing)
        Else
            objParamArray.Add("@PreferedProjectID", PreferedProjectID)
        End If

        ' VB's = treats Nothing and "" as equal, so either sends Nothing. Unlike the project
        ' filter, this text is not trimmed, so " " is passed through as is.
        If (EnquiryStageIDs = "") Then
            objParamArray.Add("@EnquiryStageID", Nothing)

        Else
            objParamArray.Add("@EnquiryStageID", EnquiryStageIDs)
        End If

        If (EnquirySourceIDs = "") Then
            objParamArray.Add("@EnquirySourceID", Nothing)

        Else
            objParamArray.Add("@EnquirySourceID", EnquirySourceIDs)

        End If

        If (EnquiryGrade = "") Then
            objParamArray.Add("@EnquiryGrade", Nothing)

        Else
            objParamArray.Add("@EnquiryGrade", EnquiryGrade)

        End If

        ' An empty employee filter sends the text "0" rather than Nothing, so this parameter
        ' always carries a value.
        If (AssignedEmployeeIDs = "") Then
            objParamArray.Add("@AssignedEmployeeID", "0")
        Else
            objParamArray.Add("@AssignedEmployeeID", AssignedEmployeeIDs)

        End If
        ' SearchKey and SourceofInfo are sent as given, including empty text, with no
        ' blank-to-Nothing mapping.
        objParamArray.Add("@SearchKey", SearchKey)
        objParamArray.Add("@EnquiryNo", intEnquiryNo)

        objParamArray.Add("@PageIndex", intPageIndex)
        objParamArray.Add("@PageSize", intPageSize)
        objParamArray.Add("@Flag", intFlag)
        objParamArray.Add("@SourceofInfo", SourceofInfo)
        objParamArray.Add("@GUID", intGUID)
        objResult = objDataAccessLayer.GetMultipleResultSets(strStoredProcedure, objParamArray)
        Return objResult
    End Function


    ''' <summary> 
    ''' For Follow up Switching Fetch the values of Old Employee  and save it in the datanase
    ''' </summary>
    ''' <param name="NewEmployeeId"></param>
    ''' <param name="FollowupId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AddFollowupSwitching(ByVal OldEmployeeId As Integer, ByVal NewEmployeeId As Integer, ByVal FollowupId As Integer) As Integer

        ' User and company names are always sent as empty strings. Only the two employee ids and
        ' the follow-up id come from the caller.
        Dim [ParamArray] As New Dictionary(Of String, Object)
        Dim result As Integer
        [ParamArray].Add("@User_name", String.Empty)
        [ParamArray].Add("@OldEmployee_Id", OldEmployeeId)
        [ParamArray].Add("@NewEmployee_Id", NewEmployeeId)
        [ParamArray].Add("@Followup_Id", FollowupId)
        [ParamArray].Add("@Comp_Name", String.Empty)
        Dim strStoredProcedure As String = "SP_FollowupSwitching_Insert"
        result = objDataAccessLayer.ExecuteStoredProcedure(strStoredProcedure, [ParamArray], Nothing)
        Return result
    End Function

    ''' <summary>
    ''' Login Details fetch from database
    ''' </summary>
    ''' <param name="strUserName"></param>
    ''' <param name="intGUID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetLoginDetails(ByVal strUserName As String, ByVal intGUID As Integer) As DataTable
        ' Keeps only the first table, so the procedure must return at least one result set.
        Dim [ParamArray] As New Dictionary(Of String, Object)
        Dim result As DataSet

        [ParamArray].Add("@loginname", strUserName)
        [ParamArray].Add("@GUID", intGUID)
        result = objDataAccessLayer.GetMultipleResultSets("SP_Web_GetLoginDetailsForFollowup", [ParamArray])
        Return result.Tables(0)
    End Function

    ''' <summary>
    ''' Fetch The Employee Name According To Employee Id 
    ''' </summary>
    ''' <param name="intEmployeeId"></param>
    ''' <param name="intGUID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFollowupEmployeeName(ByVal intEmployeeId As Integer, ByVal intGUID As Integer) As DataTable
        ' Same first-table-only pattern as GetLoginDetails, keyed by employee id.
        Dim [ParamArray] As New Dictionary(Of String, Object)
        Dim result As DataSet
        Dim strStoredProcedure As String = "SP_Web_GetFollowupEmployeeName"

        [ParamArray].Add("@Employee_id", intEmployeeId)
        [ParamArray].Add("@GUID", intGUID)
        result = objDataAccessLayer.GetMultipleResultSets(strStoredProcedure, [ParamArray])
        Return result.Tables(0)
    End Function

    ''' <summary>
    ''' Fetch Employee Id Which is use fo Fetch the Project list role wise 
    ''' </summary>
    ''' <param name="strEmployeeName"></param>
    ''' <param name="intGUID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetEmployeeId(ByVal strEmployeeName As String, ByVal intGUID As Integer) As DataTable
        ' Looks the employee up by name text, not by id. Only the first table is returned, so
        ' extra result sets are discarded.
        Dim [ParamArray] As New Dictionary(Of String, Object)
        Dim result As DataSet
        Dim strStoredProcedure As String = "SP_Web_GetEmployeeId"

        [ParamArray].Add("@EmpName", strEmployeeName)
        [ParamArray].Add("@GUID", intGUID)
        result = objDataAccessLayer.GetMultipleResultSets(strStoredProcedure, [ParamArray])
        Return result.Tables(0)
    End Function

    ''' <summary> 
    ''' Cancel Customer Enquiry Details 
    ''' </summary>
    ''' <param name="intEnquiryId"></param>
    ''' <param name="intFinalResult"></param>
    ''' <param name="strFinalRemark"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EnquiryCancel(ByVal intEnquiryId As Integer, ByVal intFinalResult As Integer, ByVal strFinalRemark As String) As Integer
        ' Sends no GUID, unlike the read methods. The result code and remark are passed straight
        ' through.
        Dim [ParamArray] As New Dictionary(Of String, Object)
        Dim strStoredProcedure As String = "sp_Enquiry_Cancel"

        [ParamArray].Add("@Enquiry_Id", intEnquiryId)
        [ParamArray].Add("@Final_Result", intFinalResult)
        [ParamArray].Add("@Final_Remark", strFinalRemark)

        Return objDataAccessLayer.ExecuteStoredProcedure(strStoredProcedure, [ParamArray], Nothing)
    End Function

    ''' <summary>
    ''' Update Follow up Switching
    ''' </summary>
    ''' <param name="status"></param>
    ''' <param name="FollowupId"></param>
    ''' <param name="empid"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdateFollowupSwitching(ByVal status As Integer, ByVal FollowupId As Integer, ByVal empid As Integer) As Integer
        ' Sends the same empty user and company names as AddFollowupSwitching, but takes a status
        ' and one employee id instead of an old and new pair.
        Dim [ParamArray] As New Dictionary(Of String, Object)
        Dim result As Integer
        [ParamArray].Add("@User_name", String.Empty)
        [ParamArray].Add("@Status", status)
        [ParamArray].Add("@Followup_Id", FollowupId)
        [ParamArray].Add("@Comp_Name", String.Empty)
        [ParamArray].Add("@empid", empid)
        Dim strStoredProcedure As String = "SP_Web_FollowupSwitching_Update"
        result = objDataAccessLayer.ExecuteStoredProcedure(strStoredProcedure, [ParamArray], Nothing)
        Return result
    End Function
End Class
