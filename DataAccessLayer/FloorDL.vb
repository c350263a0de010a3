''' <summary>
''' Floor master data access built like the first-question layer: one SqlHelper per instance,
''' GUID-scoped insert/update, paging, usage and count procedures, and a delete keyed only on the
''' floor id. Each method builds a fresh parameter dictionary per call, so an instance holds no
''' per-call state and its calls can come in any order.
''' </summary>
Public Class FloorDL

    Private objSqlHelper As SqlHelper
    Public Sub New()
        objSqlHelper = New SqlHelper
    End Sub

    Public Function InsertUpdateFloor(ByVal intId As Integer, ByVal strFloor As String, intGUID As Integer)
        Dim strSPName As String = "Sp_Floor_InsertUpdate"
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@Id", intId)
        ParamCol.Add("@Name", strFloor)
        ParamCol.Add("@GUID", intGUID)
        Return objSqlHelper.ExecuteStoredProcedure(strSPName, ParamCol, Nothing)
    End Function

    Public Function DeleteFloor(ByVal intId As Integer)
        Dim strSPName As String = "SP_Floor_Delete"
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@FID ", intId)
        Return objSqlHelper.ExecuteStoredProcedure(strSPName, ParamCol, Nothing)
    End Function

    Public Function GetAllRecord(intPageIndex As Integer, intPageSize As Integer, intGUID As Integer) As DataSet
        Dim ds As New DataSet
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@PageIndex", intPageIndex)
        ParamCol.Add("@PageSize", intPageSize)
        ParamCol.Add("@GUID", intGUID)
        ds = objSqlHelper.GetMultipleResultSets("SP_Web_GetFloor", ParamCol)
        Return ds
    End Function

    ''' <summary>
    ''' Only the first result table comes back; DeleteFloor does not consult it, so the caller
    ''' decides from it whether to delete.
    ''' </summary>
    Public Function CheckBeforeDelete(Id As Integer, intGUID As Integer) As DataTable

        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@floorId", Id)
        ParamCol.Add("@GUID", intGUID)
        Return objSqlHelper.GetMultipleResultSets("Sp_Web_FloorIsUsed", ParamCol).Tables(0)

    End Function

    Public Function Get_Floor_Count(ByVal Floor As String, ByVal Floor_Id As Integer, intGUID As Integer) As Integer
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@Floor", Floor)
        ParamCol.Add("@Floor_Id", Floor_Id)
        ParamCol.Add("@GUID", intGUID)
        ' Same single-cell read as the other count lookups: Rows(0)(0) needs at least one row in
        ' the first table.
        Return objSqlHelper.GetMultipleResultSets("SP_Web_Floor_Count", ParamCol).Tables(0).Rows(0)(0)
    End Function

End Class
