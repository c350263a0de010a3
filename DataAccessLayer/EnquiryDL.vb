Imports EntityFramework
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.DataSet
Imports System.Linq
Imports System.Collections.Generic
Imports System.Net
Imports System.IO
Imports System.Configuration
''' <summary>
''' Data access for enquiries, follow-ups, calls, lookups and imports. Each method fills a
''' dictionary keyed by "@"-prefixed parameter names and calls one stored procedure. Methods that
''' return Tables(0) need the procedure to return at least one result set, otherwise indexing the
''' empty table collection throws.
''' </summary>
Public Class EnquiryDL

    ''' <summary>
    ''' Sentinels for "not set" in GetEnquirySearchResults. Nothing as a String compares equal to
    ''' "", and Nothing as a Date is Date.MinValue (1 January 0001).
    ''' </summary>
    Private DEFAULT_INT As Integer = 0
    Private DEFAULT_CHAR As Char = Nothing
    Private DEFAULT_STRING As String = Nothing
    Private DEFAULT_DATE As Date = Nothing
    ''' <summary>
    ''' One helper is shared by every call on this instance, while some methods create their own. VB
    ''' names are case-insensitive, so SQLHelper and SqlHelper name the same type.
    ''' </summary>
    dim objDataAccessLayer as new SQLHelper

    ''' <summary>
    ''' Looks up an employee by EmpId within one GUID and returns the first result table. Like
    ''' several methods near the end of the class, it builds a SqlHelper of its own for this one
    ''' call instead of going through the shared objDataAccessLayer field.
    ''' </summary>
    Public Function GetEmployeeName(ByVal EmpId As Integer, ByVal GUID As Integer) As DataTable
        Dim objHelper As New SqlHelper
        Dim strsp_Name As String = "SP_Web_GetEmployeeName"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@EmpId", EmpId)
        params.Add("@GUID", GUID)
        ' The dictionary is handed to the helper as built. Each key must therefore match the
        ' procedure's parameter name exactly, such as "@EmpId" and "@GUID".
        Dim ds As DataSet = objHelper.GetMultipleResultSets(strsp_Name, params)
        Return ds.Tables(0)
    End Function
    Public Function GetTitleConfig(ByVal GUID As Integer) As DataTable
        Dim objHelper As New SqlHelper
        Dim strsp_Name As String = "SP_Web_GetTitleConfig"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", GUID)
        Dim ds As DataSet = objHelper.GetMultipleResultSets(strsp_Name, params)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Fetches the latest follow-up for one enquiry. The enquiry id is the only key sent and no
    ''' GUID goes with it.
    ''' </summary>
    Public Function GetLatestFollowup(ByVal EnquiryId As Integer) As DataTable
        Dim objHelper As New SqlHelper
        Dim strsp_Name As String = "SP_Web_GetLatestFollowup"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@EnquiryId", EnquiryId)
        Dim ds As DataSet = objHelper.GetMultipleResultSets(strsp_Name, params)
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Returns the follow-up mode lookup for one GUID as the first result table, using a helper
    ''' created for this call.
    ''' </summary>
    Public Function GetFollowupMode(ByVal GUID As Integer) As DataTable
        Dim objHelper As New SqlHelper
        Dim strSPName As String = "SP_GetFollowupMode"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", GUID)
        Dim ds As DataSet = objHelper.GetMultipleResultSets(strSPName, params)
        Return ds.Tables(0)
    End Function

    Public Function LatestFollowupModeInsert(ByVal Enquiry_id As Integer, ByVal FollowupMode As String,
                        ByVal Remark1 As String, ByVal Employee_Id As Integer) As Integer
        Dim sp_Name = "Sp_Web_FollowupModeLast_Insert"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Enquiry_id", Enquiry_id)
        params.Add("@FollowupMode", FollowupMode)
        params.Add("@Remark1", Remark1)
        params.Add("@Employee_Id", Employee_Id)
        Dim lst As New List(Of String)
        lst.Add("@Enquiry_id")
        ' The helper's own return value is dropped. Only the dictionary entry named in lst is used
        ' afterwards.
        objDataAccessLayer.ExecuteStoredProcedure(sp_Name, params, lst)

        ' The entry is an Object that is narrowed to Integer on return. A numeric value converts
        ' directly, while DBNull in that entry throws InvalidCastException at this line.
        Return params("@Enquiry_id")
    End Function

    Public Function GetMissedCallList(ByVal EnquiryType As Integer, ByVal Call_Type As Integer, ByVal Agent As Integer,
                                      ByVal FromDate As Date, ByVal ToDate As Date, ByVal intPageIndex As Integer, ByVal intPageSize As Integer, ByVal GUID As Integer, ByVal TrannsferEmpId As Integer, ByVal VirtualNo As String, ByVal SourceId As Integer) As DataSet
        Dim strSPName As String = "SP_Web_GetMissedCallEntries"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@EnquiryType", EnquiryType)
        params.Add("@Call_Type", Call_Type)
        params.Add("@Agent", Agent)
        params.Add("@FromDate", FromDate)
        params.Add("@ToDate", ToDate)
        params.Add("@Page", intPageIndex)
        params.Add("@PageSize", intPageSize)
        params.Add("@GUID", GUID)
        params.Add("@TrannsferEmpId", TrannsferEmpId)
        params.Add("@VirtualNo", VirtualNo)
        params.Add("@Source_Id", SourceId)
        Dim ds As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return ds
    End Function

    ''' <summary>
    ''' Passes the two detail ids and Flag through unchanged and returns the first table the
    ''' procedure produces. Flag is free text and nothing here checks it, so the procedure alone
    ''' defines which values it accepts.
    ''' </summary>
    Public Function SwapPhysicalNymber(ByVal MyDetailId As Integer, ByVal Flag As String, ByVal UserDetailId As Integer) As DataTable
        Dim strSPName As String = "SP_Web_SwapPhysicalNymber"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@MyDetailId", MyDetailId)
        params.Add("@Flag", Flag)
        params.Add("@UserDetailId", UserDetailId)
        Dim ds As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the virtual number list for one GUID through the shared helper.
    ''' </summary>
    Public Function GetVirtuaNoData(ByVal GUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetVirtualNoList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", GUID)
        Dim ds As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return ds.Tables(0)
    End Function


    Public Function GetAgentList(ByVal GUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetAgentList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", GUID)
        Dim ds As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the employee rows the procedure links to physical numbers for one GUID, as the first
    ''' table.
    ''' </summary>
    Public Function GetEmployeeeDataByPhysicalno(ByVal GUID As Integer) As DataTable
        Dim strSPName As String = "sp_web_Get_GetEmployeeeDataByPhysicalno"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", GUID)
        Dim ds As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return ds.Tables(0)
    End Function


    Public Function LoadMasterData(ByVal strUserName As String, ByVal intGUID As Integer) As DataSet
        Dim strSP_Name As String = "SP_Web_Enquiry_Master_Show"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@UserId", strUserName)
        params.Add("@GUID", intGUID)
        Dim ds As DataSet = objDataAccessLayer.GetMultipleResultSets(strSP_Name, params)
        Return ds
    End Function
    ''' <summary>
    ''' Reads one broker by id. No GUID is sent, so the broker id by itself selects the row.
    ''' </summary>
    Public Function GetBrokerDetailsByBrokerID(ByVal intBrokerID As Integer) As DataTable
        Dim strSP_Name As String = "Sp_Web_GetBrokerDtlByBrokerID"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Broker_id", intBrokerID)

        ' Tables(0) is taken straight off the returned set in the same expression, so any later
        ' result sets are discarded.
        Dim dtBroker As DataTable = objDataAccessLayer.GetMultipleResultSets(strSP_Name, params).Tables(0)
        Return dtBroker
    End Function

    ''' <summary>
    ''' Returns every result set of the stage-search master procedure for one GUID.
    ''' </summary>
    Public Function LoadEnqAnalysisStageSearch(ByVal intGuid As Integer) As DataSet
        Dim strSP_Name As String = "SP_Web_EnqAnalysis_Master_StageSearch"
        Dim params As New Dictionary(Of String, Object)

        params.Add("@GUID", intGuid)
        Dim ds As DataSet = objDataAccessLayer.GetMultipleResultSets(strSP_Name, params)
        Return ds
    End Function


    Public Function LoadEnqAnalysisOfficialSearch(ByVal roleID As String, ByVal intGuid As Integer) As DataSet
        Dim strSP_Name As String = "SP_Web_EnqAnalysis_Master_OfficialSearch"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@UserId", roleID)
        params.Add("@GUID", intGuid)
        Dim ds As DataSet = objDataAccessLayer.GetMultipleResultSets(strSP_Name, params)
        Return ds
    End Function


    ''' <summary>
    ''' Returns the requirement-search master data for one GUID as a whole data set.
    ''' </summary>
    Public Function LoadEnqAnalysisREQSearch(ByVal intGuid As Integer) As DataSet
        Dim strSP_Name As String = "SP_Web_EnqAnalysis_Master_ReqSearch"
        Dim params As New Dictionary(Of String, Object)

        params.Add("@GUID", intGuid)
        Dim ds As DataSet = objDataAccessLayer.GetMultipleResultSets(strSP_Name, params)
        Return ds
    End Function

    ''' <summary>
    ''' Returns the personal-information search master data for one GUID as a whole data set.
    ''' </summary>
    Public Function LoadEnqAnalysisPersonalInfoSearch(ByVal intGuid As Integer) As DataSet
        Dim strSP_Name As String = "SP_Web_EnqAnalysis_Master_PersonSearch"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGuid)
        Dim ds As DataSet = objDataAccessLayer.GetMultipleResultSets(strSP_Name, params)
        Return ds
    End Function

    ''' <summary>
    ''' Sends a call's uuid with two employee ids and returns the helper's integer result unchanged.
    ''' The meaning of that integer is fixed by the helper, not by this method.
    ''' </summary>
    Public Function UpdateTransferEnquiryCall(ByVal uuid As String, ByVal Employee_id As Integer, ByVal TransferBy As Integer) As Integer
        Dim SP_name As String = "SP_Web_UpdateTransferEnquiryCall"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@uuid", uuid)
        params.Add("@Employee_id", Employee_id)
        params.Add("@TransferBy", TransferBy)
        Return objDataAccessLayer.ExecuteStoredProcedure(SP_name, params)
    End Function

    ''' <summary>
    ''' Sends the call's uuid together with an enquiry id and a follow-up id, and returns the
    ''' helper's integer result as is. Both ids are plain integers, so no value is substituted here
    ''' when a caller has no follow-up.
    ''' </summary>
    Public Function UpdateUnEnquiryCallData(ByVal uuid As String, ByVal Enquiry_id As Integer, ByVal Followup_id As Integer) As Integer
        Dim SP_name As String = "Sp_web_UpdateUnEnquiryCallData"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@uuid", uuid)
        params.Add("@Enquiry_id", Enquiry_id)
        params.Add("@Followup_id", Followup_id)
        Return objDataAccessLayer.ExecuteStoredProcedure(SP_name, params)
    End Function

    ''' <summary>
    ''' All six numbers are sent exactly as given, without the Trim that GetEnquirySearchResults
    ''' applies, so any surrounding spaces reach the procedure. The enquiry id and GUID go with
    ''' them, and the first result table is returned.
    ''' </summary>
    Public Function GetUnEnquiryCallData(ByVal Mobile As String, ByVal Mobile2 As String, ByVal Phone_Resi As String,
                                         ByVal Phone_Resi2 As String, ByVal Phone_Office As String,
                                         ByVal Phone_Offi2 As String,
                                         ByVal Enquiry_id As Integer, ByVal GUID As Integer) As DataTable
        Dim SP_name As String = "Sp_web_GetUnEnquiryCallData"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Mobile", Mobile)
        params.Add("@Mobile2", Mobile2)
        params.Add("@Phone_Resi", Phone_Resi)
        params.Add("@Phone_Resi2", Phone_Resi2)
        params.Add("@Phone_Office", Phone_Office)
        params.Add("@Phone_Offi2", Phone_Offi2)

        params.Add("@Enquiry_id", Enquiry_id)
        params.Add("@GUID", GUID)
        Dim ds As DataSet = objDataAccessLayer.GetMultipleResultSets(SP_name, params)
        Return ds.Tables(0)
    End Function
    Public Function GetCustomerForTempBooking(ByVal intProjno As Integer, ByVal intUnitno As Integer, ByVal intGUID As Integer) As DataTable
        Dim strSP_Name As String = "[SP_Web_GetCustNameforTempBooking]"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Projno", intProjno)
        params.Add("@unit", intUnitno)
        params.Add("@GUID", intGUID)
        Dim ds As DataSet = objDataAccessLayer.GetMultipleResultSets(strSP_Name, params)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Inserts or updates one enquiry from objEnquiry plus the extra personal fields passed
    ''' separately. Returns "id~serial" as built below.
    ''' </summary>
    Public Function Insert(ByVal objEnquiry As EntityFramework.Enquiry, ByVal strSpouseOrganization As String,
                           ByVal intStayingStatus As Integer, ByVal intEducationID As Integer, ByVal intSpouseWorking As Integer,
                           ByVal intGUID As Integer, ByVal Birth_date As DateTime, ByVal Anni_date As DateTime) As String
        Dim returnfields As New List(Of String)()
        Dim strEnqId_SrNo As String = ""
        Dim sp_Enquiry As String = "SP_Enquiry_InsertUpdate"
        Dim arEnquiry As New Dictionary(Of String, Object)()

        ' Every property is sent whether or not the caller set it. Unlike GetEnquirySearchResults,
        ' nothing is skipped, so an unset field reaches the procedure as its default: 0, Nothing
        ' or the type's default value.
        arEnquiry.Add("@Enquiry_id", objEnquiry.EnquiryID)
        arEnquiry.Add("@Name", objEnquiry.EnquiryName)
        arEnquiry.Add("@Address", objEnquiry.Address)
        arEnquiry.Add("@Address_Temp", objEnquiry.AddressTemp)
        arEnquiry.Add("@EDate", objEnquiry.EnquiryDate)
        arEnquiry.Add("@NRI", objEnquiry.IsNRI)
        arEnquiry.Add("@Broker", objEnquiry.BrokerID)
        arEnquiry.Add("@Finance", objEnquiry.Finance)
        arEnquiry.Add("@Handled_By", objEnquiry.HandledBy)
        arEnquiry.Add("@Preffered_Location", objEnquiry.PrefferedLocation)
        arEnquiry.Add("@Occupation", objEnquiry.Occupation)
        arEnquiry.Add("@Reffered_project1", objEnquiry.RefferedProject1)
        arEnquiry.Add("@Reffered_project2", objEnquiry.RefferedProject2)
        arEnquiry.Add("@Reffered_unit1", objEnquiry.RefferedUnit1)
        arEnquiry.Add("@Reffered_unit2", objEnquiry.RefferedUnit2)
        arEnquiry.Add("@Information_Source", objEnquiry.InformationSource)
        arEnquiry.Add("@Age", objEnquiry.Age)
        arEnquiry.Add("@Expected_Possation", objEnquiry.ExpectedPossession)
        arEnquiry.Add("@Family_Members", objEnquiry.FamilyMembers)
        arEnquiry.Add("@Phone_Office", objEnquiry.PhoneOffice)
        arEnquiry.Add("@Phone_Resi", objEnquiry.PhoneResidence)
        arEnquiry.Add("@Purchase_Before", objEnquiry.PurchaseBefore)
        arEnquiry.Add("@Toilets_Required", objEnquiry.ToiletsRequired)
        arEnquiry.Add("@City_id", objEnquiry.CityID)
        arEnquiry.Add("@Pin", objEnquiry.Pin)
        arEnquiry.Add("@Mobile", objEnquiry.Mobile)
        arEnquiry.Add("@Email", objEnquiry.Email)
        arEnquiry.Add("@Organization", objEnquiry.Organization)
        arEnquiry.Add("@Income", objEnquiry.Income)
        arEnquiry.Add("@Title", objEnquiry.Title)
        arEnquiry.Add("@Loan_required", objEnquiry.LoanRequired)
        arEnquiry.Add("@Loan_amount", objEnquiry.Loanamount)
        arEnquiry.Add("@Floor_id", objEnquiry.FloorID)
        arEnquiry.Add("@Budget_id", objEnquiry.BudgetID)
        arEnquiry.Add("@Booked_upto", objEnquiry.BookedUpto)
        arEnquiry.Add("@Rooms_id", objEnquiry.RoomsID)
        arEnquiry.Add("@Fax", objEnquiry.Fax)
        arEnquiry.Add("@Designation", objEnquiry.Designation)
        arEnquiry.Add("@Preffered_Location2", objEnquiry.PrefferedLocation2)
        arEnquiry.Add("@Preffered_Location3", objEnquiry.PrefferedLocation3)
        arEnquiry.Add("@Enquirytype_id", objEnquiry.EnquiryTypeID)
        arEnquiry.Add("@Ready_Possession", objEnquiry.ReadyPossession)
        arEnquiry.Add("@Under_Construction", objEnquiry.UnderConstruction)
        arEnquiry.Add("@Remark", objEnquiry.Remark)
        arEnquiry.Add("@Actiontaken_id", objEnquiry.ActionTakenID)
        arEnquiry.Add("@FirstQuestion_Id", objEnquiry.FirstQuestionID)
        arEnquiry.Add("@SalesPoints_Id", objEnquiry.SalesPointsID)
        arEnquiry.Add("@Nationality", objEnquiry.Nationality)
        arEnquiry.Add("@Office_Address", objEnquiry.OfficeAddress)
        arEnquiry.Add("@UnitType_No", objEnquiry.UnitTypeNo)
        arEnquiry.Add("@Contact_Person", objEnquiry.ContactPerson)
        arEnquiry.Add("@Bldg_Id", objEnquiry.BuildingID)
        arEnquiry.Add("@Organization_id", objEnquiry.OrganizationID)
        arEnquiry.Add("@Phone_Resi2", objEnquiry.PhoneResi2)
        arEnquiry.Add("@Phone_Offi2", objEnquiry.PhoneOffi2)
        arEnquiry.Add("@Mobile2", objEnquiry.Mobile2)
        arEnquiry.Add("@Email2", objEnquiry.Email2)
        arEnquiry.Add("@ProspectLocation_Id", objEnquiry.ProspectLocationID)
        arEnquiry.Add("@AreaRequirement_Id", objEnquiry.AreaRequirementID)
        arEnquiry.Add("@Parking_Id", objEnquiry.ParkingID)
        arEnquiry.Add("@SOFunding_Id", objEnquiry.SOFundingID)
        arEnquiry.Add("@SOEnquiry_Id", objEnquiry.SOEnquiryID)
        arEnquiry.Add("@Community_Id", objEnquiry.CommunityID)
        arEnquiry.Add("@Website", objEnquiry.Website)
        arEnquiry.Add("@Luxurious", objEnquiry.Luxurious)
        ' The spouse, staying-status, education and spouse-working values come from separate
        ' arguments rather than from objEnquiry. They still travel in the same dictionary as the
        ' entity fields.
        arEnquiry.Add("@Spouse_Organization", strSpouseOrganization)
        arEnquiry.Add("@Staying_Status", intStayingStatus)
        arEnquiry.Add("@Education_ID", intEducationID)
        arEnquiry.Add("@Spouse_Working", intSpouseWorking)

        arEnquiry.Add("@GUID", intGUID)
        ' @NewEnqID and @NewEnqSrNo start at 0 and are listed as output parameters below. Their
        ' values after the call are read back from this same dictionary.
        arEnquiry.Add("@NewEnqID", 0)
        arEnquiry.Add("@NewEnqSrNo", 0)
        ' Birth_date and Anni_date are DateTime value types, so both are always added. A caller
        ' that never set them sends 1 January 0001, and the procedure must accept or ignore that
        ' value.
        arEnquiry.Add("@Birth_date", Birth_date)
        arEnquiry.Add("@Anni_date", Anni_date)

        ' The two media ids are added after the output entries and, like the other entity fields,
        ' are sent whatever their value.
        arEnquiry.Add("@MediaGroupId", objEnquiry.MediaGroupId)
        arEnquiry.Add("@MediaId", objEnquiry.MediaId)

        returnfields.Add("@NewEnqID")
        returnfields.Add("@NewEnqSrNo")
        ' The helper's return value is not kept. The result of this method comes only from the two
        ' output entries read back just below.
        objDataAccessLayer.ExecuteStoredProcedure(sp_Enquiry, arEnquiry, returnfields)
        ' The result is the new id and serial number joined by "~", e.g. "105~17". Callers split
        ' on "~", so neither part may contain that character.
        strEnqId_SrNo = arEnquiry("@NewEnqID") & "~" & arEnquiry("@NewEnqSrNo")
        Return strEnqId_SrNo
    End Function

    ''' <summary>
    ''' Returns the whole data set the enquiry procedure produces for one enquiry id, so callers
    ''' choose tables by position.
    ''' </summary>
    Public Function GetEnquiryDetails(ByVal Enquiry_Id As Integer) As DataSet
        Dim strsp_Name As String = "SP_Web_GetEnquiry"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Enquiry_id", Enquiry_Id)
        Dim ds As DataSet = objDataAccessLayer.GetMultipleResultSets(strsp_Name, params)
        Return ds
    End Function


    ''' <summary>
    ''' Filtered, paged enquiry analysis. Every optional filter defaults to "", so an unset filter
    ''' reaches the procedure as an empty string rather than being left out.
    ''' </summary>
    Public Function GetEnquiryAnalysis_Details(ByVal objEnquiry As EntityFramework.Enquiry, ByVal intGUID As Integer, ByVal Employee_Id As Integer, ByVal intPageIndex As Integer, ByVal intPageSize As Integer, Optional ByVal intCreatedBy As String = "", Optional ByVal intEnquiryHandledBy As String = "", Optional ByVal intActionTakenID As String = "", Optional ByVal intEnqType As String = "", Optional ByVal intSalesPoint As String = "", Optional ByVal intBroker As String = "", Optional ByVal intFirstQuestion As String = "", Optional ByVal intPrimarySource As String = "", Optional ByVal intSecondarySource As String = "", Optional ByVal intSourceOfInfo As String = "", Optional ByVal strBudget As String = "", Optional ByVal strUnitType As String = "", Optional ByVal strSourceOfFunding As String = "", Optional ByVal strArea As String = "", Optional ByVal strRooms As String = "", Optional ByVal strParking As String = "", Optional ByVal strFinance As String = "", Optional ByVal strIntLocation As String = "", Optional ByVal strFloor As String = "", Optional ByVal strSourceofEnquiry As String = "", Optional ByVal strFinalResult As String = "", Optional ByVal strCustomerTypeId As String = "", Optional ByVal strOccupation As String = "", Optional ByVal strOrganizationID As String = "", Optional ByVal intEnquiryStage_Id As String = "", Optional ByVal intProspectGrade_Id As String = "", Optional ByVal dtStageFrom As String = "", Optional ByVal dtStageTo As String = "", Optional ByVal strBooked As String = "", Optional ByVal intEnqNo As String = "", Optional ByVal strEmail As String = "", Optional ByVal Event_Id As String = "", Optional ByVal Tags As String = "") As DataSet
        ' This empty DataSet is replaced by the helper's result before the method returns, so it
        ' is never itself returned.
        Dim ds As New DataSet
        Dim strsp_Name As String = "SP_Web_EnquiryAnalysis_Details"
        Dim params As New Dictionary(Of String, Object)
        ' The entity's filter fields are sent as they stand, including 0 or empty values. Whether
        ' such a value means "no filter" is decided by the procedure, not here.
        params.Add("@Community_Id", objEnquiry.CommunityID)
        params.Add("@Ready_Possession", objEnquiry.ReadyPossession)
        params.Add("@Under_Construction", objEnquiry.UnderConstruction)
        params.Add("@Luxurious", objEnquiry.Luxurious)
        params.Add("@Email", objEnquiry.Email)
        params.Add("@Reffered_project1", objEnquiry.RefferedProject1)
        params.Add("@Reffered_project2", objEnquiry.RefferedProject2)
        params.Add("@DecisionWithin", objEnquiry.DecisionWithin)
        params.Add("@Mobile", objEnquiry.Mobile)
        params.Add("@Age", objEnquiry.Age)
        params.Add("@Site_Visit1", objEnquiry.SiteVisit1)
        params.Add("@Site_Visit2", objEnquiry.SiteVisit2)
        params.Add("@Site_Visit3", objEnquiry.SiteVisit3)
        params.Add("@Bldg_Id", objEnquiry.BuildingID)
        params.Add("@Loan_required", objEnquiry.LoanRequired)
        params.Add("@Name", objEnquiry.EnquiryName)
        params.Add("@Phone_Resi", objEnquiry.PhoneResidence)
        params.Add("@NRI", objEnquiry.IsNRI)
        params.Add("@ProspectLocation_Id", objEnquiry.ProspectLocationID)
        params.Add("@City_id", objEnquiry.CityID)
        params.Add("@Nationality", objEnquiry.Nationality)

        ' A date equal to Nothing (Date.MinValue) is sent as a Nothing string rather than 1
        ' January 0001, so the procedure sees no lower bound. The parameter key must match the
        ' procedure's parameter exactly.
        If objEnquiry.FromEdate = Nothing Then
            Dim nulldate As String = Nothing
            params.Add("@FromEdate ", nulldate)
        Else
            params.Add("@FromEdate ", Convert.ToDateTime(objEnquiry.FromEdate))
        End If
        If objEnquiry.ToEdate = Nothing Then
            Dim nulldate As String = Nothing
            params.Add("@ToEdate ", nulldate)
        Else
            params.Add("@ToEdate ", Convert.ToDateTime(objEnquiry.ToEdate))
        End If
        ' @FlagEnqBooking comes from the entity, and paging comes from the two integer arguments.
        ' The base of the page index, zero or one, is whatever the procedure uses.
        params.Add("@FlagEnqBooking", objEnquiry.FlagEnqBooking)
        params.Add("@PageIndex", intPageIndex)
        params.Add("@PageSize", intPageSize)

        ' Filters passed as separate arguments begin here. Many are named with an "int" prefix,
        ' but every one of them is a String, so the procedure receives the caller's text unparsed.
        params.Add("@Handled_By", intEnquiryHandledBy)

        params.Add("@EnquiryStage_Id", intEnquiryStage_Id)
        params.Add("@ProspectGrade_Id", intProspectGrade_Id)
        params.Add("@Actiontaken_id", intActionTakenID)
        params.Add("@Enquirytype_id", intEnqType)
        params.Add("@SalesPoints_Id", intSalesPoint)
        params.Add("@Broker", intBroker)
        params.Add("@FirstQuestion_Id", intFirstQuestion)
        params.Add("@Primary_Source", intPrimarySource)
        params.Add("@Secondary_Source", intSecondarySource)
        params.Add("@Information_Source", intSourceOfInfo)

        ' These lookup filters are strings as well and are sent in whatever form the caller built
        ' them.
        params.Add("@Budget_id", strBudget)
        params.Add("@UnitType_No", strUnitType)
        params.Add("@SOFunding_Id", strSourceOfFunding)
        params.Add("@AreaRequirement_Id", strArea)
        params.Add("@Rooms_id", strRooms)
        params.Add("@Parking_Id", strParking)
        params.Add("@Finance_id", strFinance)
        params.Add("@Preffered_Location", strIntLocation)
        params.Add("@Floor_id", strFloor)
        params.Add("@SOEnquiry_Id", strSourceofEnquiry)

        ' Several keys differ from their argument names. For example, strFinalResult goes to
        ' @Final_Result and strCustomerTypeId goes to @CustType_Id, so keep each key when renaming
        ' an argument.
        params.Add("@Final_Result", strFinalResult)
        params.Add("@CustType_Id", strCustomerTypeId)
        params.Add("@Occupation_id", strOccupation)
        params.Add("@Organization_id", strOrganizationID)

        ' An empty or Nothing string counts as Nothing here and is passed through unchanged. Any
        ' other text must parse as a date, or Convert.ToDateTime throws FormatException.
        If dtStageFrom = Nothing Then
            params.Add("@StageFromDate", dtStageFrom)
        Else
            params.Add("@StageFromDate", Convert.ToDateTime(dtStageFrom))
        End If
        If dtStageTo = Nothing Then
            params.Add("@StageToDate", dtStageTo)
        Else
            params.Add("@StageToDate", Convert.ToDateTime(dtStageTo))
        End If
        params.Add("@Booked", strBooked)
        ' @EnqNo, @Email1 and @CreatedBy are text. @Email1 carries the strEmail argument, which is
        ' separate from the entity's email sent earlier as @Email.
        params.Add("@EnqNo", intEnqNo)
        params.Add("@Email1", strEmail)
        params.Add("@CreatedBy", intCreatedBy)
        ' GUID and Employee_Id are the only integers among the trailing entries. Event_Id and Tags
        ' follow as text, with Tags going to the singular key @Tag.
        params.Add("@GUID", intGUID)
        params.Add("@Employee_Id", Employee_Id)
        params.Add("@Event_Id", Event_Id)
        params.Add("@Tag", Tags)

        ' The two Nothing arguments give the helper no output-parameter names and no sizes. No
        ' entry of params is read after the call.
        ds = objDataAccessLayer.GetMultipleResultSets(strsp_Name, params, Nothing, Nothing)

        Return ds
    End Function

    ''' <summary>
    ''' Sends only paging, stage, grade, GUID and employee. All other parameters of the same
    ''' procedure are left to its own defaults.
    ''' </summary>
    Public Function GetEnquiryAnalysis_Details(ByVal intPageIndex As Integer, ByVal intPageSize As Integer, ByVal intEnquiryStage_Id As Integer, ByVal intProspectGrade_Id As Integer, ByVal dtStageFrom As String, ByVal dtStageTo As String, ByVal intCreatedBy As Integer, ByVal intGUID As Integer, ByVal Employee_Id As Integer) As DataSet
        ' This overload differs from the one above in its first parameter's type. VB therefore
        ' chooses it whenever the first argument is an Integer page index rather than an Enquiry.
        Dim ds As New DataSet
        Dim strsp_Name As String = "SP_Web_EnquiryAnalysis_Details"
        Dim params As New Dictionary(Of String, Object)

        params.Add("@PageIndex", intPageIndex)
        params.Add("@PageSize", intPageSize)

        ' Stage and grade go as integers here, while the other overload sends the same two keys as
        ' strings.
        params.Add("@EnquiryStage_Id", intEnquiryStage_Id)
        params.Add("@ProspectGrade_Id", intProspectGrade_Id)
        params.Add("@GUID", intGUID)
        params.Add("@Employee_Id", Employee_Id)
        ' This call passes just the name and the dictionary, without the two trailing Nothing
        ' arguments the other overload gives.
        ds = objDataAccessLayer.GetMultipleResultSets(strsp_Name, params)

        Return ds
    End Function


    ''' <summary>
    ''' Returns all employees for one GUID as the first result table.
    ''' </summary>
    Public Function GetAllEmployeesByGUID(ByVal intGUID As Integer) As DataTable
        Dim strsp_Name As String = "SP_WEB_GetAllEmployeesByGUID"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        ' The empty DataTable created here is replaced at once by the helper's first table.
        Dim dtEmployees As New DataTable
        dtEmployees = objDataAccessLayer.GetMultipleResultSets(strsp_Name, params).Tables(0)
        Return dtEmployees
    End Function

    ''' <summary>
    ''' Returns True as soon as any row has EnquirySearchBy_TreeId 1 or 2. No data set, no table or
    ''' no rows all give False.
    ''' </summary>
    Public Function GetEnquirySearchByTreeID(ByVal intGUID As Integer) As Boolean
        Dim strsp_Name As String = "SP_Web_GetEnquirySearchByTreeID"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        ' The empty DataSet is replaced by the helper's result on the next statement.
        Dim dsTreeResult As New DataSet

        dsTreeResult = objDataAccessLayer.GetMultipleResultSets(strsp_Name, params)


        ' Each level is checked before the next one is read. A Nothing result, an empty Tables
        ' collection or an empty table therefore reaches Return False without an exception.
        If Not dsTreeResult Is Nothing Then
            If dsTreeResult.Tables.Count > 0 Then

                Dim dsTree As DataTable = dsTreeResult.Tables(0)
                If Not dsTree Is Nothing Then
                    If dsTree.Rows.Count > 0 Then
                        For Each item As DataRow In dsTree.Rows
                            ' Or evaluates both comparisons for every row it reaches, and the
                            ' first row whose value is 1 or 2 ends the method. For rows holding 3,
                            ' 1 and 5, it returns True on the second row and never reads the
                            ' third.
                            If item("EnquirySearchBy_TreeId") = 1 Or item("EnquirySearchBy_TreeId") = 2 Then
                                Return True
                            End If


                        Next
                    End If
                End If
            End If
        End If
        ' Reached when no row matched, and also in each case the nested checks above filtered out.
        Return False
    End Function


    Public Function GetEnquirySearchResults(ByVal objEnquiry As EntityFramework.Enquiry, ByVal boolEnquirySearchByTreeID As Boolean, ByVal boolFetchBookedEnquiries As Boolean, ByVal boolFetchOpenEnquiries As Boolean, ByVal intLoginID As Integer, ByVal intPageIndex As Integer, ByVal intPageSize As Integer, ByVal strBooked As String, ByVal intGUID As Integer) As DataSet
        Dim strsp_Name As String = "SP_Web_Enquiry_Search"
        Dim params As New Dictionary(Of String, Object)
        ' In VB, a Nothing string compares equal to "", so each text filter is sent only when it
        ' holds characters. An unset date equals Date.MinValue and an unset integer equals 0, and
        ' those are skipped the same way.
        If DEFAULT_STRING <> objEnquiry.EnquiryName Then
            ' The test runs on the untrimmed value but the trimmed value is sent. A name of three
            ' spaces passes the test, because "   " is not "", and goes out as an empty @Name.
            params.Add("@Name", Trim(objEnquiry.EnquiryName))
        End If
        ' An enquiry id of 0 counts as unset and is left out of the search.
        If DEFAULT_INT <> objEnquiry.EnquiryID Then
            params.Add("@Enquiry_id", objEnquiry.EnquiryID)
        End If
        If DEFAULT_STRING <> objEnquiry.Mobile Then
            params.Add("@Mobile", Trim(objEnquiry.Mobile))
        End If
        If DEFAULT_STRING <> objEnquiry.PhoneResidence Then
            params.Add("@Phone_Resi", Trim(objEnquiry.PhoneResidence))
        End If
        If DEFAULT_STRING <> objEnquiry.PhoneOffice Then
            params.Add("@Phone_Office", Trim(objEnquiry.PhoneOffice))
        End If
        ' The comparison is with Date.MinValue, so a real date of 1 January 0001 would also be
        ' left out. Both bounds are independent, so a search may carry only a start date or only
        ' an end date.
        If DEFAULT_DATE <> objEnquiry.FromEdate Then
            params.Add("@EStartDate", objEnquiry.FromEdate)
        End If
        If DEFAULT_DATE <> objEnquiry.ToEdate Then
            params.Add("@EEndDate", objEnquiry.ToEdate)
        End If
        If DEFAULT_INT <> objEnquiry.RefferedProject1 Then
            ' RefferedProject1 is sent under @Reffered_project, without the digit. A value of 0
            ' means no project filter.
            params.Add("@Reffered_project", objEnquiry.RefferedProject1)
        End If

        If Not IsNothing(boolFetchBookedEnquiries) And Not IsNothing(boolFetchOpenEnquiries) Then

            ' When both booked and open enquiries are wanted, neither flag is sent and the
            ' procedure's own defaults apply. Otherwise both flags are always sent as 1 or 0.
            If boolFetchBookedEnquiries And boolFetchOpenEnquiries Then
            Else
                ' For example, booked True with open False sends @FetchBookedEnquiries 1 and
                ' @FetchOpenEnquiries 0. Booked False with open False sends 0 for both.
                If boolFetchBookedEnquiries Then
                    params.Add("@FetchBookedEnquiries", 1)
                Else
                    params.Add("@FetchBookedEnquiries", 0)
                End If
                If boolFetchOpenEnquiries Then
                    params.Add("@FetchOpenEnquiries", 1)
                Else
                    params.Add("@FetchOpenEnquiries", 0)
                End If
            End If
        End If
        ' @EnquirySearchByTreeID is always sent as 1 or 0, and @LoginID goes with it in both
        ' branches.
        If Not IsNothing(boolEnquirySearchByTreeID) Then
            If boolEnquirySearchByTreeID Then
                params.Add("@EnquirySearchByTreeID", 1)
                params.Add("@LoginID", intLoginID)
            Else
                params.Add("@EnquirySearchByTreeID", 0)
                params.Add("@LoginID", intLoginID)
            End If
        End If
        ' These four entries are added on every call whatever filters were sent. strBooked is
        ' added even when it is Nothing or empty.
        params.Add("@PageIndex", intPageIndex)
        params.Add("@PageSize", intPageSize)
        params.Add("@Booked", strBooked)
        params.Add("@GUID", intGUID)
        Dim dsSearchResult As New DataSet
        dsSearchResult = objDataAccessLayer.GetMultipleResultSets(strsp_Name, params)
        Return dsSearchResult
    End Function

    ''' <summary>
    ''' Unlike GetEnquirySearchResults, every argument is sent exactly as given, with no trimming
    ''' and no skipping, so blank text, 0 and Date.MinValue all reach the procedure as values. The
    ''' referred project is text here, and the tree filter arrives as a string rather than a
    ''' Boolean.
    ''' </summary>
    Public Function GetEnquirySearchDetails(ByVal strName As String, ByVal intEnquiryid As Integer, ByVal strMobile As String, ByVal strPhoneOffice As String, ByVal strPhoneResi As String, ByVal dtEStartDate As Date, ByVal dtEEndDate As Date, ByVal intRefferedProject As String, ByVal strBooked As String, ByVal strTreeId As String, ByVal intPageIndex As Integer, ByVal intPageSize As Integer, ByVal intGUID As Integer, ByVal Employee_Id As Integer) As DataSet
        Dim strsp_Name As String = "SP_Web_Enquiry_Search_New"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Name", strName)
        params.Add("@Enquiry_id", intEnquiryid)
        params.Add("@Mobile", strMobile)
        params.Add("@Phone_Office", strPhoneOffice)
        params.Add("@Phone_Resi", strPhoneResi)
        params.Add("@EStartDate", dtEStartDate)
        params.Add("@EEndDate", dtEEndDate)
        params.Add("@Reffered_project", intRefferedProject)
        params.Add("@Booked", strBooked)
        params.Add("@TreeId", strTreeId)
        params.Add("@PageIndex", intPageIndex)
        params.Add("@PageSize", intPageSize)
        params.Add("@GUID", intGUID)
        params.Add("@Employee_Id", Employee_Id)
        Dim dsSearchResult As New DataSet
        dsSearchResult = objDataAccessLayer.GetMultipleResultSets(strsp_Name, params)
        Return dsSearchResult
    End Function
    Public Function GetUnitTreeDetails(ByVal intProjectId As Integer, ByVal intGUID As Integer) As DataSet
        Dim strsp_Name As String = "SP_Web_TreeviewProjects"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@projno", intProjectId)
        params.Add("@GUID", intGUID)
        Dim dsTreeResult As New DataSet
        dsTreeResult = objDataAccessLayer.GetMultipleResultSets(strsp_Name, params)
        Return dsTreeResult
    End Function

    ''' <summary>
    ''' Returns the enquiry names for one GUID. The DataSet created first is replaced by the
    ''' helper's result before Tables(0) is read.
    ''' </summary>
    Public Function LoadEnquiryName(ByVal intGUID As Integer) As DataTable
        Dim strSP_Name As String = "SP_Web_EnquiryName_Show"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsEnquiryName As New DataSet
        dsEnquiryName = objDataAccessLayer.GetMultipleResultSets(strSP_Name, params)
        Return dsEnquiryName.Tables(0)
    End Function

    ''' <summary>
    ''' Sends the enquiry's name, mobile, email, id and project to the duplicate-check procedure. It
    ''' returns one table and hands back a message through the ByRef msg argument, which is
    ''' overwritten on every successful call.
    ''' </summary>
    Public Function CheckDuplicateEnquiry(ByVal intGUID As Integer, ByVal intEnquiryID As Integer, ByVal strEnqName As String, ByVal strMobileNo As String, ByVal strEmail As String, ByVal intProjno As Integer, ByRef msg As String) As DataTable
        Dim strSP_Name As String = "SP_Web_CheckDuplicate_Enq"
        Dim params As New Dictionary(Of String, Object)
        Dim ds As New DataSet
        Dim dt As New DataTable
        dt.Columns.Add("MessageText")
        params.Add("@GUID", intGUID)
        params.Add("@Enquiry_Id", intEnquiryID)
        params.Add("@Name", strEnqName)
        params.Add("@Mobile", strMobileNo)
        params.Add("@Email", strEmail)
        params.Add("@Projno", intProjno)
        ' @Message starts as an empty string and is named as an output below. The text returned
        ' through msg, however, is read from a result table, not from this entry.
        params.Add("@Message", "")
        Dim _lstParameters As New List(Of Integer)()
        Dim _lstOutputParameters As New List(Of String)()
        _lstOutputParameters.Add("@Message")
        ' 500 is the size given to the @Message output parameter; a longer message from the
        ' procedure does not fit.
        _lstParameters.Add(500)
        ds = objDataAccessLayer.GetMultipleResultSets(strSP_Name, params, _lstOutputParameters, _lstParameters)
        ' With one result set the message is read from it. With two, the message comes from the
        ' second, while the first is still the table returned. Either way the table read for the
        ' message must have at least one row.
        If ds.Tables.Count = 1 Then
            ' Rows(0)(0) is an Object narrowed to String for msg. An empty first table throws
            ' IndexOutOfRangeException, and DBNull in that cell throws InvalidCastException.
            msg = ds.Tables(0).Rows(0)(0)
        Else
            ' Only a count of exactly 1 takes the branch above. Any other count goes here: with
            ' three result sets the second is still read, and with none Tables(1) throws.
            msg = ds.Tables(1).Rows(0)(0)
        End If

        ' With a single result set, this is the same table the message was read from.
        Return ds.Tables(0)
    End Function

    Public Function CheckUserRights(ByVal strUserName As String, ByVal intRightId As Integer, ByVal intGUID As Integer) As DataTable
        Dim strSP_Name As String = "SP_Web_CheckUserRight"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@PCUSer_Name", strUserName)
        params.Add("@rightid", intRightId)
        params.Add("@GUID", intGUID)
        Dim dsCheckRights As New DataSet
        dsCheckRights = objDataAccessLayer.GetMultipleResultSets(strSP_Name, params)
        Return dsCheckRights.Tables(0)
    End Function

    ''' <summary>
    ''' Returns prospect locations for one city within a GUID. CityId is the only filter besides the
    ''' GUID.
    ''' </summary>
    Public Function GetProspectLocationList(ByVal intGUID As Integer, ByVal CityId As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetProspectLocationList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        params.Add("@CityId", CityId)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function
    Public Function GetCityList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetCityList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    Public Function GetCommunityList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetCommunityList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function
    Public Function GetNationalityList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetNationalityList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    Public Function GetOccupationList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetOccupationList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function
    Public Function GetOrganizationList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetOrganizationList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function
    Public Function GetUNITTYPEList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetUNITTYPEList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function
    Public Function GetRoomsList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetRoomsList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function
    Public Function GetAreaRequirementList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetArea_RequirementList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function
    Public Function GetParkingList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetParkingList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function
    Public Function GetLocationList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetLocationList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function
    Public Function GetFloorList(ByVal BuildNo As Integer, ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetFloorList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@BuildNo", BuildNo)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function
    Public Function GetBudgetList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetBudgetList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function
    Public Function GetSourceFundingList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetSourceFundingList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    Public Function GetFinanceList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetFinanceList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    Public Function GetEnquirytypeList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetEnquirytypeList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function
    Public Function GetBrokerList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetBrokerList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function
    Public Function GetPrimarySourceList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetPrimarySourceList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the secondary sources under one primary source id within a GUID, so the rows depend
    ''' on which primary id the caller passes.
    ''' </summary>
    Public Function GetSecondarySourceList(ByVal intPrimarySourceId As Integer, ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetSecondarySourceList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@PrimarySourceId", intPrimarySourceId)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function
    ''' <summary>
    ''' The virtual number is a String despite its "int" prefix. Its digits, any leading zeros and
    ''' any symbols are passed exactly as typed.
    ''' </summary>
    Public Function GetProjectSourcebyVirtualNo(ByVal intGUID As Integer, ByVal intVirtualNo As String) As DataTable
        Dim strSPName As String = "SP_Web_GetProjectSourcebyVirtualNo"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        params.Add("@VirtualNo", intVirtualNo)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    Public Function GetSourceList_ForEnquiry(ByVal intGUID As Integer, ByVal intVirtualNo As String, ByVal intPrimarySourceId As Integer, ByVal intSecondarySourceId As Integer, ByVal intEnquiryId As Integer, ByVal strEnquiryDate As Date) As DataTable
        Dim strSPName As String = "SP_Web_GetSourceList_ForEnquiry"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        params.Add("@VirtualNo", intVirtualNo)
        params.Add("@PrimarySourceId", intPrimarySourceId)
        params.Add("@SecondarySourceId", intSecondarySourceId)
        params.Add("@Enquiry_Id", intEnquiryId)
        params.Add("@Date", strEnquiryDate)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    Public Function GetSourceList(ByVal intGUID As Integer, ByVal intVirtualNo As String, ByVal intPrimarySourceId As Integer, ByVal intSecondarySourceId As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetSourceList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        params.Add("@PrimarySourceId", intPrimarySourceId)
        params.Add("@SecondarySourceId", intSecondarySourceId)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the media rows for one source, narrowed by MediaId, within a GUID.
    ''' </summary>
    Public Function GetMediaFromSourceList(ByVal intGUID As Integer, ByVal SourceId As Integer, ByVal MediaId As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetMediaFromSourceList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        params.Add("@SourceId", SourceId)
        params.Add("@MediaId", MediaId)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    Public Function GetMediaGroupFromMediaList(ByVal intGUID As Integer, ByVal SourceId As Integer, ByVal MediaId As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetMediaGroupFromMediaList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@MediaId", MediaId)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    Public Function GetFirstQuestionList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetFirstQuestionList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    Public Function GetActionTakenList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetAction_TakenList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    Public Function GetProjectsList(ByVal strUserName As String, ByVal intGUID As Integer) As DataTable
        Dim strSP_Name As String = "SP_Web_GetProjectsList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@UserId", strUserName)
        params.Add("@GUID", intGUID)
        Dim dsProject As DataSet = objDataAccessLayer.GetMultipleResultSets(strSP_Name, params)
        Return dsProject.Tables(0)
    End Function
    Public Function GetAllProjectsList(ByVal intGUID As Integer) As DataTable
        Dim strSP_Name As String = "SP_Web_GetAllProjects"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsProject As DataSet = objDataAccessLayer.GetMultipleResultSets(strSP_Name, params)
        Return dsProject.Tables(0)
    End Function

    Public Function GetSalesPointsList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetSalesPointsList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    Public Function GetTitleList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetTitleList"
        ' Nothing is given in place of a parameter dictionary, so no arguments go with this call.
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, Nothing)
        Return dsResult.Tables(0)
    End Function
    Public Function GetsourceEnquiryList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetsourceEnquiryList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    Public Function GetBuildingsList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetBuildingsList"
        ' As with the title list, the procedure is called with Nothing instead of a dictionary, so
        ' no arguments are sent.
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, Nothing)
        Return dsResult.Tables(0)
    End Function
    Public Function GetEducationList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetEducationList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    ''' <summary>
    ''' Sends the type, reference id, document id, status and remark unchanged and returns the
    ''' helper's integer result. Whether a new link is made or an existing one changed is decided
    ''' inside the procedure.
    ''' </summary>
    Public Function DocumentLinkInsertUpdate(ByVal type As Integer, ByVal refId As Integer, ByVal documentId As Integer,
                                             ByVal status As Integer, ByVal remark As String) As Integer
        Dim strsp_Name As String = "SP_Document_Link_InsertUpdate"
        Dim arDocument As New Dictionary(Of String, Object)
        arDocument.Add("@Type", type)
        arDocument.Add("@Ref_ID", refId)
        arDocument.Add("@Document_ID", documentId)
        arDocument.Add("@Status", status)
        arDocument.Add("@Remark", remark)
        Return objDataAccessLayer.ExecuteStoredProcedure(strsp_Name, arDocument)
    End Function

    ''' <summary>
    ''' Returns the documents for one group and one reference id as the first table.
    ''' </summary>
    Public Function GetDocumentListGroupWise(ByVal groupId As Integer, ByVal refId As Integer, ByVal intGUID As Integer) As DataTable
        Dim strsp_Name As String = "Sp_web_GetDocumentListGroupWise"
        Dim arDocument As New Dictionary(Of String, Object)
        arDocument.Add("@group_id", groupId)
        arDocument.Add("@Ref_ID", refId)
        Dim dtResult As DataTable = objDataAccessLayer.GetMultipleResultSets(strsp_Name, arDocument).Tables(0)
        Return dtResult
    End Function
    Public Function GetDocumentGroupList(ByVal intGUID As Integer) As DataTable
        Dim strsp_Name As String = "Sp_web_GetDocumentGroupList"
        Dim arDocument As New Dictionary(Of String, Object)
        arDocument.Add("@GUID", intGUID)
        Dim dtResult As DataTable = objDataAccessLayer.GetMultipleResultSets(strsp_Name, arDocument).Tables(0)
        Return dtResult
    End Function

    Public Function GetSourceofInfoList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetSourceofInfoList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    ''' <summary>
    ''' isSms and isEmail are integers rather than Booleans, and any integer the caller passes goes
    ''' through unchecked. The message text and user name are sent as given.
    ''' </summary>
    Public Function EnquiryAlertInsert(ByVal enquiryId As Integer, ByVal eventId As Integer, ByVal smsMsg As String, ByVal uname As String, ByVal isSms As Integer, ByVal isEmail As Integer) As Integer
        Dim StrSPName As String = "SP_ENQUIRY_ALERT_INSERT"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@enquiry_id", enquiryId)
        params.Add("@event_id", eventId)
        params.Add("@Sms_Msg", smsMsg)
        params.Add("@uname", uname)
        params.Add("@Is_Sms", isSms)
        params.Add("@Is_Email", isEmail)

        Return objDataAccessLayer.ExecuteStoredProcedure(StrSPName, params)
    End Function

    ''' <summary>
    ''' Imports one spreadsheet row passed as a positional ArrayList. Adding a column to the sheet
    ''' means changing both the list the caller builds and every index here after the insertion
    ''' point.
    ''' </summary>
    Public Function EnquiryImportFromExcel(ByVal arrList As ArrayList) As String
        '@SourceofEnquiry,@EnquiryStageId,@SRNO,@InquiryType,@Project,@InqDt,@Name,@Place,@OffPhone,@ResPhone,
        '@MoblNo,@Email,@UnitType,@Rooms,@Budget,@Occupation,@SourceOfFund,@Community,@BrokerAssisted,@BrokerPhNo,@BrokerMobNo,
        '@Comment,@Grade,@SourceOfInfo,@SalesExecutiveID,@FollowUpActionDt,@FollowUpComments,@ReminderDays,@FolloupAssignedTo,@Organization,
        '@Designation,@ResAddress,@OfficeMobile,@OfficeEmail,@SpouseWorking,@SpouseCompany,@CurrentlyStaying,@BrokerAddress,@BrokerUniqueCode
        Dim StrSPName As String = "Sp_ImportFromExcel"
        Dim params As New Dictionary(Of String, Object)

        ' arrList must hold at least 41 items in exactly the order below. Index 39 is the GUID and
        ' index 40 the mandatory-field list. Fewer items make ArrayList throw
        ' ArgumentOutOfRangeException.
        params.Add("@SourceofEnquiry", arrList(0))
        params.Add("@EnquiryStageId", arrList(1))
        params.Add("@SRNO", arrList(2))
        params.Add("@InquiryType", arrList(3))
        params.Add("@Project", arrList(4))
        params.Add("@InqDt", arrList(5))
        params.Add("@Name", arrList(6))
        params.Add("@Place", arrList(7))
        params.Add("@OffPhone", arrList(8))
        params.Add("@ResPhone", arrList(9))
        params.Add("@MoblNo", arrList(10))
        params.Add("@Email", arrList(11))
        params.Add("@UnitType", arrList(12))
        params.Add("@Rooms", arrList(13))
        params.Add("@Budget", arrList(14))
        params.Add("@Occupation", arrList(15))
        params.Add("@SourceOfFund", arrList(16))
        params.Add("@Community", arrList(17))
        params.Add("@BrokerAssisted", arrList(18))
        params.Add("@BrokerPhNo", arrList(19))
        params.Add("@BrokerMobNo", arrList(20))
        params.Add("@Comment", arrList(21))
        params.Add("@Grade", arrList(22))
        params.Add("@SourceOfInfo", arrList(23))
        params.Add("@SalesExecutiveID", arrList(24))
        params.Add("@FollowUpActionDt", arrList(25))
        params.Add("@FollowUpComments", arrList(26))
        params.Add("@ReminderDays", arrList(27))
        params.Add("@FolloupAssignedTo", arrList(28))
        params.Add("@Organization", arrList(29))
        params.Add("@Designation", arrList(30))
        params.Add("@ResAddress", arrList(31))
        params.Add("@OfficeMobile", arrList(32))
        params.Add("@OfficeEmail", arrList(33))
        params.Add("@SpouseWorking", arrList(34))
        params.Add("@SpouseCompany", arrList(35))
        params.Add("@CurrentlyStaying", arrList(36))
        params.Add("@BrokerAddress", arrList(37))
        params.Add("@BrokerUniqueCode", arrList(38))
        params.Add("@GUID", arrList(39))
        ' The mandatory-field list is sent in whatever form the caller placed at index 40. This
        ' method neither parses nor checks it.
        params.Add("@Mandetory_Fields", arrList(40))
        ' @Message starts empty and is the single entry listed as an output below.
        params.Add("@Message", "")
        ' These three are always sent as empty strings; the spreadsheet row never supplies them.
        params.Add("@Title", "")
        params.Add("@CustomerType", "")
        params.Add("@Area_Requirement", "")

        Dim _lstOutputParameters As New List(Of String)()
        Dim _lstParameters As New List(Of Integer)()
        _lstOutputParameters.Add("@Message")
        ' 255 is the size given to the @Message output parameter that this function returns.
        _lstParameters.Add(255)

        objDataAccessLayer.ExecuteStoredProcedure(StrSPName, params, _lstOutputParameters, _lstParameters)

        ' The procedure's message is the only result returned; the helper's own return value is
        ' not used.
        Return params("@Message")

    End Function

    ''' <summary>
    ''' Takes no arguments, calls the procedure with Nothing for the dictionary, and returns the
    ''' first table.
    ''' </summary>
    Public Function GetUpdatedData() As DataTable
        Dim StrSpName As String = "SP_Web_GetUpdatedData"
        Dim dsData As DataSet = objDataAccessLayer.GetMultipleResultSets(StrSpName, Nothing)
        Return dsData.Tables(0)
    End Function

    ''' <summary>
    ''' Sends the provider URL, the saved recording name and the call's uuid through a helper
    ''' created for this call, and returns the helper's integer result.
    ''' </summary>
    Public Function UpdateRecordingUrl(ByVal resource_url As String, ByVal Recording_url As String, ByVal uuid As String) As Integer
        Dim objHelper As New SqlHelper
        Dim strsp_Name As String = "SP_WEB_UpdateRecordingUrl"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@resource_url", resource_url)
        params.Add("@Recording_url", Recording_url)
        params.Add("@uuid", uuid)
        ' Links a call, found by uuid, to both the provider URL and the saved recording file name.
        Return objHelper.ExecuteStoredProcedure(strsp_Name, params)
    End Function

    Public Function GetEnquiryStageList(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "Sp_Web_GetEnquiryStageList"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the first column of the first row. An empty result throws, and the value must
    ''' convert to Integer.
    ''' </summary>
    Public Function Get_Enquiry_Count(ByVal Name As String, ByVal Enquiry_id As Integer, ByVal intGUID As Integer) As Integer
        ' Uses a SqlHelper of its own rather than the shared field.
        Dim objHelper As New SqlHelper
        Dim strsp_Name As String = "SP_Web_Enquiry_Count"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Name", Name)
        params.Add("@Enquiry_id", Enquiry_id)
        params.Add("@GUID", intGUID)
        Dim ds As DataSet = objHelper.GetMultipleResultSets(strsp_Name, params)
        ' For example, a count of 7 returned as an integer or as the text "7" both come back as 7.
        Return ds.Tables(0).Rows(0)(0)
    End Function

    ''' <summary>
    ''' Sends the enquiry id with an integer final-result code and a remark text. The meanings of
    ''' the codes belong to the procedure.
    ''' </summary>
    Public Function Enquiry_Cancel(ByVal Enquiry_id As Integer, ByVal Final_Result As Integer,
                                   ByVal strFinalRemark As String) As Integer
        Dim objHelper As New SqlHelper
        Dim strsp_Name As String = "SP_Enquiry_Cancel"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Enquiry_id", Enquiry_id)
        params.Add("@Final_Result", Final_Result)
        params.Add("@Final_Remark", strFinalRemark)
        Return objHelper.ExecuteStoredProcedure(strsp_Name, params)
    End Function

    ''' <summary>
    ''' Trail_Date is taken from the caller and sent as is, together with the user and host names
    ''' that identify where the action came from.
    ''' </summary>
    Public Function AuditTrail_Insert(ByVal Trail_Id As Integer, ByVal Trail_Type As Integer, ByVal User_Name As String,
                                      ByVal Host_Name As String, ByVal Trail_Date As Date, ByVal Remark As String,
                                      ByVal Ref_ID As Integer, ByVal intGUID As Integer) As Integer
        Dim objHelper As New SqlHelper
        Dim strsp_Name As String = "SP_AuditTrail_Insert"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Trail_Id", Trail_Id)
        params.Add("@Trail_Type", Trail_Type)
        params.Add("@User_Name", User_Name)
        params.Add("@Host_Name", Host_Name)
        params.Add("@Trail_Date", Trail_Date)
        params.Add("@Remark", Remark)
        params.Add("@Ref_ID", Ref_ID)
        params.Add("@GUID", intGUID)
        Return objHelper.ExecuteStoredProcedure(strsp_Name, params)
    End Function

    ''' <summary>
    ''' Sends a call-flow string for one virtual number and GUID and returns the helper's integer
    ''' result.
    ''' </summary>
    Public Function UpdateCallFlow(ByVal strVirtualNo As String, ByVal intGUID As Integer, ByVal strCallFlow As String) As Integer
        Dim objHelper As New SqlHelper
        Dim strsp_Name As String = "SP_Web_UpdateCallFlow"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@VirtualNo", strVirtualNo)
        params.Add("@CallFlow", strCallFlow)
        params.Add("@GUID", intGUID)
        Return objHelper.ExecuteStoredProcedure(strsp_Name, params)
    End Function

    ''' <summary>
    ''' Sends one preference value for a detail row, together with its header id, call flow and
    ''' virtual number, and returns the helper's integer result.
    ''' </summary>
    Public Function UpdateSequence(ByVal Preference As Integer, ByVal DetailsId As Integer, ByVal PhysicalNo_HeaderId As Integer, ByVal CallFlow As String, ByVal Virtual_Number As String) As Integer
        Dim objHelper As New SqlHelper
        Dim strsp_Name As String = "SP_Web_UpdateSequence"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Preference", Preference)
        params.Add("@DetailsId", DetailsId)
        params.Add("@PhysicalNo_HeaderId ", PhysicalNo_HeaderId)
        params.Add("@CallFlow ", CallFlow)
        params.Add("@Virtual_Number ", Virtual_Number)
        Return objHelper.ExecuteStoredProcedure(strsp_Name, params)
    End Function

    ''' <summary>
    ''' Sends only the enquiry id. Enquiry_Cancel above is the call that also carries a result code
    ''' and a remark.
    ''' </summary>
    Public Function Enquiry_Open(ByVal Enquiry_id As Integer) As Integer
        Dim objHelper As New SqlHelper
        Dim strsp_Name As String = "SP_Enquiry_Open"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Enquiry_id", Enquiry_id)
        Return objHelper.ExecuteStoredProcedure(strsp_Name, params)
    End Function

    ''' <summary>
    ''' Stores the first row of a telephony call event against an enquiry and follow-up. The table
    ''' needs at least one row. An exception goes to the caller.
    ''' </summary>
    Public Function SaveKnowlarity_Temp(ByVal KnowlarityData As DataTable, ByVal intEnquiryId As Integer, ByVal intFollowupId As Integer, ByVal GUID As Integer) As Integer
        Try
            Dim sp_name = "SP_Knowlarity_Temp_Insert"
            Dim arParameters As New Dictionary(Of String, Object)


            ' @Id starts at 0 and is not listed as an output, so any id the procedure assigns is
            ' not read back here.
            arParameters.Add("@Id", 0)
            ' Source columns and parameters are not paired name for name: "Version" feeds
            ' @k_api_key, "call_direction" feeds @call_type and "caller" feeds @called. Keep these
            ' pairs when the payload columns change.
            arParameters.Add("@k_api_key", KnowlarityData.Rows(0)("Version"))
            ' Each value is the raw Object from the first row, so DBNull in a column reaches the
            ' procedure as DBNull. A column name the table lacks throws ArgumentException before
            ' the procedure is called.
            arParameters.Add("@business_call_type", KnowlarityData.Rows(0)("business_call_type"))
            arParameters.Add("@agent_number", KnowlarityData.Rows(0)("agent_number"))
            arParameters.Add("@call_recording", KnowlarityData.Rows(0)("call_recording"))
            arParameters.Add("@call_type", KnowlarityData.Rows(0)("call_direction"))
            arParameters.Add("@uuid ", KnowlarityData.Rows(0)("uuid"))
            arParameters.Add("@customer_number", KnowlarityData.Rows(0)("customer_number"))
            ' @application is a fixed text rather than a column value. The CDR method below sends
            ' the same text.
            arParameters.Add("@application", "konnect")
            arParameters.Add("@k_number", KnowlarityData.Rows(0)("k_number"))
            arParameters.Add("@knowlarity_number", KnowlarityData.Rows(0)("knowlarity_number"))
            arParameters.Add("@event_type", KnowlarityData.Rows(0)("event_type"))
            arParameters.Add("@called", KnowlarityData.Rows(0)("caller"))
            arParameters.Add("@Enquiry_id", intEnquiryId)
            arParameters.Add("@Followup_id", intFollowupId)
            arParameters.Add("@GUID", GUID)


            Return objDataAccessLayer.ExecuteStoredProcedure(sp_name, arParameters)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends an already parsed call record to the procedure unchanged. An exception goes to the
    ''' caller.
    ''' </summary>
    Public Function SynchronizeCallData_API(ByVal dispnumber As String, ByVal k_api_key As String, ByVal business_call_type As String, ByVal caller_id As String, ByVal call_type As String, ByVal start_time As DateTime, ByVal uuid As String, ByVal call_duration As Integer, ByVal destination As String, ByVal konnect_id As String, ByVal application As String, ByVal end_time As DateTime, ByVal resource_url As String, ByVal type As String, ByVal timezone_offset As String, ByVal Recording_url As String, ByVal APISourceId As Integer, ByVal GUID As Integer) As Integer
        Try
            Dim sp_name = "SP_Web_SynchronizeCallData_API"
            Dim arParameters As New Dictionary(Of String, Object)

            ' Each argument maps to the parameter of the same name, one for one. A new field
            ' therefore needs a new argument, a new dictionary entry and a matching procedure
            ' parameter.
            arParameters.Add("@dispnumber", dispnumber)
            arParameters.Add("@k_api_key", k_api_key)
            arParameters.Add("@business_call_type", business_call_type)
            arParameters.Add("@caller_id", caller_id)
            arParameters.Add("@call_type", call_type)
            ' start_time and end_time are sent exactly as given, with none of the ToLocalTime
            ' shift that SaveKnowlarity_Temp_CDR applies.
            arParameters.Add("@start_time", start_time)
            arParameters.Add("@uuid", uuid)
            arParameters.Add("@call_duration", call_duration)
            arParameters.Add("@destination", destination)
            arParameters.Add("@konnect_id", konnect_id)
            arParameters.Add("@application", application)
            arParameters.Add("@end_time", end_time)
            arParameters.Add("@resource_url", resource_url)
            arParameters.Add("@type", type)
            arParameters.Add("@timezone_offset", timezone_offset)
            arParameters.Add("@Recording_url", Recording_url)
            ' APISourceId comes from the caller here, whereas SaveKnowlarity_Temp_CDR always sends
            ' 1.
            arParameters.Add("@APISourceId", APISourceId)
            arParameters.Add("@GUID", GUID)


            Return objDataAccessLayer.ExecuteStoredProcedure(sp_name, arParameters)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Saves one call detail record built from the first row of KnowlarityData, downloading its
    ''' recording first when the call was answered. The table must hold at least one row with every
    ''' column read below. A recording that cannot be fetched or saved is sent as an empty
    ''' @Recording_url; any other exception goes to the caller.
    ''' </summary>
    Public Function SaveKnowlarity_Temp_CDR(ByVal KnowlarityData As DataTable, ByVal intEnquiryId As Integer, ByVal intFollowupId As Integer, ByVal GUID As Integer, ByVal Filepath As String) As Integer
        Try
            Dim sp_name = "SP_Knowlarity_Temp_CDR_Insert"
            Dim arParameters As New Dictionary(Of String, Object)
            ' Both strings start empty and stay empty unless the destination test below downloads
            ' the recording.
            Dim strMP3File As String = ""
            Dim strresurl As String = ""
            ' @CDRId is sent as 0 and is not listed as an output, so no assigned id is read back.
            arParameters.Add("@CDRId", 0)
            arParameters.Add("@dispnumber", KnowlarityData.Rows(0)("dispnumber"))
            arParameters.Add("@k_api_key", "YOUR_KNOWLARITY_API_KEY")
            arParameters.Add("@business_call_type", "Phone")
            arParameters.Add("@caller_id", KnowlarityData.Rows(0)("caller_id"))
            arParameters.Add("@call_type", KnowlarityData.Rows(0)("call_type"))
            ' strTypeOfCall stays "" unless one of the two call_type branches below sets it. A
            ' call_type other than "Outgoing" or "Incoming" therefore always sends an empty @type.
            Dim strTypeOfCall As String = ""
            ' Only outgoing calls whose business_call_type is exactly "Agent Missed" or "Customer
            ' Missed" pass that text on as @type. Other outgoing calls leave it empty.
            If KnowlarityData.Rows(0)("call_type").ToString() = "Outgoing" Then
                ' Or evaluates both comparisons. For example, "Outgoing" with "Customer Missed"
                ' sends that text as @type, while "Outgoing" with "Answered" keeps @type empty.
                If KnowlarityData.Rows(0)("business_call_type") = "Agent Missed" Or KnowlarityData.Rows(0)("business_call_type") = "Customer Missed" Then
                    strTypeOfCall = KnowlarityData.Rows(0)("business_call_type")
                End If
            End If

            If KnowlarityData.Rows(0)("call_type").ToString() = "Incoming" Then
                ' An incoming call counts as "Call Missed" only when it has no recording URL, no
                ' destination, and a business_call_type of exactly "NA" or "NO_ANSWER". And and
                ' AndAlso share one precedence and group left to right, so all three tests must
                ' hold. Any other incoming call leaves @type empty.
                If KnowlarityData.Rows(0)("resource_url").ToString() = "" And KnowlarityData.Rows(0)("destination").ToString() = "" AndAlso (KnowlarityData.Rows(0)("business_call_type").ToString() = "NA" Or KnowlarityData.Rows(0)("business_call_type").ToString() = "NO_ANSWER") Then
                    ' For example, an "Incoming" row with empty resource_url and destination and a
                    ' business_call_type of "NO_ANSWER" gets "Call Missed". The same row with any
                    ' destination filled in gets an empty @type.
                    strTypeOfCall = "Call Missed"
                End If
            End If

            ' The recording is fetched only when the call reached a destination. Otherwise
            ' @resource_url and @Recording_url are both sent as empty strings.
            If KnowlarityData.Rows(0)("destination").ToString() <> "" Then
                ' caller_id and call_type are Objects passed to String parameters, so DBNull in
                ' either throws InvalidCastException here, before any download starts. A filled
                ' destination with an empty resource_url still calls SaveAudioFile, which then
                ' returns an empty name.
                strMP3File = SaveAudioFile(KnowlarityData.Rows(0)("resource_url").ToString(), KnowlarityData.Rows(0)("caller_id"), KnowlarityData.Rows(0)("call_type"), intEnquiryId.ToString(), GUID, Filepath)
                ' @resource_url gets the URL only in this branch. A call with no destination sends
                ' an empty @resource_url even when its row held a URL.
                strresurl = KnowlarityData.Rows(0)("resource_url").ToString()
            End If
            arParameters.Add("@type", strTypeOfCall)
            ' Both variables start at the DateTime default and are assigned by one of the branches
            ' below before they are added.
            Dim dtStartTime, dtEndTime As DateTime
            ' A missing or empty start_time falls back to the server clock. A time parsed from
            ' text without an offset has Kind Unspecified, and ToLocalTime treats that as UTC. So
            ' on a UTC+5:30 server, 10:00 is stored as 15:30.
            If Not IsDBNull(KnowlarityData.Rows(0)("start_time")) Then
                ' Non-empty text is converted to DateTime on the next line. Text that does not
                ' parse throws InvalidCastException, which the Catch passes on to the caller.
                If KnowlarityData.Rows(0)("start_time") <> "" Then
                    dtStartTime = KnowlarityData.Rows(0)("start_time")
                    dtStartTime = dtStartTime.ToLocalTime
                Else
                    dtStartTime = Date.Now
                End If
            Else
                dtStartTime = Date.Now
            End If
            arParameters.Add("@start_time", dtStartTime)
            arParameters.Add("@uuid", KnowlarityData.Rows(0)("uuid"))
            arParameters.Add("@call_duration", KnowlarityData.Rows(0)("call_duration"))
            arParameters.Add("@destination", KnowlarityData.Rows(0)("destination"))
            arParameters.Add("@konnect_id", "YOUR_KONNECT_ID")
            arParameters.Add("@application", "konnect")
            ' Same rule as start_time: DBNull or an empty value gives Date.Now, anything else is
            ' shifted from UTC to server local time.
            If Not IsDBNull(KnowlarityData.Rows(0)("end_time")) Then
                If KnowlarityData.Rows(0)("end_time") <> "" Then
                    dtEndTime = KnowlarityData.Rows(0)("end_time")
                    dtEndTime = dtEndTime.ToLocalTime
                Else
                    dtEndTime = Date.Now
                End If
            Else
                dtEndTime = Date.Now
            End If
            arParameters.Add("@end_time", dtEndTime)
            arParameters.Add("@resource_url", strresurl)
            ' timezone_offset is forwarded raw; the code here does not apply it to either time.
            arParameters.Add("@timezone_offset", KnowlarityData.Rows(0)("timezone_offset"))
            arParameters.Add("@Enquiry_id", intEnquiryId)
            arParameters.Add("@Followup_id", intFollowupId)
            arParameters.Add("@Recording_url", strMP3File)
            ' @APISourceId is fixed at 1 for every row saved through this method.
            arParameters.Add("@APISourceId", 1)


            arParameters.Add("@GUID", GUID)
            Return objDataAccessLayer.ExecuteStoredProcedure(sp_name, arParameters)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Downloads the recording at Url, writes it under Filepath with a generated name, and returns
    ''' that name. The empty string is the only failure signal: no exception leaves this method.
    ''' </summary>
    Public Function SaveAudioFile(ByVal Url As String, ByVal callerId As String, ByVal CallType As String, ByVal EnquiryID As String, ByVal GUID As Integer, ByVal Filepath As String) As String
        ' An empty Filepath falls back to the AudiofilePath application setting. Nothing also
        ' compares equal to "" here, so it falls back too.
        If Filepath = "" Then
            ' AppSettings returns Nothing when the key is absent. The path built below then holds
            ' only the file name, which FileStream resolves against the process's current
            ' directory.
            Filepath = ConfigurationManager.AppSettings("AudiofilePath")
        End If
        ' The file name is the current tick count, the call type, "_", the caller id, "_" and the
        ' enquiry id. For example, ticks 638400000000000000, "Incoming", "a:b" and "42" give
        ' "638400000000000000Incoming_a_b_42.mp3". Each part goes through ToFileNamePart, so a
        ' character not allowed in file names cannot break the path.
        Dim mp3FileName As String = System.DateTime.Now.Ticks.ToString() + ToFileNamePart(CallType) + "_" + ToFileNamePart(callerId) + "_" + ToFileNamePart(EnquiryID) + ".mp3"
        Try
            ' WebRequest.Create throws for an empty or malformed URL. A non-HTTP scheme yields a
            ' request type that the CType cannot convert to HttpWebRequest. Both cases land in the
            ' Catch and give "".
            Dim request As HttpWebRequest = CType(WebRequest.Create(Url), HttpWebRequest)

            ' GetResponse throws WebException for an error status such as 404, which also ends in
            ' the Catch. Using disposes the reader and then the response, in reverse order of
            ' creation.
            Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse), reader As New BinaryReader(response.GetResponseStream())
                ' ReadBytes stops at 10485760 bytes (10 × 1024 × 1024, i.e. 10 MiB) or at the end
                ' of the stream, whichever comes first. A longer recording is saved cut to that
                ' length.
                Dim bytes As Byte() = reader.ReadBytes(10485760)
                ' Folder and name are joined by plain concatenation, so the folder must end with a
                ' directory separator. FileMode.Create replaces any file with the same name.
                Using fs As New FileStream(Filepath + mp3FileName, FileMode.Create)
                    ' All bytes read are written. A zero-length response therefore leaves an empty
                    ' .mp3 file, and its name is still returned.
                    fs.Write(bytes, 0, bytes.Length)
                End Using
            End Using
        Catch ex As Exception
            ' The name is cleared whichever step failed. If the write failed partway through, a
            ' partial file can remain on disk, but its name is not returned.
            mp3FileName = ""
        End Try
        ' An empty Url, or a download or write that failed, gives an empty name: no file was saved.
        Return mp3FileName
    End Function

    ''' <summary>
    ''' Replaces every character listed by Path.GetInvalidFileNameChars with an underscore and keeps
    ''' the length, so "a/b" becomes "a_b". Nothing gives "", so a missing part simply drops out of
    ''' the file name.
    ''' </summary>
    Private Shared Function ToFileNamePart(ByVal value As String) As String
        ' This check comes before ToCharArray, which would throw NullReferenceException on
        ' Nothing.
        If value Is Nothing Then
            Return ""
        End If
        ' The method works on a copy of the characters, so the argument string is left unchanged
        ' and the result has the same length.
        Dim chars As Char() = value.ToCharArray()
        Dim invalidChars As Char() = Path.GetInvalidFileNameChars()
        For i As Integer = 0 To chars.Length - 1
            ' For example, on Windows, "+91 98:76" becomes "+91 98_76", because ':' is in the
            ' invalid list while '+' and the space are not.
            If Array.IndexOf(invalidChars, chars(i)) >= 0 Then
                chars(i) = "_"c
            End If
        Next
        Return New String(chars)
    End Function

    ''' <summary>
    ''' Reads rows back by enquiry id, follow-up id and GUID, the same three keys that
    ''' SaveKnowlarity_Temp sends with each row it stores.
    ''' </summary>
    Public Function GetKnowlarityTemp(ByVal intEnquiryId As Integer, ByVal intFollowupId As Integer, ByVal GUID As Integer) As DataTable
        Dim arParameters As New Dictionary(Of String, Object)
        arParameters.Add("@Enquiry_id", intEnquiryId)
        arParameters.Add("@Followup_id", intFollowupId)
        arParameters.Add("@GUID", GUID)
        Dim sp_name As String = "SP_Web_get_Knowlarity_Temp"
        Dim dtCustomer As DataTable = objDataAccessLayer.GetMultipleResultSets(sp_name, arParameters).Tables(0)
        Return dtCustomer

    End Function

    ''' <summary>
    ''' Reads rows back by the same three keys that SaveKnowlarity_Temp_CDR sends.
    ''' </summary>
    Public Function GetKnowlarityTempCDR(ByVal intEnquiryId As Integer, ByVal intFollowupId As Integer, ByVal GUID As Integer) As DataTable
        Dim arParameters As New Dictionary(Of String, Object)
        arParameters.Add("@Enquiry_id", intEnquiryId)
        arParameters.Add("@Followup_id", intFollowupId)
        arParameters.Add("@GUID", GUID)
        Dim sp_name As String = "SP_Web_get_Knowlarity_Temp_CDR"
        Dim dtCustomer As DataTable = objDataAccessLayer.GetMultipleResultSets(sp_name, arParameters).Tables(0)
        Return dtCustomer

    End Function

    Public Function GetEnquiryContactNoWise(ByVal ContactNo As String, ByVal GUID As Integer) As DataTable
        Dim objHelper As New SqlHelper
        Dim strSPName As String = "SP_Web_GetEnquiryContactNoWise"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@No", ContactNo)
        params.Add("@GUID", GUID)
        Dim ds As DataSet = objHelper.GetMultipleResultSets(strSPName, params)
        Return ds.Tables(0)
    End Function

    Public Function GetPhysicalNumberByEmployeeId(ByVal EmpId As Integer, ByVal GUID As Integer) As DataTable
        Dim objHelper As New SqlHelper
        Dim strSPName As String = "SP_Web_GetPhysicalNumberByEmpID"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@EmpId", EmpId)
        params.Add("@GUID", GUID)
        Dim ds As DataSet = objHelper.GetMultipleResultSets(strSPName, params)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Sends the employee id with one physical number and one virtual number, plus the GUID, and
    ''' returns the first table.
    ''' </summary>
    Public Function GetPhysicalNumberWithVirtualByEmpID(ByVal EmpId As Integer, ByVal PhysicalNo As String, ByVal VirtualNo As String, ByVal GUID As Integer) As DataTable
        Dim objHelper As New SqlHelper
        Dim strSPName As String = "SP_Web_GetPhysicalNumberWithVirtualByEmpID"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@EmpId", EmpId)
        params.Add("@PhysicalNo", PhysicalNo)
        params.Add("@VirtualNo", VirtualNo)
        params.Add("@GUID", GUID)
        Dim ds As DataSet = objHelper.GetMultipleResultSets(strSPName, params)
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Sends the employee id, the physical number and the GUID, and returns the first table, from
    ''' which the caller reads the outcome of the check.
    ''' </summary>
    Public Function CheckVaildDatePhysicalNumberByEmpId(ByVal EmpId As Integer, ByVal PhysicalNo As String, ByVal GUID As Integer) As DataTable
        Dim objHelper As New SqlHelper
        Dim strSPName As String = "SP_Web_CheckVaildDatePhysicalNumberByEmpId"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@EmpId", EmpId)
        params.Add("@PhysicalNo", PhysicalNo)

        params.Add("@GUID", GUID)
        Dim ds As DataSet = objHelper.GetMultipleResultSets(strSPName, params)
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Reads the click-to-call status for one GUID through a new helper. CheckPhoneNumberMasking
    ''' below follows the same pattern for the masking setting.
    ''' </summary>
    Public Function CheckClickToCall(ByVal GUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetClickToCallStatus"
        Dim objDataAccess As New SqlHelper
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", GUID)
        Dim dsResult As DataSet = objDataAccess.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function
    Public Function CheckPhoneNumberMasking(ByVal GUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_CheckPhoneNumberMasking"
        Dim objDataAccess As New SqlHelper
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", GUID)
        Dim dsResult As DataSet = objDataAccess.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    ''' <summary>
    ''' Looks up physical numbers from a virtual number. GetVirtualNumberByPhysical below performs
    ''' the reverse lookup with the same GUID scoping.
    ''' </summary>
    Public Function GetPhysicalNumberByVirtualNumber(ByVal VirtualNo As String, ByVal GUID As Integer) As DataTable
        Dim objHelper As New SqlHelper
        Dim strSPName As String = "SP_Web_GetPhysicalNumberByVirtualNumber"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@VirtualNo", VirtualNo)
        params.Add("@GUID", GUID)
        Dim ds As DataSet = objHelper.GetMultipleResultSets(strSPName, params)
        Return ds.Tables(0)
    End Function
    Public Function GetVirtualNumberByPhysical(ByVal PhysicalNo As String, ByVal GUID As Integer) As DataTable
        Dim objHelper As New SqlHelper
        Dim strSPName As String = "SP_Web_GetVirtualNumberByPhysical"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@PhysicalNo", PhysicalNo)
        params.Add("@GUID", GUID)
        Dim ds As DataSet = objHelper.GetMultipleResultSets(strSPName, params)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' The name includes a database and "..", so the procedure runs in that database under the
    ''' default schema.
    ''' </summary>
    Public Function GetMandatoryData(ByVal SectionId As Integer, ByVal PageId As Integer, ByVal GUID As Integer) As DataTable
        ' Sends section id, page id and GUID, and returns the first table of mandatory-field rows.
        Dim objHelper As New SqlHelper
        Dim strSPName As String = "AdminTool..SP_Web_GetMandatoryData"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@SectionId", SectionId)
        params.Add("@PageId", PageId)
        params.Add("@GUID", GUID)
        Dim ds As DataSet = objHelper.GetMultipleResultSets(strSPName, params)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns every result set for one employee id. No GUID is sent.
    ''' </summary>
    Public Function GetDownlineEmployeeFollowUp(ByVal empID As Integer) As DataSet
        Dim objHelper As New SqlHelper
        Dim strSPName As String = "SP_Web_Get_Enquiry_Followup"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Emp_id", empID)
        Dim ds As DataSet = objHelper.GetMultipleResultSets(strSPName, params)
        Return ds
    End Function

    ''' <summary>
    ''' GUID has no ByVal keyword, which VB treats as ByVal anyway. Every result set of the
    ''' dashboard procedure is returned.
    ''' </summary>
    Public Function GetMISData(ByVal empID As Integer, GUID As Integer) As DataSet
        Dim objHelper As New SqlHelper
        Dim strSPName As String = "Sp_Web_Marketing_MyDashboard"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Employee_id", empID)
        params.Add("@GUID", GUID)
        Dim ds As DataSet = objHelper.GetMultipleResultSets(strSPName, params)
        Return ds
    End Function

    ''' <summary>
    ''' Returns the source-of-enquiry rows for one information source within a GUID.
    ''' </summary>
    Public Function GetSOEnqBySorceOfInfo(ByVal informationSource As Integer, ByVal GUID As Integer) As DataTable
        Dim objHelper As New SqlHelper
        Dim strSPName As String = "SP_Web_GetSOEBySourceOfInfo"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Information_Source", informationSource)
        params.Add("@GUID", GUID)
        Dim ds As DataSet = objHelper.GetMultipleResultSets(strSPName, params)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the lead API configuration rows for one GUID as the first table.
    ''' </summary>
    Public Function GetLeadPullAPIConfig(ByVal GUID As Integer) As DataTable
        Dim objHelper As New SqlHelper
        Dim strSPName As String = "SP_Web_GetLeadAPIConfig"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", GUID)
        Dim ds As DataSet = objHelper.GetMultipleResultSets(strSPName, params)
        Return ds.Tables(0)
    End Function


    ''' <summary>
    ''' Every configuration value, including the password and both keys, is sent exactly as the
    ''' caller passes it; nothing is encoded or checked here. The trailing "_" only continues the
    ''' parameter list onto the next line.
    ''' </summary>
    Public Function LeadConfigInsertUpdate(ByVal Config_ID As Integer, ByVal ServiceProvide As String, ByVal API_URL As String, ByVal API_Key As String, ByVal UserName As String, _
    ByVal Password As String, ByVal Profile_ID As String, ByVal Encryption_Key As String, ByVal intStatus As Integer, ByVal GUID As Integer) As Integer
        Dim objHelper As New SqlHelper
        Dim strsp_Name As String = "SP_WEB_LeadsConfig_InsertUpdate"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Config_ID", Config_ID)
        params.Add("@ServiceProvide", ServiceProvide)
        params.Add("@API_URL", API_URL)
        params.Add("@API_Key", API_Key)
        params.Add("@UserName", UserName)
        params.Add("@Password", Password)
        params.Add("@Profile_ID", Profile_ID)
        params.Add("@Encryption_Key", Encryption_Key)
        params.Add("@Status", intStatus)
        params.Add("@GUID", GUID)
        Return objHelper.ExecuteStoredProcedure(strsp_Name, params)
    End Function

    ''' <summary>
    ''' Returns the configuration rows for one Config_ID. No GUID is sent.
    ''' </summary>
    Public Function GetLeadPullAPIConfigDetail(ByVal intConfigID As Integer) As DataTable
        Dim objHelper As New SqlHelper
        Dim strSPName As String = "SP_WEB_GetLeadAPIConfigDetail"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Config_ID", intConfigID)
        Dim ds As DataSet = objHelper.GetMultipleResultSets(strSPName, params)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Calls the helper overload that takes only a procedure name, so no parameters are sent, and
    ''' returns the helper's integer result.
    ''' </summary>
    Public Function DeleteTmpEnquiry() As Integer
        Dim objhelper As New SqlHelper

        Return objhelper.ExecuteStoredProcedure("SP_Web_TempEnquiry_Delete")

    End Function


    ''' <summary>
    ''' Sends one enquiry row in display form. Project, unit, city and most other lookups arrive as
    ''' text rather than ids, alongside the user, host and report name, and entity fields such as
    ''' ids, dates and loan values.
    ''' </summary>
    Public Function InsertTempEnquiry(ByVal strUserName As String, ByVal strHostName As String, ByVal strReportName As String, ByVal intEnquirySrNo As Integer, ByVal strUnitTypeNm As String, ByVal strFinalRemark As String, ByVal strRemark1 As String,
                                      ByVal FollowupDate As Date, ByVal strHandledByEmployee As String, ByVal strFollowupMode As String, ByVal NextFollowupDate As Date, ByVal strNextFollowupEmp As String, ByVal objEnquiry As EntityFramework.Enquiry, ByVal intEnquiryStage_Id As String, ByVal intProspectGrade_Id As String, ByVal j As Integer, ByVal ProspectLocation As String, ByVal City As String, ByVal Community As String, ByVal Nationality As String, ByVal Occupation As String,
                                      ByVal AreaRequired As String, ByVal Parking As String, ByVal Preffered_Location1 As String, ByVal Preffered_Location2 As String, ByVal Preffered_Location3 As String, ByVal SourceOfFunding As String, ByVal EnquiryType As String, ByVal SourceOfInfo As String, ByVal BrokerName As String, ByVal FirstQuestion As String, ByVal ActionTaken As String, ByVal NRI As String, ByVal Projnm As String, ByVal Unitnm As String, ByVal EnquiryStatus As String) As Integer

        Dim sp_Name = "SP_Web_TempEnquiry_InsertUpdate"

        Dim arParameters As New Dictionary(Of String, Object)

        ' Every text argument and every objEnquiry text property below is trimmed. Nothing in any
        ' of them throws NullReferenceException, so callers must pass "" for missing values.
        arParameters.Add("@UserName", strUserName.Trim.ToString())
        arParameters.Add("@HostName", strHostName.Trim.ToString())
        arParameters.Add("@ReportName", strReportName.Trim.ToString())

        arParameters.Add("@SOEnquiry_Id", objEnquiry.SOEnquiryID)
        arParameters.Add("@Enquiry_id", objEnquiry.EnquiryID)
        ' The serial number comes from its own argument, not from objEnquiry.
        arParameters.Add("@Enquiry_SrNo", intEnquirySrNo)
        arParameters.Add("@EDate", objEnquiry.EnquiryDate)
        arParameters.Add("@Name", objEnquiry.EnquiryName.Trim.ToString())
        arParameters.Add("@Reffered_project1", Projnm.Trim.ToString())
        arParameters.Add("@Reffered_unit1", Unitnm.Trim.ToString())
        arParameters.Add("@Mobile", objEnquiry.Mobile.Trim.ToString())
        arParameters.Add("@Phone_Office", objEnquiry.PhoneOffice.Trim.ToString())
        arParameters.Add("@Email", objEnquiry.Email.Trim.ToString())
        arParameters.Add("@Mobile2", objEnquiry.Mobile2.Trim.ToString())
        arParameters.Add("@Phone_Offi2", objEnquiry.PhoneOffi2.Trim.ToString())
        arParameters.Add("@Email2", objEnquiry.Email2.Trim.ToString())

        ' strUnitTypeNm, intEnquiryStage_Id and intProspectGrade_Id are added without Trim, so
        ' Nothing in these three does not throw.
        arParameters.Add("@UNITTYPENM", strUnitTypeNm)
        arParameters.Add("@Budget_id", objEnquiry.BudgetID)
        arParameters.Add("@CustType_Id", objEnquiry.CustomerTypeId)
        arParameters.Add("@Remark", objEnquiry.Remark.Trim.ToString())
        arParameters.Add("@Final_Result", objEnquiry.FinalResult)
        arParameters.Add("@Final_Remark", strFinalRemark.Trim.ToString())
        arParameters.Add("@Remark1", strRemark1.Trim.ToString())
        arParameters.Add("@EnquiryStage_Id", intEnquiryStage_Id)
        arParameters.Add("@CustomerGrade_Id", intProspectGrade_Id)
        ' Both follow-up dates are value types and are always sent, as 1 January 0001 if unset.
        arParameters.Add("@FollowUp_Date", FollowupDate)
        arParameters.Add("@HandledByEmployee", strHandledByEmployee.Trim.ToString())
        arParameters.Add("@FollowUp_Mode", strFollowupMode.Trim.ToString())
        arParameters.Add("@Next_FollowUp1", NextFollowupDate)
        arParameters.Add("@Next_Followup_Employee", strNextFollowupEmp.Trim.ToString())
        arParameters.Add("@Address", objEnquiry.Address.Trim.ToString())
        arParameters.Add("@Address_Temp", objEnquiry.AddressTemp.Trim.ToString())

        arParameters.Add("@ProspectLocation", ProspectLocation.Trim.ToString())
        arParameters.Add("@City", City.Trim.ToString())
        arParameters.Add("@Pin", objEnquiry.Pin.Trim.ToString())
        arParameters.Add("@IsNRI", NRI.Trim.ToString())
        arParameters.Add("@Age", objEnquiry.Age)
        arParameters.Add("@Website", objEnquiry.Website.Trim.ToString())
        arParameters.Add("@Community", Community.Trim.ToString())
        arParameters.Add("@Nationality", Nationality.Trim.ToString())
        arParameters.Add("@Occupation", Occupation.Trim.ToString())
        arParameters.Add("@Income", objEnquiry.Income.Trim.ToString())
        arParameters.Add("@Organization", objEnquiry.Organization.Trim.ToString())
        arParameters.Add("@Designation", objEnquiry.Designation.Trim.ToString())
        arParameters.Add("@OfficeAddress", objEnquiry.OfficeAddress.Trim.ToString())
        arParameters.Add("@Fax", objEnquiry.Fax.Trim.ToString())
        arParameters.Add("@ContactPerson", objEnquiry.ContactPerson.Trim.ToString())
        arParameters.Add("@RoomsRequired", objEnquiry.RoomsRequired.Trim.ToString())
        arParameters.Add("@AreaRequired", AreaRequired.Trim.ToString())
        arParameters.Add("@Parking", Parking.Trim.ToString())

        arParameters.Add("@Preffered_Location1", Preffered_Location1.Trim.ToString())
        arParameters.Add("@Preffered_Location2", Preffered_Location2.Trim.ToString())
        arParameters.Add("@Preffered_Location3", Preffered_Location3.Trim.ToString())
        arParameters.Add("@PrefferedFloor", objEnquiry.PrefferedFloor.Trim.ToString())
        arParameters.Add("@SourceOfFunding", SourceOfFunding.Trim.ToString())
        arParameters.Add("@LoanRequired", objEnquiry.LoanRequired)
        arParameters.Add("@Loanamount", objEnquiry.Loanamount)
        arParameters.Add("@EnquiryType", EnquiryType.Trim.ToString())
        arParameters.Add("@InformationSource", SourceOfInfo.Trim.ToString())
        arParameters.Add("@BrokerName", BrokerName.Trim.ToString())
        arParameters.Add("@FirstQuestion", FirstQuestion.Trim.ToString())
        arParameters.Add("@ActionTaken", ActionTaken.Trim.ToString())
        arParameters.Add("@EnquiryStatus", EnquiryStatus.Trim.ToString())
        ' j goes in as @NewEnqID and the same entry is read back after the call as the return
        ' value.
        arParameters.Add("@NewEnqID", j)
        Dim OutputParameters As New List(Of String)
        OutputParameters.Add("@NewEnqID")
        ' The helper's return value is not kept. Only the @NewEnqID entry is used afterwards.
        objDataAccessLayer.ExecuteStoredProcedure(sp_Name, arParameters, OutputParameters)

        Return arParameters("@NewEnqID")

    End Function

    ''' <summary>
    ''' Returns every result set of the masters procedure for one GUID, so callers read each master
    ''' list by table position.
    ''' </summary>
    Public Function GetMastersForExcel(ByVal GUID As Integer) As DataSet
        Dim objHelper As New SqlHelper
        Dim strSPName As String = "SP_web_GetMastersForExcel"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", GUID)
        Dim ds As DataSet = objHelper.GetMultipleResultSets(strSPName, params)
        Return ds

    End Function

    ''' <summary>
    ''' Removes the call identified by uuid; uuid is the same key used by UpdateRecordingUrl and
    ''' UpdateTransferEnquiryCall.
    ''' </summary>
    Public Function DeleteCall(ByVal uuid As String) As Integer
        Dim objHelper As New SqlHelper
        Dim MySPName = "SP_Web_Call_Delete"
        Dim arParameters As New Dictionary(Of String, Object)
        arParameters.Add("@uuid", uuid)
        Return objHelper.ExecuteStoredProcedure(MySPName, arParameters)
    End Function

    Public Function GetProjects(ByVal RoleId As String, ByVal intGUID As Integer) As DataSet
        Dim ds As New DataSet
        Dim objHelper As New SqlHelper
        Dim params As New Dictionary(Of String, Object)
        params.Add("@UserId", RoleId)
        params.Add("@GUID", intGUID)
        ds = objHelper.GetMultipleResultSets("SP_Web_GetAllProjects", params)

        Return ds
    End Function

    Public Function GetAllocationRuleValues(ByVal intRuleNo As Integer, ByVal intGUID As Integer) As DataSet

        Dim ds As New DataSet

        Dim objHelper As New SqlHelper
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Rule_No", intRuleNo)
        params.Add("@GUID", intGUID)
        ds = objHelper.GetMultipleResultSets("SP_EnquiryAllocationRuleValues_Get", params)

        Return ds
    End Function

    Public Function GetRuleList(ByVal intGUID As Integer) As DataSet

        Dim ds As New DataSet

        Dim objHelper As New SqlHelper
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        ds = objHelper.GetMultipleResultSets("SP_Web_GetRuleList", params)

        Return ds
    End Function

    ''' <summary>
    ''' Looks rules up by Rule_Id alone. GetAllocationRuleValues above takes a rule number and a
    ''' GUID instead.
    ''' </summary>
    Public Function GetEnquiryAllocationRuleList(ByVal Rule_Id As Integer) As DataSet

        Dim ds As New DataSet

        Dim objHelper As New SqlHelper
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Rule_Id", Rule_Id)
        ds = objHelper.GetMultipleResultSets("SP_EnquiryAllocationRule_Get", params)

        Return ds
    End Function

    ''' <summary>
    ''' Returns the source details for one enquiry as the first table. No GUID is sent.
    ''' </summary>
    Public Function GetSources(ByVal intEnquiryId As Integer) As DataTable
        Dim objHelper As New SqlHelper
        Dim strSPName As String = "SP_web_GetSourceDetails"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Enquiry_Id", intEnquiryId)
        Dim ds As DataSet = objHelper.GetMultipleResultSets(strSPName, params)
        Return ds.Tables(0)
    End Function

    Public Function Enquiry_InsertAPI(ByVal enquiry As EntityFramework.APIEnquiryEntity) As String

        Dim Result As String = String.Empty

        Dim objhelper As New SqlHelper

        Dim arParameters As Dictionary(Of String, Object)

        arParameters = Nothing

        Dim OutputParameters As List(Of String)

        OutputParameters = Nothing

        Dim flag As Integer

        arParameters = New Dictionary(Of String, Object)

        arParameters.Add("@Name", enquiry.Name)
        arParameters.Add("@Email", enquiry.Email)
        arParameters.Add("@Mobile", enquiry.Mobile)
        ' enquiry.Site is sent under @Project, and TypeOfUnit under @TypeofUnit. The remaining
        ' keys follow the property names.
        arParameters.Add("@Project", enquiry.Site)
        arParameters.Add("@Source", enquiry.Source)
        arParameters.Add("@Subsource", enquiry.Subsource)
        arParameters.Add("@TypeofUnit", enquiry.TypeOfUnit)
        arParameters.Add("@Keyword", enquiry.Keyword)
        arParameters.Add("@MatchType", enquiry.MatchType)
        arParameters.Add("@Creative", enquiry.Creative)
        arParameters.Add("@Placement", enquiry.Placement)
        arParameters.Add("@Model", enquiry.Model)
        arParameters.Add("@CampaignType", enquiry.CampaignType)
        arParameters.Add("@UTM_Source", enquiry.UTM_Source)
        arParameters.Add("@UTM_Medium", enquiry.UTM_Medium)
        arParameters.Add("@GCLID", enquiry.GCLID)
        arParameters.Add("@Remark", enquiry.Remark)
        arParameters.Add("@Text1", enquiry.Text1)
        arParameters.Add("@Text2", enquiry.Text2)
        arParameters.Add("@Text3", enquiry.Text3)
        arParameters.Add("@Text4", enquiry.Text4)
        arParameters.Add("@Text5", enquiry.Text5)

        arParameters.Add("@Portal_ID", enquiry.Portal_ID)
        arParameters.Add("@Enquiry_Id", enquiry.Enquiry_Id)
        ' @Result starts as "" and is the only entry listed as an output.
        arParameters.Add("@Result", "")

        OutputParameters = New List(Of String)
        OutputParameters.Add("@Result")
        ' This method calls ExecuteStoredProcedureNew rather than the ExecuteStoredProcedure used
        ' elsewhere in the class.
        flag = objhelper.ExecuteStoredProcedureNew("SP_web_NK_Enquiry_API_Insert", arParameters, OutputParameters)

        ' ToString turns DBNull in the entry into "", but a Nothing entry would throw
        ' NullReferenceException.
        Result = arParameters("@Result").ToString()

        Return Result

    End Function

    Public Function GetAlertTray(ByVal GUID As Integer) As DataTable
        ' The database-qualified name runs the procedure in that database; the result comes back
        ' as a single table from GetMultipleResultSetsdt.
        Dim strSPName As String = "HighriseAlerts..SP_Web_GetAlertTray"

        Dim objDataAccess As New SqlHelper
        Dim params As New Dictionary(Of String, Object)

        params.Add("@GUID", GUID)
        ' The third argument is passed as Nothing.
        Dim dtResult As DataTable = objDataAccess.GetMultipleResultSetsdt(strSPName, params, Nothing)
        Return dtResult
    End Function

    Public Function GetCampaignRecipients(ByVal RecipientsType As Integer, ByVal Categories As String, ByVal GUID As Integer, ByVal pageIndex As Integer, ByVal PageSize As Integer) As DataTable
        Dim strSPName As String = "HighriseCRM..SP_Web_GetCampaign_Recipients"

        Dim objDataAccess As New SqlHelper
        Dim params As New Dictionary(Of String, Object)

        params.Add("@RecipientsType", RecipientsType)
        params.Add("@Categories", Categories)
        params.Add("@Guid", GUID)
        params.Add("@PageIndex", pageIndex)
        params.Add("@PageSize", PageSize)
        Dim dtResult As DataTable = objDataAccess.GetMultipleResultSetsdt(strSPName, params, Nothing)
        Return dtResult
    End Function

    ''' <summary>
    ''' Returns the categories of one type for a GUID as a single table, from a procedure in another
    ''' database.
    ''' </summary>
    Public Function GetCategoryMultiple(ByVal CategoryType As String, ByVal GUID As Integer) As DataTable
        Dim strSPName As String = "HighriseCRM..SP_Web_GetProspect_Category_Multiple"

        Dim objDataAccess As New SqlHelper
        Dim params As New Dictionary(Of String, Object)

        params.Add("@Category_Type", CategoryType)
        params.Add("@GUID", GUID)
        Dim dtResult As DataTable = objDataAccess.GetMultipleResultSetsdt(strSPName, params, Nothing)
        Return dtResult
    End Function

    ''' <summary>
    ''' CategoryType has no As clause, so it is typed Object and its value goes into the dictionary
    ''' unconverted. No GUID is sent.
    ''' </summary>
    Public Function GetCategory(ByVal CategoryType) As DataSet
        Dim strSPName As String = "HighriseCRM..SP_Web_GetProspect_Category"

        Dim objDataAccess As New SqlHelper
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Category_Type", CategoryType)
        Dim dsResult As DataSet = objDataAccess.GetMultipleResultSets(strSPName, params)
        Return dsResult
    End Function


    ''' <summary>
    ''' Sends a whole spreadsheet import in one call, as one separator-joined string per column, and
    ''' returns the first result table. Row order must match across all columns, because the
    ''' procedure can only pair values by position.
    ''' </summary>
    Public Function SaveLeads(ByVal ExcelData As EntityFramework.Leads.ExcelInfo, ByVal Category1 As String, ByVal Category2 As String, ByVal Category3 As String, ByVal Category4 As String, ByVal Category5 As String) As DataTable
        Dim SPName As String = "SP_Web_ExcelImport_RowWise"

        ' One builder per column keeps the whole import in a single procedure call instead of one
        ' call per row.
        Dim sbName As New Text.StringBuilder("")
        Dim sbEmail As New Text.StringBuilder("")
        Dim sbMobile As New Text.StringBuilder("")
        Dim sbAddress As New Text.StringBuilder("")
        Dim sbBirth_Date As New Text.StringBuilder("")
        Dim sbSpouse_Name As New Text.StringBuilder("")
        Dim sbAnniversary_Date As New Text.StringBuilder("")
        Dim sbLocation As New Text.StringBuilder("")
        Dim sbCity As New Text.StringBuilder("")
        Dim sbCountry As New Text.StringBuilder("")
        Dim sbBudget As New Text.StringBuilder("")
        Dim sbIncome As New Text.StringBuilder("")
        Dim sbQualification As New Text.StringBuilder("")
        Dim sbOccupation As New Text.StringBuilder("")
        Dim sbOrganization As New Text.StringBuilder("")
        Dim sbCommunity As New Text.StringBuilder("")
        Dim sbRemarks As New Text.StringBuilder("")

        Dim sbCategory1 As New Text.StringBuilder("")
        Dim sbCategory2 As New Text.StringBuilder("")
        Dim sbCategory3 As New Text.StringBuilder("")
        Dim sbCategory4 As New Text.StringBuilder("")
        Dim sbCategory5 As New Text.StringBuilder("")

        ' Each column becomes one string holding every row's value followed by "•", with a blank
        ' value sent as "N/A". Two rows with names "R1" and "" give "R1•N/A•", including the
        ' trailing separator. A value that itself contains "•" would shift every later row of that
        ' column.
        For i As Integer = 0 To ExcelData.lstExcelData.Count - 1
            ' A missing value and an empty one both compare equal to "" and become "N/A". A value
            ' made only of spaces is not blank by this test and is sent as is.
            If System.Convert.ToString(ExcelData.lstExcelData(i).Name) = "" Then
                sbName.Append("N/A")
                sbName.Append("•")
            Else
                sbName.Append(System.Convert.ToString(ExcelData.lstExcelData(i).Name))
                sbName.Append("•")
            End If

            If System.Convert.ToString(ExcelData.lstExcelData(i).Email) = "" Then
                sbEmail.Append("N/A")
                sbEmail.Append("•")
            Else
                sbEmail.Append(System.Convert.ToString(ExcelData.lstExcelData(i).Email))
                sbEmail.Append("•")
            End If

            If System.Convert.ToString(ExcelData.lstExcelData(i).Mobile) = "" Then
                sbMobile.Append("N/A")
                sbMobile.Append("•")
            Else
                sbMobile.Append(System.Convert.ToString(ExcelData.lstExcelData(i).Mobile))
                sbMobile.Append("•")
            End If

            If System.Convert.ToString(ExcelData.lstExcelData(i).Address) = "" Then
                sbAddress.Append("N/A")
                sbAddress.Append("•")
            Else
                sbAddress.Append(System.Convert.ToString(ExcelData.lstExcelData(i).Address))
                sbAddress.Append("•")
            End If

            If System.Convert.ToString(ExcelData.lstExcelData(i).Birth_Date) = "" Then
                sbBirth_Date.Append("N/A")
                sbBirth_Date.Append("•")
            Else
                sbBirth_Date.Append(System.Convert.ToString(ExcelData.lstExcelData(i).Birth_Date))
                sbBirth_Date.Append("•")
            End If

            If System.Convert.ToString(ExcelData.lstExcelData(i).Spouse_Name) = "" Then
                sbSpouse_Name.Append("N/A")
                sbSpouse_Name.Append("•")
            Else
                sbSpouse_Name.Append(System.Convert.ToString(ExcelData.lstExcelData(i).Spouse_Name))
                sbSpouse_Name.Append("•")
            End If

            If System.Convert.ToString(ExcelData.lstExcelData(i).Anniversary_Date) = "" Then
                sbAnniversary_Date.Append("N/A")
                sbAnniversary_Date.Append("•")
            Else
                sbAnniversary_Date.Append(System.Convert.ToString(ExcelData.lstExcelData(i).Anniversary_Date))
                sbAnniversary_Date.Append("•")
            End If

            If System.Convert.ToString(ExcelData.lstExcelData(i).Location) = "" Then
                sbLocation.Append("N/A")
                sbLocation.Append("•")
            Else
                sbLocation.Append(System.Convert.ToString(ExcelData.lstExcelData(i).Location))
                sbLocation.Append("•")
            End If

            If System.Convert.ToString(ExcelData.lstExcelData(i).City) = "" Then
                sbCity.Append("N/A")
                sbCity.Append("•")
            Else
                sbCity.Append(System.Convert.ToString(ExcelData.lstExcelData(i).City))
                sbCity.Append("•")
            End If

            If System.Convert.ToString(ExcelData.lstExcelData(i).Country) = "" Then
                sbCountry.Append("N/A")
                sbCountry.Append("•")
            Else
                sbCountry.Append(System.Convert.ToString(ExcelData.lstExcelData(i).Country))
                sbCountry.Append("•")
            End If

            If System.Convert.ToString(ExcelData.lstExcelData(i).Budget) = "" Then
                sbBudget.Append("N/A")
                sbBudget.Append("•")
            Else
                sbBudget.Append(System.Convert.ToString(ExcelData.lstExcelData(i).Budget))
                sbBudget.Append("•")
            End If

            If System.Convert.ToString(ExcelData.lstExcelData(i).Income) = "" Then
                sbIncome.Append("N/A")
                sbIncome.Append("•")
            Else
                sbIncome.Append(System.Convert.ToString(ExcelData.lstExcelData(i).Income))
                sbIncome.Append("•")
            End If

            If System.Convert.ToString(ExcelData.lstExcelData(i).Qualification) = "" Then
                sbQualification.Append("N/A")
                sbQualification.Append("•")
            Else
                sbQualification.Append(System.Convert.ToString(ExcelData.lstExcelData(i).Qualification))
                sbQualification.Append("•")
            End If

            If System.Convert.ToString(ExcelData.lstExcelData(i).Occupation) = "" Then
                sbOccupation.Append("N/A")
                sbOccupation.Append("•")
            Else
                sbOccupation.Append(System.Convert.ToString(ExcelData.lstExcelData(i).Occupation))
                sbOccupation.Append("•")
            End If

            If System.Convert.ToString(ExcelData.lstExcelData(i).Organization) = "" Then
                sbOrganization.Append("N/A")
                sbOrganization.Append("•")
            Else
                sbOrganization.Append(System.Convert.ToString(ExcelData.lstExcelData(i).Organization))
                sbOrganization.Append("•")
            End If

            If System.Convert.ToString(ExcelData.lstExcelData(i).Community) = "" Then
                sbCommunity.Append("N/A")
                sbCommunity.Append("•")
            Else
                sbCommunity.Append(System.Convert.ToString(ExcelData.lstExcelData(i).Community))
                sbCommunity.Append("•")
            End If

            If System.Convert.ToString(ExcelData.lstExcelData(i).Remark) = "" Then
                sbRemarks.Append("N/A")
                sbRemarks.Append("•")
            Else
                sbRemarks.Append(System.Convert.ToString(ExcelData.lstExcelData(i).Remark))
                sbRemarks.Append("•")
            End If

            ' below 5 categories wont come from excel

            sbCategory1.Append("N/A")
            sbCategory1.Append("•")

            sbCategory2.Append("N/A")
            sbCategory2.Append("•")

            sbCategory3.Append("N/A")
            sbCategory3.Append("•")

            sbCategory4.Append("N/A")
            sbCategory4.Append("•")

            sbCategory5.Append("N/A")
            sbCategory5.Append("•")

        Next

        Dim arParameters As New Dictionary(Of String, Object)

        ' The GUID is read once for the whole batch, not per row.
        arParameters.Add("@GUID", ExcelData.GUID)

        ' Convert.ToString on a StringBuilder returns its accumulated text.
        arParameters.Add("@Address", System.Convert.ToString(sbAddress))
        arParameters.Add("@Name", System.Convert.ToString(sbName))
        arParameters.Add("@Email", System.Convert.ToString(sbEmail))
        arParameters.Add("@Mobile", System.Convert.ToString(sbMobile))
        ' A builder is empty only when lstExcelData has no rows. In that case both date columns go
        ' as DBNull, while the other columns go as empty strings.
        If Not sbBirth_Date.ToString() = "" Then
            ' The joined dates go as text. Their format is whatever Convert.ToString produced for
            ' each row's value above.
            arParameters.Add("@Birth_Date", System.Convert.ToString(sbBirth_Date))
        Else
            arParameters.Add("@Birth_Date", DBNull.Value)
        End If

        arParameters.Add("@Spouse_Name", System.Convert.ToString(sbSpouse_Name))
        If Not sbAnniversary_Date.ToString() = "" Then
            arParameters.Add("@Anniversary_Date", System.Convert.ToString(sbAnniversary_Date))
        Else
            arParameters.Add("@Anniversary_Date", DBNull.Value)
        End If
        arParameters.Add("@Location", System.Convert.ToString(sbLocation))
        arParameters.Add("@City", System.Convert.ToString(sbCity))
        arParameters.Add("@Country", System.Convert.ToString(sbCountry))
        arParameters.Add("@Budget", System.Convert.ToString(sbBudget))
        arParameters.Add("@Income", System.Convert.ToString(sbIncome))
        arParameters.Add("@Qualification", System.Convert.ToString(sbQualification))
        arParameters.Add("@Occupation", System.Convert.ToString(sbOccupation))
        arParameters.Add("@Organization", System.Convert.ToString(sbOrganization))
        arParameters.Add("@Community", System.Convert.ToString(sbCommunity))

        ' Category values are converted with Convert.ToInt32. Nothing becomes 0, and text that is
        ' not a whole number throws FormatException before the procedure is called.
        arParameters.Add("@Category1", Convert.ToInt32(Category1))
        arParameters.Add("@Category2", Convert.ToInt32(Category2))
        arParameters.Add("@Category3", Convert.ToInt32(Category3))
        arParameters.Add("@Category4", Convert.ToInt32(Category4))
        arParameters.Add("@Category5", Convert.ToInt32(Category5))

        arParameters.Add("@Remark", System.Convert.ToString(sbRemarks))
        arParameters.Add("@Message", "")

        Dim _lstOutputParameters As New List(Of String)()
        _lstOutputParameters.Add("@Message")
        Dim dtData As DataTable = objDataAccessLayer.GetMultipleResultSets(SPName, arParameters).Tables(0)
        Return dtData
    End Function

    Public Function GetCategories(ByVal intGUID As Integer) As DataSet
        Dim ds As New DataSet
        Dim objHelper As New SqlHelper
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        ' The database-qualified name runs the procedure in that database rather than the
        ' connection's default one.
        ds = objHelper.GetMultipleResultSets("TELDAREXAdmin..sp_Web_GetContactTypesCategoryWise", params)
        Return ds
    End Function
    ''' <summary>
    ''' Returns the parking levels for one GUID. GetParkingType below returns the parking types the
    ''' same way.
    ''' </summary>
    Public Function GetParkingLevel(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetParkingLevel"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    Public Function GetParkingType(ByVal intGUID As Integer) As DataTable
        Dim strSPName As String = "SP_Web_GetParkingType"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult.Tables(0)
    End Function

    ''' <summary>
    ''' Returns every result set of the tag procedure for one enquiry within a GUID.
    ''' </summary>
    Public Function GetEnquiryTag(ByVal GUID As Integer, ByVal Enquiry_Id As Integer) As DataSet
        Dim strSPName As String = "SP_GetEnquiryTag"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", GUID)
        params.Add("@Enquiry_Id", Enquiry_Id)
        Dim dsResult As DataSet = objDataAccessLayer.GetMultipleResultSets(strSPName, params)
        Return dsResult
    End Function

    ''' <summary>
    ''' Status_AddRemove selects whether Tag is added to or removed from the enquiry, with UserName
    ''' recorded by the procedure.
    ''' </summary>
    Public Function AddRemoveEnquiryTag(ByVal Enquiry_Id As Integer, ByVal Tag As String, ByVal Status_AddRemove As Integer, ByVal UserName As String) As Integer
        ' Uses its own helper and returns that helper's integer result.
        Dim objHelper As New SqlHelper
        Dim SpName As String = "SP_EnquiryTag_AddRemove"
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Enquiry_Id", Enquiry_Id)
        params.Add("@Tag", Tag)
        params.Add("@Status_AddRemove", Status_AddRemove)
        params.Add("@UserName", UserName)
        Return objHelper.ExecuteStoredProcedure(SpName, params)
    End Function

    End Class
