' Loads and saves building records and assembles Building entities with their wings and sale
' units. Reads go through a project-wide building list procedure and are filtered in code.
' GetBuildingEntity fills one entity and fetches its wings and units through the WingDL and
' SaleUnitDefinationDL instances made in the constructor, and GetBuildingList repeats that for
' every building of the project. Saves, deletes, usage checks and duplicate checks are single
' procedure calls on the shared SqlHelper.
Imports System.Data
Imports System.Data.SqlClient
Public Class BuildingDL
    Private objSqlHelper As SqlHelper
    Private objWingDL As WingDL
    Private objUnitDL As SaleUnitDefinationDL
    Public Sub New()
        objSqlHelper = New SqlHelper
        objWingDL = New WingDL
        objUnitDL = New SaleUnitDefinationDL
    End Sub
    ''' <summary>
    ''' To Get Building for edit screen.
    ''' </summary>
    ''' <param name="intBuildingID">Building ID.</param>
    Public Function GetBuildingEntity(ByVal intProjectNumber As Integer, ByVal intBuildingID As Integer, ByVal intGUID As Integer) As EntityFramework.Building
        Dim dtResult As New DataTable
        Dim objBuilding As New EntityFramework.Building
        Dim param As New Dictionary(Of String, Object)
        param.Add("@Projno", intProjectNumber)
        Dim strSPName As String = "SP_Web_GetBuildingListProjectwise"
        dtResult = objSqlHelper.GetMultipleResultSets(strSPName, param).Tables(0)
        ' The procedure returns every building of the project, so the requested one is found by a
        ' linear scan on Bldg_Id; if none matches, the loop ends and Nothing is returned.
        For Each dtrow As DataRow In dtResult.Rows
            If CInt(dtrow("Bldg_Id")) = intBuildingID Then
                objBuilding.BldgId = dtrow("Bldg_Id")
                objBuilding.Bldg = dtrow("Bldg")
                objBuilding.Projno = dtrow("ProjNo")
                ' DBNull in these optional numeric columns becomes 0; IIf evaluates both branches,
                ' which only reads the column again here.
                objBuilding.LandArea = IIf(IsDBNull(dtrow("Land_Area")), 0, dtrow("Land_Area"))
                objBuilding.BuiltUpArea = IIf(IsDBNull(dtrow("Builtup_Area")), 0, dtrow("Builtup_Area"))
                objBuilding.GovtRate = IIf(IsDBNull(dtrow("Govt_Rate")), 0, dtrow("Govt_Rate"))
                objBuilding.BuildingType = IIf(IsDBNull(dtrow("Building_Type")), 0, dtrow("Building_Type"))
                ' Wings and units are loaded only for the matching row, with one call to each
                ' loader.
                objBuilding.Wings = objWingDL.GetWingList(objBuilding.BldgId)
                objBuilding.Units = objUnitDL.GetBuildingUnitList(objBuilding.BldgId)
                Return objBuilding
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' To Get List of Buildings.
    ''' </summary>
    ''' <returns> List Of Buildings.</returns>
    Public Function GetBuildingList(ByVal intProjectNumber As Integer, ByVal intGUID As Integer) As List(Of EntityFramework.Building)
        Dim lstBuilding As New List(Of EntityFramework.Building)
        ' This local shadows the shared field, since names are case-insensitive, so the list query
        ' runs on a separate helper.
        Dim objSqlHelper As New SqlHelper
        Dim param As New Dictionary(Of String, Object)
        param.Add("@Projno", intProjectNumber)
        Dim strSPName As String = "SP_Web_GetBuildingListProjectwise"

        Dim dsResult As DataSet = objSqlHelper.GetMultipleResultSets(strSPName, param)

        Dim objBldg As EntityFramework.Building
        For Each dtrow As DataRow In dsResult.Tables(0).Rows
            ' Each row calls GetBuildingEntity, which re-runs the project query and scans it, and
            ' then the wings and units are fetched again and replace the ones it set. For a
            ' project with 3 buildings, that makes 4 project queries and 6 calls to each of the
            ' wing and unit loaders.
            objBldg = GetBuildingEntity(intProjectNumber, dtrow.Item("Bldg_Id"), intGUID)
            objBldg.Wings = objWingDL.GetWingList(objBldg.BldgId)
            objBldg.Units = objUnitDL.GetBuildingUnitList(objBldg.BldgId)
            lstBuilding.Add(objBldg)
        Next
        Return lstBuilding
    End Function
    ''' <summary>
    ''' To Insert/Update Building.
    ''' </summary>
    ''' <param name="Building"> Building Entity.</param>
    Public Function InsertUpdateBuilding(ByVal Building As EntityFramework.Building) As Integer
        Dim lstPrimaryKeys As List(Of String)
        Dim ParamList As New Dictionary(Of String, Object)
        ' @Id carries the existing building id, while @BuildingId starts at 0 and is the only key
        ' given to the helper; the method returns whatever sits under @BuildingId afterwards,
        ' which stays 0 if nothing is written back.
        ParamList.Add("@Id", Building.BldgId)
        ParamList.Add("@Name", Building.Bldg)
        ParamList.Add("@Projno", Building.Projno)
        ParamList.Add("@Land_Area", Building.LandArea)
        ParamList.Add("@BuiltUp_Area", Building.BuiltUpArea)
        ParamList.Add("@Govt_Rate", Building.GovtRate)
        ParamList.Add("@Building_Type", Building.BuildingType)
        ParamList.Add("@BuildingId", 0)
        lstPrimaryKeys = New List(Of String)
        lstPrimaryKeys.Add("@BuildingId")
        objSqlHelper.ExecuteStoredProcedure("Sp_Building_InsertUpdateWeb", ParamList, lstPrimaryKeys)
        Return ParamList.Item("@BuildingId")
    End Function
    ''' <summary>
    ''' Logical Delete.
    ''' </summary>
    ''' <param name="intBldgID"> Building ID.</param>
    Public Function DeleteBuilding(ByVal intBldgID As Integer) As Integer
        Dim lstParam As New Dictionary(Of String, Object)
        ' Only the id is sent, as @build_no, and the helper's status integer is returned as is.
        lstParam.Add("@build_no", intBldgID)
        Dim strSPName As String = "Sp_Building_Delete"
        Return objSqlHelper.ExecuteStoredProcedure(strSPName, lstParam)
    End Function
    ''' <summary>
    ''' Returns only the first result table; callers inspect it before calling DeleteBuilding.
    ''' </summary>
    Public Function IsBuildingUsed(ByVal intBuildingId As Integer) As DataTable
        Dim param As New Dictionary(Of String, Object)
        param.Add("@BuildNo", intBuildingId)
        Dim strSPName As String = "Sp_IsBuildingUsed"
        Return objSqlHelper.GetMultipleResultSets(strSPName, param).Tables(0)
    End Function
    ''' <summary>
    ''' To Check whether duplicate building name present or not.
    ''' </summary>
    ''' <param name="strBuildingName"> Building Name.</param>
    ''' <param name="intProjNo"> Project No.</param>
    Public Function IsBuildingPresent(ByVal strBuildingName As String, ByVal intProjNo As Integer, ByVal intBuildingNo As Integer) As DataTable
        ' The name, the project and the current building number all go to the procedure, and its
        ' first result table is returned for the caller to inspect.
        Dim param As New Dictionary(Of String, Object)
        param.Add("@BuildName", strBuildingName)
        param.Add("@ProjectNo", intProjNo)
        param.Add("@Buildno", intBuildingNo)
        Dim strSPName As String = "Sp_IsBuildingPresent"
        Dim dtResult As DataTable
        dtResult = objSqlHelper.GetMultipleResultSets(strSPName, param).Tables(0)
        Return dtResult
    End Function
    ''' <summary>
    ''' To Load Building Type in the Dropdown List
    ''' </summary>
    ''' <returns>building types</returns>
    Public Function LoadBuildingType() As DataTable
        Dim strSPName As String = "SP_GetBuildingType"
        Dim dataset As DataSet
        dataset = objSqlHelper.GetMultipleResultSets(strSPName)
        Return dataset.Tables(0)
    End Function

    ''' <summary>
    ''' To Get Building Types
    ''' </summary>
    ''' <returns>building types</returns>
    Public Function GetBuildingType() As DataTable

        ' LoadBuildingType and GetBuildingType call the same parameterless procedure and return
        ' its first table, so their results match.
        Dim strSPName As String = "SP_GetBuildingType"
        Dim dataset As DataSet
        dataset = objSqlHelper.GetMultipleResultSets(strSPName)
        Return dataset.Tables(0)

    End Function
    ''' <summary>
    ''' To Get Building From Project Number
    ''' </summary>
    ''' <param name="intProjectId">Project Id.</param>
    Public Function GetBuilding(ByVal intBuildingId As Integer, ByVal intProjectId As Integer) As DataSet
        ' Both the building id and the project id go to SP_Web_GetBuildingList, and the full
        ' DataSet is returned instead of entities.
        Dim lstParam As New Dictionary(Of String, Object)
        lstParam.Add("@BldgID", intBuildingId)
        lstParam.Add("@ProjectNumber", intProjectId)
        Dim strSP As String = "SP_Web_GetBuildingList"
        Return objSqlHelper.GetMultipleResultSets(strSP, lstParam)
    End Function
End Class
