' Each method runs one stored procedure through the shared SqlHelper and returns its result,
' building a parameter dictionary keyed by the procedure's parameter names. The summary queries
' (floor status, call logs, portal enquiries, handed-over employees) take a GUID and project id,
' and most add one more key. Their drilldown counterparts add a further identifying value plus a
' Column_id and return the whole DataSet unchanged. The two dropdown loaders return only the first
' table. No method validates or converts its input, so values reach the procedure exactly as the
' caller passes them.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports BusinessLogicLayer
Imports System.Collections.Generic
Public Class ControlPanelDL

    ''' <summary>
    ''' One helper instance serves every method in this class except the two dropdown loaders, which
    ''' each create their own.
    ''' </summary>
    Dim objDataAccessLayer As New SqlHelper

    Public Function GetFloorStatus(ByVal GUID As Integer, ByVal ProjectId As String, ByVal EmpId As String) As DataSet
        Dim strStoredProcedure As String = "SP_Web_GetFloorStatus"
        Dim objParamArray As New Dictionary(Of String, Object)
        objParamArray.Add("@GUID", GUID)
        objParamArray.Add("@ProjectId", ProjectId)
        objParamArray.Add("@Emp_id", EmpId)
        Dim objDs As DataSet

        objDs = objDataAccessLayer.GetMultipleResultSets(strStoredProcedure, objParamArray)

        Return objDs
    End Function

    ''' <summary>
    ''' Call logs are filtered only by GUID and project, with no employee or portal key.
    ''' </summary>
    Public Function GetCallLogs(ByVal GUID As Integer, ByVal ProjectId As String) As DataSet
        Dim strStoredProcedure As String = "SP_Web_GetCallLogs"
        Dim objParamArray As New Dictionary(Of String, Object)
        objParamArray.Add("@GUID", GUID)
        objParamArray.Add("@ProjectId", ProjectId)
        Dim objDs As DataSet

        objDs = objDataAccessLayer.GetMultipleResultSets(strStoredProcedure, objParamArray)

        Return objDs
    End Function

    Public Function GetPortalEnquiries(ByVal GUID As Integer, ByVal ProjectId As String, ByVal PortalId As String) As DataSet
        Dim strStoredProcedure As String = "SP_Web_GetPortalEnquiries"
        Dim objParamArray As New Dictionary(Of String, Object)
        objParamArray.Add("@GUID", GUID)
        objParamArray.Add("@ProjectId", ProjectId)
        objParamArray.Add("@PortalId", PortalId)
        Dim objDs As DataSet

        objDs = objDataAccessLayer.GetMultipleResultSets(strStoredProcedure, objParamArray)

        Return objDs
    End Function

    Public Function GetHandedOverEmp(ByVal GUID As Integer, ByVal ProjectId As String, ByVal EmpId As String) As DataSet
        Dim strStoredProcedure As String = "SP_Web_GetHandedOverEmp"
        Dim objParamArray As New Dictionary(Of String, Object)
        objParamArray.Add("@GUID", GUID)
        objParamArray.Add("@ProjectId", ProjectId)
        objParamArray.Add("@Emp_id", EmpId)
        Dim objDs As DataSet

        objDs = objDataAccessLayer.GetMultipleResultSets(strStoredProcedure, objParamArray)

        Return objDs
    End Function

    Public Function GetFloorStatusDrilldown(ByVal GUID As Integer, ByVal ProjectId As String, ByVal Employee_id As Integer, ByVal Column_id As Integer) As DataSet
        Dim strStoredProcedure As String = "SP_Web_FloorStatus_DrillDown"
        Dim objParamArray As New Dictionary(Of String, Object)
        objParamArray.Add("@GUID", GUID)
        objParamArray.Add("@ProjectId", ProjectId)
        objParamArray.Add("@Employee_id", Employee_id)
        objParamArray.Add("@Column_id", Column_id)
        Dim objDs As DataSet

        objDs = objDataAccessLayer.GetMultipleResultSets(strStoredProcedure, objParamArray)

        Return objDs
    End Function

    ''' <summary>
    ''' Drills into call logs by VirtualNo text rather than by employee. GUID, project and Column_id
    ''' follow the same pattern as the floor drilldown.
    ''' </summary>
    Public Function GetCallLogDrilldown(ByVal GUID As Integer, ByVal ProjectId As String, ByVal VirtualNo As String, ByVal Column_id As Integer) As DataSet
        Dim strStoredProcedure As String = "SP_Web_CallLogs_DrillDown"
        Dim objParamArray As New Dictionary(Of String, Object)
        objParamArray.Add("@GUID", GUID)
        objParamArray.Add("@ProjectId", ProjectId)
        objParamArray.Add("@VirtualNo", VirtualNo)
        objParamArray.Add("@Column_id", Column_id)
        Dim objDs As DataSet

        objDs = objDataAccessLayer.GetMultipleResultSets(strStoredProcedure, objParamArray)

        Return objDs
    End Function

    ''' <summary>
    ''' Same shape as the call-log drilldown, keyed by PortalId text under the same parameter name
    ''' GetPortalEnquiries uses.
    ''' </summary>
    Public Function GetPortalDrillDown(ByVal GUID As Integer, ByVal ProjectId As String, ByVal PortalId As String, ByVal Column_id As Integer) As DataSet
        Dim strStoredProcedure As String = "SP_Web_Portal_DrillDown"
        Dim objParamArray As New Dictionary(Of String, Object)
        objParamArray.Add("@GUID", GUID)
        objParamArray.Add("@ProjectId", ProjectId)
        objParamArray.Add("@PortalId", PortalId)
        objParamArray.Add("@Column_id", Column_id)
        Dim objDs As DataSet

        objDs = objDataAccessLayer.GetMultipleResultSets(strStoredProcedure, objParamArray)

        Return objDs
    End Function

    ''' <summary>
    ''' Uses a freshly created SqlHelper instead of the class field. It returns only Tables(0), so
    ''' the procedure must produce at least one result set or the indexing throws.
    ''' </summary>
    Public Function GetAssignEmpDropdown(ByVal GUID As Integer) As DataTable

        Dim objDataAccessLayer As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_GetAssignEmpDropdown"
        Dim objOutputDs As DataSet

        Dim objParamArray As New Dictionary(Of String, Object)
        objParamArray.Add("@GUID", GUID)

        objOutputDs = objDataAccessLayer.GetMultipleResultSets(strStoredProcedure, objParamArray)

        Return objOutputDs.Tables(0)
    End Function

    ''' <summary>
    ''' Same flow as GetAssignEmpDropdown against a different procedure. Any result sets after the
    ''' first are discarded.
    ''' </summary>
    Public Function GetSourceList(ByVal GUID As Integer) As DataTable

        Dim objDataAccessLayer As New SqlHelper
        Dim strStoredProcedure As String = "SP_Web_GetAssignSourceDropdown"
        Dim objOutputDs As DataSet

        Dim objParamArray As New Dictionary(Of String, Object)
        objParamArray.Add("@GUID", GUID)

        objOutputDs = objDataAccessLayer.GetMultipleResultSets(strStoredProcedure, objParamArray)

        Return objOutputDs.Tables(0)
    End Function

    ''' <summary>
    ''' Takes both employee ids as Integers, while the handover summary GetHandedOverEmp takes a
    ''' single EmpId as text.
    ''' </summary>
    Public Function GetHandoverDrillDown(ByVal GUID As Integer, ByVal ProjectId As String, ByVal From_Employee_Id As Integer, ByVal To_Employee_Id As Integer) As DataSet
        Dim strStoredProcedure As String = "SP_Web_Handover_DrillDown"
        Dim objParamArray As New Dictionary(Of String, Object)
        objParamArray.Add("@GUID", GUID)
        objParamArray.Add("@ProjectId", ProjectId)
        objParamArray.Add("@From_Employee_Id", From_Employee_Id)
        objParamArray.Add("@To_Employee_Id", To_Employee_Id)
        Dim objDs As DataSet

        objDs = objDataAccessLayer.GetMultipleResultSets(strStoredProcedure, objParamArray)

        Return objDs
    End Function
End Class
