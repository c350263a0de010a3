' Wraps the city stored procedures. Each method packs its arguments into a dictionary keyed by the
' procedure's parameter names and hands it to SqlHelper, either to run a write or to fetch result
' sets. One SqlHelper created in New serves every method except Get_City_Count, which builds its
' own.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient

Public Class CityDL
    Private objSqlHelper As SqlHelper

    Public Sub New()
        objSqlHelper = New SqlHelper()
    End Sub

    ''' <summary>
    ''' No return type is declared, so the result of ExecuteStoredProcedure comes back as Object.
    ''' </summary>
    Public Function InsertUpdateCity(intId As Integer, strCity As String, intGUID As Integer)
        Dim strSPName As String = "Sp_Web_City_InsertUpdate"
        Dim param As New Dictionary(Of String, Object)()
        param.Add("@city_id", intId)
        param.Add("@city", strCity)
        param.Add("@GUID", intGUID)
        Return objSqlHelper.ExecuteStoredProcedure(strSPName, param, Nothing)
    End Function

    Public Function DeleteCity(intId As Integer) As Integer
        Dim strSPName As String = "SP_City_Delete"
        Dim param As New Dictionary(Of String, Object)()
        ' The key is @id, not the @city_id used by InsertUpdateCity, because each key must match
        ' its own procedure's parameter name.
        param.Add("@id", intId)
        Return objSqlHelper.ExecuteStoredProcedure(strSPName, param, Nothing)

    End Function

    Public Function GetAllRecord(intPageIndex As Integer, intPageSize As Integer, intGUID As Integer) As DataSet
        Dim param As New Dictionary(Of String, Object)()
        param.Add("@PageIndex", intPageIndex)
        param.Add("@PageSize", intPageSize)
        param.Add("@GUID", intGUID)

        Dim ds As DataSet = objSqlHelper.GetMultipleResultSets("SP_Web_GetCityMaster", param)
        Return ds
    End Function

    Public Function CheckBeforeDelete(Id As Integer, intGUID As Integer) As DataTable
        Dim param As New Dictionary(Of String, Object)()
        param.Add("@CityId", Id)
        param.Add("@GUID", intGUID)
        Dim ds As DataSet = objSqlHelper.GetMultipleResultSets("Sp_Web_CityIsUsed", param)
        Return ds.Tables(0)
    End Function

    Public Function Get_City_Count(city As String, city_id As Integer, intGUID As Integer) As Integer
        ' This local helper shadows the field, so the count query runs on a separate instance.
        Dim objSqlHelper As New SqlHelper()
        Dim param As New Dictionary(Of String, Object)()
        param.Add("@city", city)
        param.Add("@city_id", city_id)
        param.Add("@GUID", intGUID)

        Dim ds As DataSet = objSqlHelper.GetMultipleResultSets("SP_Web_City_Count", param)
        ' Reads only the first cell of the first row. An empty result throws, and a DBNull cell
        ' fails the CInt conversion.
        Return CInt(ds.Tables(0).Rows(0)(0))
    End Function


End Class
