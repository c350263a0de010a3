' Wraps position maintenance in stored procedure calls: separate insert and update, delete, paged
' listing, a usage check and a count by name and id. All methods share the SQL helper created in
' the constructor and pass their arguments as a name-to-value dictionary.
Imports System.Data
Imports System.Data.SqlClient

Public Class PositionDL
    Private objSqlhelper As DataAccessLayer.SqlHelper
    Sub New()
        objSqlhelper = New DataAccessLayer.SqlHelper
    End Sub

#Region "Insert Position:"
    ''' <summary>
    ''' Positions have distinct insert and update procedures, so the caller picks the method. Insert
    ''' sends no id.
    ''' </summary>
    Public Function InsertPosition(ByVal strPosition As String, ByVal intGUID As Integer) As Object
        Dim SPName As String = "[SP_Position_Insert]"
        Dim dicParams As New Dictionary(Of String, Object)

        dicParams.Add("@Position", strPosition)
        dicParams.Add("@GUID", intGUID)

        Return objSqlhelper.ExecuteStoredProcedure(SPName, dicParams, Nothing)
    End Function
#End Region

#Region "Update Position:"
    Public Function UpdatePosition(ByVal intId As Int32, ByVal strPosition As String, ByVal intGUID As Integer) As Object
        Dim SPName As String = "[SP_Position_Update]"
        Dim dicParams As New Dictionary(Of String, Object)

        dicParams.Add("@Position_Id", intId)
        dicParams.Add("@Position", strPosition)
        dicParams.Add("@GUID", intGUID)

        Return objSqlhelper.ExecuteStoredProcedure(SPName, dicParams, Nothing)
    End Function
#End Region

#Region "Delete Position:"
    Public Function DeletePosition(ByVal intId As Int32) As Object
        Dim SPName As String = "SP_Position_Delete"
        Dim dicParams As New Dictionary(Of String, Object)
        ' This method sends only the id and makes no usage check; CheckBeforeDelete is a separate
        ' call.
        dicParams.Add("@Position_Id ", intId)

        Return objSqlhelper.ExecuteStoredProcedure(SPName, dicParams, Nothing)
    End Function
#End Region

#Region "Get Record"

    ''' <summary>
    ''' Page index and size pass straight through, and the full DataSet is returned, as in the
    ''' nationality listing.
    ''' </summary>
    Public Function GetAllRecord(ByVal intPageIndex As Int32, ByVal intPageSize As Int32, ByVal intGUID As Integer) As DataSet
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@PageIndex", intPageIndex)
        dicParams.Add("@PageSize", intPageSize)
        dicParams.Add("@GUID", intGUID)
        Return objSqlhelper.GetMultipleResultSets("SP_Web_GetPosition", dicParams)
    End Function

#End Region

#Region "Check Position Used before Delete:"

    Public Function CheckBeforeDelete(ByVal Id As Int32, ByVal intGUID As Integer) As DataTable
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@PositionId", Id)
        dicParams.Add("@GUID", intGUID)
        ' Only the first result table is returned, with its rows passed on unchanged.
        Dim dtResult As DataTable = objSqlhelper.GetMultipleResultSets("Sp_Web_PositionIsUsed", dicParams).Tables(0)
        Return dtResult
    End Function

#End Region

#Region "Get_Position_Count:"
    Public Function Get_Position_Count(ByVal positionName As String, ByVal positionID As Integer, ByVal intGUID As Integer) As Integer
        'Define MultipleResultset Procedure
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@Position", positionName)
        dicParams.Add("@Position_Id", positionID)
        dicParams.Add("@GUID", intGUID)
        Dim ds As DataSet = objSqlhelper.GetMultipleResultSets("SP_Web_Position_Count", dicParams)
        ' Takes the first column of the first row, converted to Integer. A value of 0 there
        ' returns 0; an empty first table makes Rows(0) throw.
        Return ds.Tables(0).Rows(0).Item(0)

    End Function
#End Region
End Class
