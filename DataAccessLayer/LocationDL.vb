''' <summary>
''' Location master data access scoped by GUID and city. Insert and update use separate procedures:
''' UpdateLocation takes an id and InsertLocation does not, so the caller picks the path. Reads
''' return the paged DataSet, a usage table, or a single-cell count.
''' </summary>
Public Class LocationDL
    Private objsqlhelper As SqlHelper
    Public Sub New()
        objsqlhelper = New SqlHelper
    End Sub

    Public Function UpdateLocation(ByVal intId As Integer, ByVal strLocation As String, intCityId As Integer, intGUID As Integer)
        Dim strSPName As String = "SP_location_Update"
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@id", intId)
        ParamCol.Add("@Location", strLocation)
        ParamCol.Add("@City_ID", intCityId)
        ParamCol.Add("@GUID", intGUID)
        Return objsqlhelper.ExecuteStoredProcedure(strSPName, ParamCol, Nothing)
    End Function

    Public Function InsertLocation(ByVal strLocation As String, intCityId As Integer, intGUID As Integer)
        Dim strSPName As String = "SP_Location_Insert"
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@Location", strLocation)
        ParamCol.Add("@City_ID", intCityId)
        ParamCol.Add("@GUID", intGUID)
        Return objsqlhelper.ExecuteStoredProcedure(strSPName, ParamCol, Nothing)
    End Function

    ''' <summary>
    ''' Only the id is sent here, without the GUID that the other calls carry.
    ''' </summary>
    Public Function DeleteLocation(ByVal intId As Integer)
        Dim strSPName As String = "SP_location_Delete"
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@id", intId)
        Return objsqlhelper.ExecuteStoredProcedure(strSPName, ParamCol, Nothing)
    End Function

    Public Function GetAllMaster(intPageIndex As Integer, intPageSize As Integer, intGUID As Integer) As DataSet
        Dim ds As New DataSet
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@PageIndex", intPageIndex)
        ParamCol.Add("@PageSize", intPageSize)
        ParamCol.Add("@GUID", intGUID)
        ds = objsqlhelper.GetMultipleResultSets("SP_Web_GetLocation", ParamCol)
        Return ds
    End Function

    Public Function CheckBeforeDelete(Id As Integer, intGUID As Integer) As DataTable
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@Preffered_Location", Id)
        ParamCol.Add("@GUID", intGUID)
        Return objsqlhelper.GetMultipleResultSets("SP_Web_PrefferedLocationIsUsed", ParamCol).Tables(0)
    End Function

    ''' <summary>
    ''' City_Id is part of the lookup, so the same name can give different counts in different
    ''' cities; the result is the first cell of the first row, converted implicitly to Integer.
    ''' </summary>
    Public Function Get_Location_Count(ByVal locationName As String, ByVal location_Id As Integer, ByVal City_Id As Integer, intGUID As Integer) As Integer
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@Location", locationName)
        ParamCol.Add("@Location_id", location_Id)
        ParamCol.Add("@City_Id", City_Id)
        ParamCol.Add("@GUID", intGUID)
        Return objsqlhelper.GetMultipleResultSets("SP_Web_Location_Count", ParamCol).Tables(0).Rows(0)(0)
    End Function

End Class
