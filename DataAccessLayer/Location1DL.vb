''' <summary>
''' Loads the location list for a GUID and maps each row's Location_id and Location columns into
''' BusinessLogicLayer.Location objects.
''' </summary>
Public Class Location1DL

    Public Function GetLocationList(ByVal intGUID As Integer) As List(Of Object)
        Dim objLocation As BusinessLogicLayer.Location
        Dim dt As New DataTable
        Dim lstLocation As New List(Of BusinessLogicLayer.Location)
        Dim lstResult As New List(Of Object)
        Dim ParamCol As Dictionary(Of String, Object)
        Dim strSPName As String = "HighriseSales..SP_Web_GetLocationList"
        Dim objSqlHelper As New SqlHelper
        objLocation = New BusinessLogicLayer.Location
        ParamCol = New Dictionary(Of String, Object)
        ParamCol.Add("@GUID", intGUID)
        dt = objSqlHelper.GetMultipleResultSets(strSPName, ParamCol).Tables(0)
        For Each dr As DataRow In dt.Rows
            ' A fresh object per row keeps the entries distinct; reusing one would leave every
            ' entry holding the last row's values. A DBNull in either column makes CInt or CStr
            ' throw.
            objLocation = New BusinessLogicLayer.Location
            objLocation.Id = CInt(dr("Location_id"))
            objLocation.Name = CStr(dr("Location"))
            lstLocation.Add(objLocation)
        Next
        ' The typed list becomes the only element of a List(Of Object), so callers cast element 0
        ' back.
        lstResult.Add(lstLocation)
        Return lstResult
    End Function

End Class
