''' <summary>
''' Wraps stored procedures for target configurations, per-employee target assignments and related
''' lookups such as an employee tree, target-versus-achievement figures and unit categories. Every
''' method builds a new SqlHelper and a Dictionary that maps SQL parameter names to values. It then
''' either runs a procedure with ExecuteStoredProcedure or reads rows with GetMultipleResultSets.
''' The two save methods also pass a list of output parameter names and return the id the procedure
''' writes back into that same dictionary, while the deletes return the helper's result unchanged.
''' The readers return the whole DataSet for the paged list and only the first table otherwise.
''' </summary>
Public Class TargetCodeDL
    Private objSqlHelper As SqlHelper

#Region "Insert Update Delete Functions"
    ''' <summary>
    ''' TargetConfigId is sent as an input and is also named as an output, so the id the procedure
    ''' returns overwrites that dictionary entry and becomes the method's result.
    ''' </summary>
    Public Function SaveTargetCode(ByVal TargetConfigId As Integer, ByVal Description As String, ByVal Startdate As String, ByVal Enddate As String, ByVal Remark As String, ByVal GUID As Integer) As Integer
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Target_Config_InsertUpdate"
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@Target_Config_Id", TargetConfigId)
        dictParams.Add("@Description", Description)
        ' "" (and Nothing, which VB compares equal to "") becomes DBNull and is stored as NULL.
        ' Any other text goes through Date.Parse with the current culture and throws
        ' FormatException if it cannot be read.
        If Startdate = "" Then
            dictParams.Add("@From_Date", DBNull.Value)
        Else
            dictParams.Add("@From_Date", Date.Parse(Startdate))
        End If
        ' The end date is checked on its own, so an empty end date with a filled start date is
        ' accepted here.
        If (Enddate = "") Then
            dictParams.Add("@To_Date", DBNull.Value)
        Else
            dictParams.Add("@To_Date", Date.Parse(Enddate))
        End If
        dictParams.Add("@Remark", Remark)
        dictParams.Add("@GUID", GUID)
        Dim lstOutputParams As New List(Of String)
        ' This name must match the key added above exactly, because the result is read from that
        ' key after the call.
        lstOutputParams.Add("@Target_Config_Id")

        objSqlHelper.ExecuteStoredProcedure(strStoredProcedure, dictParams, lstOutputParams)

        ' If the procedure sets the output to 57, dictParams now holds 57 and CInt returns 57; a
        ' DBNull left in the entry would make CInt throw InvalidCastException.
        Return CInt(dictParams("@Target_Config_Id"))
    End Function

    ''' <summary>
    ''' Returns the whole DataSet, so the caller picks the tables. PageIndex and PageSize go to the
    ''' procedure unchanged, with no range check here.
    ''' </summary>
    Public Function GetTargetCodeList(ByVal GUID As Integer, PageIndex As Integer, ByVal PageSize As Integer, ByVal ActiveOnly As Integer) As DataSet
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_GetTargetCodeList"
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@GUID", GUID)
        dictParams.Add("@PageIndex", PageIndex)
        dictParams.Add("@PageSize", PageSize)
        ' The ActiveOnly argument is sent under the name @CurrentOnly.
        dictParams.Add("@CurrentOnly", ActiveOnly)
        Return objSqlHelper.GetMultipleResultSets(strStoredProcedure, dictParams)
    End Function

    Public Function GetTargetDetails(ByVal TargetConfigId As Integer, ByVal GUID As Integer) As DataTable
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_GetTargetDetails"
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@Target_Config_Id", TargetConfigId)
        dictParams.Add("@GUID", GUID)
        ' Tables(0) throws IndexOutOfRangeException if the procedure yields no result set at all.
        Return objSqlHelper.GetMultipleResultSets(strStoredProcedure, dictParams).Tables(0)
    End Function

    Public Function DeleteTargetDetails(ByVal TargetConfigId As Integer) As Integer
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Target_Config_Delete"
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@Target_Config_Id", TargetConfigId)
        ' No output list is passed, so the return value is whatever ExecuteStoredProcedure gives
        ' back, not an id.
        Return objSqlHelper.ExecuteStoredProcedure(strStoredProcedure, dictParams)
    End Function

    Public Function GetEmployeeTree(ByVal TargetId As Integer, ParentId As Integer, ByVal chkTarget As Integer) As DataTable
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_GetEmployeeTree"
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@Target_Id", TargetId)
        dictParams.Add("@Parent_Id", ParentId)
        dictParams.Add("@chkTarget", chkTarget)
        Return objSqlHelper.GetMultipleResultSets(strStoredProcedure, dictParams).Tables(0)
    End Function

    Public Function GetTargetVsAchivement(ByVal TargetId As Integer, ParentId As Integer, ByVal chkTarget As Integer, ByVal ProjectIds As String) As DataTable
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_GetTargetVsAchivement"
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@Target_Id", TargetId)
        dictParams.Add("@Parent_Id", ParentId)
        ' chkTarget is sent as @Consider_DownLineTree, and ProjectIds goes as one string with no
        ' splitting or checking here.
        dictParams.Add("@Consider_DownLineTree", chkTarget)
        dictParams.Add("@ProjectId", ProjectIds)
        Return objSqlHelper.GetMultipleResultSets(strStoredProcedure, dictParams).Tables(0)
    End Function


    Public Function GetTargetAssignmentInfo(ByVal EmployeeId As Integer, ByVal TargetId As Integer, ByVal TargetFor As Integer) As DataTable
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_GetTargetAssignmentInfo"
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@EmployeeId", EmployeeId)
        dictParams.Add("@Target_Id", TargetId)
        dictParams.Add("@TargetFor", TargetFor)
        Return objSqlHelper.GetMultipleResultSets(strStoredProcedure, dictParams).Tables(0)
    End Function

    Public Function GetTargetDetailsById(ByVal TargetAssignmentId As Integer) As DataTable
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_GetTargetDetailsById"
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@TargetAssignmentId", TargetAssignmentId)
        Return objSqlHelper.GetMultipleResultSets(strStoredProcedure, dictParams).Tables(0)
    End Function

    Public Function GetUnitCategory(ByVal intBuildingNo As Integer, ByVal UnitCat As Integer) As DataTable
        Dim sSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_GetUnitCategory"
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@buildingNo", intBuildingNo)
        dictParams.Add("@unitCategory", UnitCat)
        Return sSqlHelper.GetMultipleResultSets(strStoredProcedure, dictParams).Tables(0)
    End Function

    Public Function SaveTarget(ByVal TargetAssignment_Id As Integer, ByVal Target_Id As Integer, ByVal Employee_Id As Integer, ByVal ProjectId As Integer, ByVal BuildingId As Integer, ByVal UnitCatId As Integer, ByVal UnitTypeId As Integer, ByVal Target As Integer, ByVal CalcType As Integer, CovnFactor As Double, IncAmt As Double, ByVal TargetFor As Integer) As Integer
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Target_Assignment_InsertUpdate"
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@TargetAssignment_Id", TargetAssignment_Id)
        dictParams.Add("@Target_Id", Target_Id)
        dictParams.Add("@Employee_Id", Employee_Id)
        dictParams.Add("@ProjectId", ProjectId)
        dictParams.Add("@BuildingId", BuildingId)
        dictParams.Add("@UnitCatId", UnitCatId)
        dictParams.Add("@UnitTypeId", UnitTypeId)
        dictParams.Add("@Target", Target)
        dictParams.Add("@CalcType", CalcType)
        dictParams.Add("@ConvFactor", CovnFactor)
        dictParams.Add("@IncForPoint", IncAmt)
        dictParams.Add("@TargetFor", TargetFor)

        Dim lstOutputParams As New List(Of String)
        ' The assignment id is read back from dictParams after the call, so the helper must write
        ' output values into this same dictionary.
        lstOutputParams.Add("@TargetAssignment_Id")
        objSqlHelper.ExecuteStoredProcedure(strStoredProcedure, dictParams, lstOutputParams)
        Return CInt(dictParams("@TargetAssignment_Id"))
    End Function

    ''' <summary>
    ''' Returns the helper's result directly rather than an id, like DeleteTargetDetails.
    ''' </summary>
    Public Function DeleteTarget(ByVal TargetAssignment_Id As Integer) As Integer
        Dim objSqlHelper As New SqlHelper
        Dim strStoredProcedure As String = "SP_Target_Assignment_Delete"
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@TargetAssignment_Id", TargetAssignment_Id)
        Return objSqlHelper.ExecuteStoredProcedure(strStoredProcedure, dictParams)
    End Function
#End Region

End Class
