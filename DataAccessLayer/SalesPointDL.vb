' Follows the rooms wrapper's pattern for sales points, with one SqlHelper created in the
' constructor and used by every method. Insert/update and delete return the helper's Object result
' unchanged. The paged list comes back as the whole DataSet, and the usage check and name count
' come back as the first table and its first cell. Any exception from creating the helper
' propagates out of New, so no instance without a helper is handed back.
Imports System.Data
Imports System.Data.SqlClient
Imports BusinessLogicLayer

Public Class SalesPointDL

    Dim objSqlhelper As SqlHelper

    Public Sub New()
        Try
            objSqlhelper = New SqlHelper()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Function InsertUpdateSalesPoints(ByVal intId As Int32, ByVal strSalesPoints As String, ByVal intGUID As Int32)


        Dim strSPName As String = "Sp_SalesPoints_InsertUpdate"
        Dim arrParam As New Dictionary(Of String, Object)
        arrParam.Add("@SalesPoints_Id", intId)
        arrParam.Add("@SalesPoints", strSalesPoints)
        arrParam.Add("@GUID", intGUID)


        Return objSqlhelper.ExecuteStoredProcedure(strSPName, arrParam, Nothing)

    End Function

    Public Function DeleteSalesPoint(ByVal intId As Int32)

        Dim strSPName As String = "SP_Web_SalesPoint_Delete"
        Dim arrParam As New Dictionary(Of String, Object)
        arrParam.Add("@salespoints_id ", intId)

        Return objSqlhelper.ExecuteStoredProcedure(strSPName, arrParam, Nothing)

    End Function


    ''' <summary>
    ''' Page index and size go to the procedure unchanged; the full DataSet is returned.
    ''' </summary>
    Public Function GetAllRecord(ByVal intPageIndex As Integer, ByVal intPageSize As Integer, ByVal intGUID As Int32) As DataSet
        Dim dsData As DataSet
        Dim arrParam As New Dictionary(Of String, Object)
        arrParam.Add("@PageIndex", intPageIndex)
        arrParam.Add("@PageSize", intPageSize)
        arrParam.Add("@GUID", intGUID)

        dsData = objSqlhelper.GetMultipleResultSets("SP_Web_GetSalesPoints", arrParam)

        Return dsData

    End Function
    ''' <summary>
    ''' Returns the first table of the usage check for one sales point.
    ''' </summary>
    Public Function CheckBeforeDelete(ByVal Id As Int32, ByVal intGUID As Int32) As DataTable
        Dim dtData As DataTable
        Dim arrParam As New Dictionary(Of String, Object)
        arrParam.Add("@salespointsId", Id)
        arrParam.Add("@GUID", intGUID)

        dtData = objSqlhelper.GetMultipleResultSets("Sp_Web_SalesPointIsUsed", arrParam).Tables(0)


        Return dtData

    End Function


    Public Function Get_SalePoint_Count(ByVal SalePointName As String, ByVal SalePointID As Int32, ByVal intGUID As Int32) As Integer
        Dim arrParam As New Dictionary(Of String, Object)
        arrParam.Add("@SalesPoints", SalePointName)
        arrParam.Add("@SalesPoints_Id", SalePointID)
        arrParam.Add("@GUID", intGUID)
        ' Same first-cell read as Get_Rooms_Count: an empty table throws IndexOutOfRangeException
        ' and a DBNull cell throws InvalidCastException.
        Return objSqlhelper.GetMultipleResultSets("SP_Web_SalePoint_Count", arrParam).Tables(0).Rows(0).Item(0)

    End Function
End Class
