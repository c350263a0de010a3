' Reads and writes the master lookup lists (area requirements, funding and enquiry sources,
' enquiry stages, communities, parking, prospect locations and grades, follow-up modes, employee
' groups) through stored procedures. Each method builds a fresh dictionary of '@'-prefixed
' parameter names and values and hands it, with a procedure name, to the one SqlHelper held in a
' field. Queries return the DataSet or its first DataTable, and writes return the integer from
' ExecuteStoredProcedure. GetAllMaster and CheckDeleteRecord choose a procedure by matching a
' list-type string and return Nothing for an unknown type. The count methods read a single scalar,
' which callers can compare against zero to detect a duplicate name.
Imports BusinessLogicLayer
Imports System.Data.SqlClient
Public Class MasterotherinfoDL
    ''' <summary>
    ''' Created once per MasterotherinfoDL and shared by every method; no method keeps parameter
    ''' state in a field, so calls on one instance can run in any order.
    ''' </summary>
    Dim objsqlhelper As SqlHelper = New SqlHelper()


    ''' <summary>
    ''' The city list comes back as the first table only; any further result sets the procedure
    ''' returns are dropped. Indexing Tables(0) throws if the procedure yields no result set at all.
    ''' </summary>
    Public Function GetAllCity(ByVal intGUID As Integer) As DataTable
        Dim dt As DataTable
        Dim htParam As New Dictionary(Of String, Object)
        ' The same @GUID integer goes to most procedures in this class, and each procedure
        ' receives it unchanged.
        htParam.Add("@GUID", intGUID)
        dt = objsqlhelper.GetMultipleResultSets("SP_Web_GetCity", htParam).Tables(0)
        Return (dt)
    End Function

    ''' <summary>
    ''' A single procedure serves both insert and update for every list. The numbered Id, Desc and
    ''' tag arguments are generic slots passed through unchanged, so the procedure decides which
    ''' list and which columns they fill.
    ''' </summary>
    Public Function InsertUpdateRecord(ByVal intId As Integer, ByVal intId2 As Integer, ByVal strDec1 As String, ByVal strDec2 As String, ByVal strDec3 As String, ByVal strDec4 As String, ByVal strDec5 As String, ByVal strDec6 As String, ByVal strCreatedBy As String, ByVal dtCreatedDate As DateTime, ByVal inttag As Integer, ByVal intCityId As Integer, ByVal intGUID As Integer) As Integer
        Dim StoredProcedureName As String = "Sp_Master_InsertUpdate"
        ' Dictionary.Add throws on a repeated key, so each parameter name may appear only once
        ' here.
        Dim ht As New Dictionary(Of String, Object)
        ht.Add("@Id1", intId)
        ht.Add("@Id2", intId2)
        ht.Add("@Desc1", strDec1)
        ht.Add("@Desc2", strDec2)
        ht.Add("@Desc3", strDec3)
        ht.Add("@Desc4", strDec4)
        ht.Add("@Desc5", strDec5)
        ht.Add("@Desc6", strDec6)
        ht.Add("@Created_By", strCreatedBy)
        ht.Add("@Created_Date", dtCreatedDate)
        ht.Add("@tag", inttag)
        ht.Add("@City_ID", intCityId)
        ht.Add("@GUID", intGUID)
        ' The third argument is passed as Nothing, and the integer result is returned to the
        ' caller without interpretation.
        Dim intresult As Integer = objsqlhelper.ExecuteStoredProcedure(StoredProcedureName, ht, Nothing)
        Return intresult
    End Function

    Public Function DeleteRecord(ByVal intId As Integer, ByVal inttag As Integer) As Integer
        Dim StoredProcedureName As String = "Sp_Master_Delete"
        Dim ht As New Dictionary(Of String, Object)
        ht.Add("@Id1", intId)
        ht.Add("@tag", inttag)
        Dim intresult As Integer = objsqlhelper.ExecuteStoredProcedure(StoredProcedureName, ht, Nothing)
        Return intresult
    End Function
    ''' <summary>
    ''' Unlike GetAllCity, this returns the whole DataSet, so every result set the procedure
    ''' produces reaches the caller.
    ''' </summary>
    Public Function ShowAllRecord(ByVal intGUID As Integer) As DataSet
        Dim ds As DataSet
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@GUID", intGUID)
        ds = objsqlhelper.GetMultipleResultSets("SP_Web_Master_Show", htParam)
        Return (ds)
    End Function
    Public Function GetAllMaster(ByVal intPageIndex As Integer, ByVal intPageSize As Integer, ByVal strType As String, ByVal intGUID As Integer) As DataSet
        ' This empty DataSet is returned only if it is not replaced. Every case replaces it, and
        ' Case Else sets it to Nothing, so callers never receive it empty.
        Dim ds As New DataSet
        Dim htParam As Dictionary(Of String, Object)
        ' Matching is against exact literal strings. "Parking" and "Parking_Type" are separate
        ' cases that call different procedures.
        Select Case strType
            Case "Area_Requirement"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@PageIndex", intPageIndex)
                htParam.Add("@PageSize", intPageSize)
                htParam.Add("@GUID", intGUID)
                ds = objsqlhelper.GetMultipleResultSets("SP_Web_GetAreaRequirement", htParam)

            Case "Funding_Source"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@PageIndex", intPageIndex)
                htParam.Add("@PageSize", intPageSize)
                htParam.Add("@GUID", intGUID)
                ds = objsqlhelper.GetMultipleResultSets("SP_Web_GetSOFunding", htParam)
            Case "Enquiry_Source"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@PageIndex", intPageIndex)
                htParam.Add("@PageSize", intPageSize)
                htParam.Add("@GUID", intGUID)
                ds = objsqlhelper.GetMultipleResultSets("SP_Web_GetSOEnquiry", htParam)
            Case "Enquiry_Stage"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@PageIndex", intPageIndex)
                htParam.Add("@PageSize", intPageSize)
                htParam.Add("@GUID", intGUID)
                ds = objsqlhelper.GetMultipleResultSets("SP_Web_GetEnquiryStage", htParam)
            Case "Community"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@PageIndex", intPageIndex)
                htParam.Add("@PageSize", intPageSize)
                htParam.Add("@GUID", intGUID)
                ds = objsqlhelper.GetMultipleResultSets("SP_Web_GetCommunity", htParam)
            Case "Parking_Type"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@PageIndex", intPageIndex)
                htParam.Add("@PageSize", intPageSize)
                htParam.Add("@GUID", intGUID)
                ds = objsqlhelper.GetMultipleResultSets("SP_Web_GetParkingTypeData", htParam)
            Case "Prospect_Location"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@PageIndex", intPageIndex)
                htParam.Add("@PageSize", intPageSize)
                htParam.Add("@GUID", intGUID)
                ds = objsqlhelper.GetMultipleResultSets("SP_Web_GetProspectLocation", htParam)
            Case "Prospect_Grade"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@PageIndex", intPageIndex)
                htParam.Add("@PageSize", intPageSize)
                htParam.Add("@GUID", intGUID)
                ds = objsqlhelper.GetMultipleResultSets("SP_Web_GetProspectGrade", htParam)
            Case "Parking"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@PageIndex", intPageIndex)
                htParam.Add("@PageSize", intPageSize)
                htParam.Add("@GUID", intGUID)
                ds = objsqlhelper.GetMultipleResultSets("SP_Web_GetParking", htParam)
            Case "Followup_Mode"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@PageIndex", intPageIndex)
                htParam.Add("@PageSize", intPageSize)
                htParam.Add("@GUID", intGUID)
                ds = objsqlhelper.GetMultipleResultSets("SP_Web_GetFollowupMode", htParam)
            Case "Employee_Group"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@PageIndex", intPageIndex)
                htParam.Add("@PageSize", intPageSize)
                htParam.Add("@GUID", intGUID)
                ds = objsqlhelper.GetMultipleResultSets("SP_Web_GetEmployeeGroup", htParam)
            ' An unrecognised type string returns Nothing rather than an empty DataSet, so the
            ' caller must test for Nothing before reading Tables.
            Case Else
                ds = Nothing
        End Select

        Return ds
        
    End Function
    Public Function CheckDeleteRecord(ByVal id As String, ByVal Type As String, ByVal intGUID As Integer) As DataTable
        Dim dt As New DataTable()
        Dim htParam As Dictionary(Of String, Object)
        Select Case Type
            Case "Area_Requirement"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@AreaRequirement_Id", id)
                htParam.Add("@GUID", intGUID)
                ' Only Tables(0) is kept, and indexing it throws if the procedure returns no
                ' result set.
                dt = objsqlhelper.GetMultipleResultSets("SP_Web_AreaRequirementIsUsed", htParam).Tables(0)
            Case "Funding_Source"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@SOFunding_Id", id)
                htParam.Add("@GUID", intGUID)
                dt = objsqlhelper.GetMultipleResultSets("SP_Web_SOFundingIsUsed", htParam).Tables(0)

            Case "Enquiry_Source"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@SOEnquiry_Id", id)
                htParam.Add("@GUID", intGUID)
                dt = objsqlhelper.GetMultipleResultSets("SP_Web_SOEnquiryIsUsed", htParam).Tables(0)

            Case "Enquiry_Stage"
                htParam = New Dictionary(Of String, Object)
                ' The Enquiry_Stage, Prospect_Grade, Followup_Mode and Employee_Group branches
                ' send the id alone, with no @GUID, while the other branches send both.
                htParam.Add("@EnquiryStage_Id", id)
                dt = objsqlhelper.GetMultipleResultSets("SP_Web_EnquiryStageIsUsed", htParam).Tables(0)

            Case "Community"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@Community_Id", id)
                htParam.Add("@GUID", intGUID)
                dt = objsqlhelper.GetMultipleResultSets("SP_Web_CommunityIsUsed", htParam).Tables(0)

            Case "Parking_Type"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@Parking_Type", id)
                htParam.Add("@GUID", intGUID)
                dt = objsqlhelper.GetMultipleResultSets("SP_Web_ParkingTypeIsUsed", htParam).Tables(0)

            Case "Prospect_Location"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@ProspectLocation_Id", id)
                htParam.Add("@GUID", intGUID)
                dt = objsqlhelper.GetMultipleResultSets("SP_Web_ProspectLocationIsUsed", htParam).Tables(0)

            Case "Prospect_Grade"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@ProspectGrade_Id", id)
                dt = objsqlhelper.GetMultipleResultSets("SP_Web_ProspectGradeIsUsed", htParam).Tables(0)

            Case "Parking"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@Parking_Id", id)
                htParam.Add("@GUID", intGUID)
                dt = objsqlhelper.GetMultipleResultSets("SP_Web_ParkingIsUsed", htParam).Tables(0)

            Case "Followup_Mode"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@FollowupMode_Id", id)
                dt = objsqlhelper.GetMultipleResultSets("SP_Web_FollowupModeIsUsed", htParam).Tables(0)

            Case "Employee_Group"
                htParam = New Dictionary(Of String, Object)
                htParam.Add("@Group_Id", id)
                ' The procedure name here starts with "Sp_Web_" rather than "SP_Web_", as written
                ' in the call.
                dt = objsqlhelper.GetMultipleResultSets("Sp_Web_EmployeeGroupIsUsed", htParam).Tables(0)

            ' An unknown type returns Nothing, not the empty DataTable created on entry, so
            ' callers must check for Nothing.
            Case Else
                dt = Nothing
        End Select
        Return dt
    End Function
    'Start check duplicate Area_Requirement in db
    Public Function Get_Area_Requirement_Count(ByVal Area_Requirement As String, ByVal AreaRequirement_Id As Integer, ByVal intGUID As Integer) As Integer
        ' Each Get_..._Count method follows one pattern: send the name being checked, the record's
        ' id and @GUID, then read back one number.
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Area_Requirement", Area_Requirement)
        htParam.Add("@AreaRequirement_Id", AreaRequirement_Id)
        htParam.Add("@GUID", intGUID)
        ' Reads the first column of the first row of the first table, and the Object is converted
        ' implicitly to Integer. If the procedure returns a single row with the value 1, the
        ' method returns 1. No rows, or a DBNull cell, makes the read or the conversion throw
        ' instead of returning 0.
        Dim iCount As Integer = objsqlhelper.GetMultipleResultSets("SP_Web_Area_Requirement_Count", htParam).Tables(0).Rows(0)(0)
        Return iCount
    End Function
    'Start check duplicate Community in db
    Public Function Get_Community_Count(ByVal Community As String, ByVal Community_Id As Integer, ByVal intGUID As Integer) As Integer
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Community", Community)
        htParam.Add("@Community_Id", Community_Id)
        htParam.Add("@GUID", intGUID)
        ' Same scalar read as the area requirement check, with the community name and id as
        ' parameters.
        Dim iCount As Integer = objsqlhelper.GetMultipleResultSets("SP_Web_Community_Count", htParam).Tables(0).Rows(0)(0)
        Return iCount
    End Function
    'Start check duplicate Enquiry_Source in db
    Public Function Get_Enquiry_Source_Count(ByVal SourceEnquiry As String, ByVal SOEnquiry_Id As Integer, ByVal intGUID As Integer) As Integer
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@SourceEnquiry", SourceEnquiry)
        htParam.Add("@SOEnquiry_Id", SOEnquiry_Id)
        htParam.Add("@GUID", intGUID)
        ' The enquiry source name is sent as @SourceEnquiry, and its id as @SOEnquiry_Id, the same
        ' name CheckDeleteRecord uses for this list.
        Dim iCount As Integer = objsqlhelper.GetMultipleResultSets("SP_Web_Enquiry_Source_Count", htParam).Tables(0).Rows(0)(0)
        Return iCount
    End Function
    'Start check duplicate Enquiry_Stage in db
    Public Function Get_Enquiry_Stage_Count(ByVal EnquiryStage As String, ByVal EnquiryStage_Id As Integer, ByVal intGUID As Integer) As Integer
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@EnquiryStage", EnquiryStage)
        htParam.Add("@EnquiryStage_Id", EnquiryStage_Id)
        htParam.Add("@GUID", intGUID)
        ' The enquiry stage check sends @GUID, although the Enquiry_Stage branch of
        ' CheckDeleteRecord does not.
        Dim iCount As Integer = objsqlhelper.GetMultipleResultSets("SP_Web_Enquiry_Stage_Count", htParam).Tables(0).Rows(0)(0)
        Return iCount
    End Function
    'Start check duplicate Funding_Source in db
    Public Function Get_Funding_Count(ByVal FundingName As String, ByVal Funding_Id As Integer, ByVal intGUID As Integer) As Integer
        Dim htParam As New Dictionary(Of String, Object)
        ' The funding name goes to @SourceFunding, so the argument name FundingName does not match
        ' the parameter the procedure receives.
        htParam.Add("@SourceFunding", FundingName)
        htParam.Add("@SOFunding_Id", Funding_Id)
        htParam.Add("@GUID", intGUID)
        Dim iCount As Integer = objsqlhelper.GetMultipleResultSets("SP_Web_Funding_Count", htParam).Tables(0).Rows(0)(0)
        Return iCount
    End Function
    'Start check duplicate Parking in db
    Public Function Get_Parking_Count(ByVal ParkingName As String, ByVal Parking_Id As Integer, ByVal Parking_Type As Integer, ByVal intGUID As Integer) As Integer
        ' This is the only count method with a fourth argument; the parking type is sent alongside
        ' the name, the id and @GUID.
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@Parking", ParkingName)
        htParam.Add("@Parking_Id", Parking_Id)
        htParam.Add("@Parking_Type", Parking_Type)
        htParam.Add("@GUID", intGUID)
        Dim iCount As Integer = objsqlhelper.GetMultipleResultSets("SP_Web_Parking_Count", htParam).Tables(0).Rows(0)(0)
        Return iCount
    End Function

    'Start check duplicate ParkingType in db
    Public Function Get_ParkingType_Count(ByVal ParkingTypeName As String, ByVal ParkingTypeId As Integer, ByVal intGUID As Integer) As Integer
        Dim htParam As New Dictionary(Of String, Object)
        ' For parking types, the name travels as @Description and the id as @Parking_Type, which
        ' is also the key CheckDeleteRecord uses for this list.
        htParam.Add("@Description", ParkingTypeName)
        htParam.Add("@Parking_Type", ParkingTypeId)
        htParam.Add("@GUID", intGUID)
        Dim iCount As Integer = objsqlhelper.GetMultipleResultSets("SP_Web_ParkingType_Count", htParam).Tables(0).Rows(0)(0)
        Return iCount
    End Function
    'Start check duplicate ProspectGrade in db
    Public Function Get_ProspectGrade_Count(ByVal CustomerGrade As String, ByVal CustomerGrade_Id As Integer, ByVal intGUID As Integer) As Integer
        Dim htParam As New Dictionary(Of String, Object)
        ' The prospect grade values are bound as @CustomerGrade and @CustomerGrade_Id, not under a
        ' ProspectGrade name.
        htParam.Add("@CustomerGrade", CustomerGrade)
        htParam.Add("@CustomerGrade_Id", CustomerGrade_Id)
        htParam.Add("@GUID", intGUID)
        Dim iCount As Integer = objsqlhelper.GetMultipleResultSets("SP_Web_ProspectGrade_Count", htParam).Tables(0).Rows(0)(0)
        Return iCount
    End Function
    'Start check duplicate ProspectLocation in db
    Public Function Get_ProspectLocation_Count(ByVal ProspectLocation As String, ByVal ProspectLocationID As Integer, ByVal intGUID As Integer) As Integer
        Dim htParam As New Dictionary(Of String, Object)
        ' The location name is sent as @Prospect_Location and its id as @ProspectLocation_Id.
        htParam.Add("@Prospect_Location", ProspectLocation)
        htParam.Add("@ProspectLocation_Id", ProspectLocationID)
        htParam.Add("@GUID", intGUID)
        Dim iCount As Integer = objsqlhelper.GetMultipleResultSets("SP_Web_ProspectLocation_Count", htParam).Tables(0).Rows(0)(0)
        Return iCount
    End Function
    'Start check duplicate FollowupMode in db
    Public Function Get_FollowupMode_Count(ByVal FollowupMode As String, ByVal FollowupModeId As Integer, ByVal intGUID As Integer) As Integer
        Dim htParam As New Dictionary(Of String, Object)
        htParam.Add("@FollowupMode", FollowupMode)
        ' This key is @FollowupModeId without an underscore, while CheckDeleteRecord uses
        ' @FollowupMode_Id. Each key must match its own procedure's parameter name exactly.
        htParam.Add("@FollowupModeId", FollowupModeId)
        htParam.Add("@GUID", intGUID)
        Dim iCount As Integer = objsqlhelper.GetMultipleResultSets("SP_Web_FollowupMode_Count", htParam).Tables(0).Rows(0)(0)
        Return iCount
    End Function

    'Start check duplicate Employee Group in db
    Public Function Get_Employee_Group_Count(ByVal Description As String, ByVal Group_Id As Integer, ByVal intGUID As Integer) As Integer
        Dim htParam As New Dictionary(Of String, Object)
        ' The group name goes out as @Description, the same key the parking type check uses, but
        ' to a different procedure.
        htParam.Add("@Description", Description)
        htParam.Add("@Group_Id", Group_Id)
        htParam.Add("@GUID", intGUID)
        ' The result is read with the same Rows(0)(0) scalar read as the other count methods, so
        ' an empty or null result throws here too.
        Dim iCount As Integer = objsqlhelper.GetMultipleResultSets("SP_Web_Employee_Group_Count", htParam).Tables(0).Rows(0)(0)
        Return iCount
    End Function

End Class
