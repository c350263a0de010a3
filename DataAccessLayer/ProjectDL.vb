Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Wraps the project, building, floor, tower, unit type, unit and SMS template lookups as stored
''' procedure calls. Some methods use the field helper and others build their own. All but
''' getProjectForTreeview and GetProjectListNew return only the first result set.
''' </summary>
Public Class ProjectDL
    Private objSqlHelper As DataAccessLayer.SqlHelper
    Sub New()
        ' Initialize variables
        objSqlHelper = New DataAccessLayer.SqlHelper
    End Sub

#Region "Get project list for Treeview"
    ''' <summary>
    ''' Returns the whole DataSet, so every result set of the tree view procedure reaches the
    ''' caller.
    ''' </summary>
    Public Function getProjectForTreeview(ByVal intProjectNo As Integer) As DataSet
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@projno", intProjectNo)
        Return objSqlHelper.GetMultipleResultSets("SP_TreeviewProjects", dicParams)
    End Function
#End Region

#Region "Code for web portal"

#Region "Get Data for Project Dropdown "
    ''' <summary>
    ''' GUID is sent next to the id, so the same id can give different lists for different GUID
    ''' values.
    ''' </summary>
    Public Function GetProjectList(ByVal roleID As String, ByVal intGUID As Integer) As DataTable
        Dim dicParams As New Dictionary(Of String, Object)
        ' The roleID value is sent as @UserId.
        dicParams.Add("@UserId", roleID)
        dicParams.Add("@GUID", intGUID)
        ' Only the first result set is returned.
        Return objSqlHelper.GetMultipleResultSets("Sp_Web_GetProjectList", dicParams).Tables(0)
    End Function
#End Region

#Region "Get Project List :"
    ''' <summary>
    ''' ProjectListEntity reads its rows through this method.
    ''' </summary>
    Public Function GetProjectListNew() As DataSet
        ' This name differs from the one in GetProjectList only by letter case, so whether both
        ' reach the same procedure depends on the database collation. It sends no parameters.
        Return objSqlHelper.GetMultipleResultSets("SP_Web_GetProjectList", Nothing)
    End Function
#End Region

#Region "Project List As Entities :"
    ''' <summary>
    ''' The unfiltered project list as entities, one per row of its first result set.
    ''' </summary>
    Public ReadOnly Property ProjectListEntity() As List(Of EntityFramework.Project)
        Get
            ' Each read of the property makes a fresh database call, because no result is cached.
            ' An empty first table gives an empty list.
            Return ProjectEntities(GetProjectListNew().Tables(0))
        End Get
    End Property

    ''' <summary>
    ''' The projects of a project list, one per row (Projno, ProjNm).
    ''' </summary>
    Public Function ProjectEntities(ByVal dtProject As DataTable) As List(Of EntityFramework.Project)
        ' Each row must have Projno and ProjNm columns, or the row indexer throws. Rows are kept
        ' in the table's order.
        Dim lstProject As New List(Of EntityFramework.Project)
        For Each dr As DataRow In dtProject.Rows
            Dim objProject As New EntityFramework.Project
            objProject.ProjectNumber = dr("Projno")
            objProject.ProjectName = dr("ProjNm")
            lstProject.Add(objProject)
        Next
        Return lstProject
    End Function
#End Region

#Region "Get SMS Template :"
    Public Function GetSMSTemplate() As DataTable
        ' This builds its own helper instead of using the field, as do the floor, tower, role-wise
        ' and unit-type lookups below. Each returns only the first result set.
        Dim objSqlHelper As DataAccessLayer.SqlHelper = New DataAccessLayer.SqlHelper
        ' The procedure is called with no parameters.
        Dim multipleResultSetsSPName As String = "Sp_Web_GetSMSTemplate"
        Return objSqlHelper.GetMultipleResultSets(multipleResultSetsSPName, Nothing).Tables(0)

    End Function


#End Region

#Region "Floor List By Project"
    Public Function GetFloorListByProject(ByVal ProjNo As Integer) As DataTable
        Dim objSqlHelper As DataAccessLayer.SqlHelper = New DataAccessLayer.SqlHelper
        Dim multipleResultSetsSPName As String = "SP_Web_Get_FloorList"
        Dim dicParams As New Dictionary(Of String, Object)

        dicParams.Add("@Projno", ProjNo)
        Return objSqlHelper.GetMultipleResultSets(multipleResultSetsSPName, dicParams).Tables(0)
    End Function
#End Region

#Region "Tower List By Project"
    ''' <summary>
    ''' Takes only the project number and sends no GUID.
    ''' </summary>
    Public Function GetTowerList(ByVal ProjNo As Integer) As DataTable
        Dim objSqlHelper As DataAccessLayer.SqlHelper = New DataAccessLayer.SqlHelper
        Dim multipleResultSetsSPName As String = "SP_Web_GetTowerList"
        Dim dicParams As New Dictionary(Of String, Object)

        dicParams.Add("@ProjNo", ProjNo)
        Return objSqlHelper.GetMultipleResultSets(multipleResultSetsSPName, dicParams).Tables(0)
    End Function
#End Region

#Region "Get List For role based access "
    Public Function GetProjectListRolewise(ByVal strUserName As String, ByVal GUID As Integer) As DataTable

        Dim objSqlHelper As DataAccessLayer.SqlHelper = New DataAccessLayer.SqlHelper
        Dim multipleResultSetsSPName As String = "SP_Web_GetProjectListforSales"
        Dim dicParams As New Dictionary(Of String, Object)

        dicParams.Add("@UserId", strUserName)
        dicParams.Add("@GUID", GUID)
        Return objSqlHelper.GetMultipleResultSets(multipleResultSetsSPName, dicParams).Tables(0)

    End Function
#End Region

#Region "Get Unit Type List "
    Public Function GetTypeListByProject(ByVal ProjNo As Integer) As DataTable
        Dim objSqlHelper As DataAccessLayer.SqlHelper = New DataAccessLayer.SqlHelper
        Dim multipleResultSetsSPName As String = "SP_Web_Get_UnitTypeList"
        Dim dicParams As New Dictionary(Of String, Object)

        dicParams.Add("@Projno", ProjNo)
        Return objSqlHelper.GetMultipleResultSets(multipleResultSetsSPName, dicParams).Tables(0)
    End Function
#End Region

#Region "Get Units Information"
    Public Function GetUnitInformation(ByVal ProjNo As Integer, ByVal Bldg_Id As Integer) As DataTable
        Dim dicParams As New Dictionary(Of String, Object)

        dicParams.Add("@ProjNo", ProjNo)
        dicParams.Add("@Bldg_Id", Bldg_Id)
        Return objSqlHelper.GetMultipleResultSets("SP_Web_GetUnitInformation", dicParams).Tables(0)

    End Function

    Public Function GetUnitInformationAvailability(ByVal ProjNo As Integer, ByVal Bldg_Id As Integer) As DataTable
        Dim dicParams As New Dictionary(Of String, Object)

        dicParams.Add("@ProjNo", ProjNo)
        dicParams.Add("@BuildingID", Bldg_Id)
        Return objSqlHelper.GetMultipleResultSets("SP_Web_GetUnitInfoForAvailability", dicParams).Tables(0)
    End Function

    Public Function GetBuildingByProject(ByVal projno As Integer, ByVal guid As Integer) As DataTable
        Dim dicParams As New Dictionary(Of String, Object)

        dicParams.Add("@ProjectID", projno)
        dicParams.Add("@GUID", guid)
        Return objSqlHelper.GetMultipleResultSets("SP_Web_GetBuildingsForProject", dicParams).Tables(0)
    End Function

    ''' <summary>
    ''' Takes only a building number, with no project or GUID.
    ''' </summary>
    Public Function GetUnitsByBuilding(ByVal buildingno As Integer) As DataTable
        Dim dicParams As New Dictionary(Of String, Object)

        dicParams.Add("@buildno", buildingno)
        Return objSqlHelper.GetMultipleResultSets("SP_web_GetUnitListBuildingwise", dicParams).Tables(0)
    End Function

    Public Function GetPreferredUnits(ByVal intUnitNo As Integer) As DataTable
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@UnitID", intUnitNo)
        Return objSqlHelper.GetMultipleResultSets("SP_Web_GetPreferredUnits", dicParams).Tables(0)
    End Function
#End Region

#End Region

End Class
