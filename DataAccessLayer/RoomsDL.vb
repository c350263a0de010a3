' Wraps the room procedures around one SqlHelper created with each instance. The writers pass the
' helper's return value straight back as Object. The readers return either the whole paged
' DataSet, the first table or a single cell. A caller can run the usage check before a delete and
' the count before a save; nothing here enforces that order.
Imports System.Data
Imports System.Data.SqlClient
Imports BusinessLogicLayer

Public Class RoomsDL

    Dim objSqlhelper As SqlHelper = New SqlHelper()

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Declared without As, so it returns Object: whatever ExecuteStoredProcedure returns. The room
    ''' count goes as the string strNoOfRooms and is not parsed here.
    ''' </summary>
    Public Function InsertUpdateRooms(ByVal intId As Int32, ByVal strRooms As String, ByVal strNoOfRooms As String, ByVal intGUID As Int32)
        Dim strSPName As String = "Sp_Rooms_InsertUpdate"
        Dim arrParam As New Dictionary(Of String, Object)
        arrParam.Add("@Id", intId)
        arrParam.Add("@Name", strRooms)
        arrParam.Add("@noof_rooms", strNoOfRooms)
        arrParam.Add("@GUID", intGUID)

        Return objSqlhelper.ExecuteStoredProcedure(strSPName, arrParam, Nothing)

    End Function

    Public Function DeleteRooms(ByVal intId As Integer)
        Dim strSPName As String = "SP_Web_Rooms_Delete"
        Dim arrParam As New Dictionary(Of String, Object)
        arrParam.Add("@rooms_id ", intId)

        Return objSqlhelper.ExecuteStoredProcedure(strSPName, arrParam, Nothing)

    End Function


    ''' <summary>
    ''' PageIndex and PageSize are forwarded unchanged, and no paging arithmetic is done here; the
    ''' whole DataSet comes back.
    ''' </summary>
    Public Function GetAllRecord(ByVal intPageIndex As Integer, ByVal intPageSize As Integer, ByVal intGUID As Int32) As DataSet
        Dim dsData As DataSet
        Dim arrParam As New Dictionary(Of String, Object)
        arrParam.Add("@PageIndex", intPageIndex)
        arrParam.Add("@PageSize", intPageSize)
        arrParam.Add("@GUID", intGUID)


        dsData = objSqlhelper.GetMultipleResultSets("SP_Web_GetRooms", arrParam)

        Return dsData
    End Function
    Public Function CheckBeforeDelete(ByVal Id As Int32, ByVal intGUID As Int32) As DataTable
        Dim dtData As DataTable
        Dim arrParam As New Dictionary(Of String, Object)
        arrParam.Add("@roomsId", Id)
        arrParam.Add("@GUID", intGUID)


        dtData = objSqlhelper.GetMultipleResultSets("Sp_Web_RoomsIsUsed", arrParam).Tables(0)

        Return dtData

    End Function

    Public Function Get_Rooms_Count(ByVal Rooms As String, ByVal Rooms_Id As Int32, ByVal intGUID As Int32) As Integer
        Dim arrParam As New Dictionary(Of String, Object)
        arrParam.Add("@Rooms", Rooms)
        arrParam.Add("@Rooms_Id", Rooms_Id)
        arrParam.Add("@GUID", intGUID)
        ' Reads the cell at row 0, column 0 and converts it to Integer. An empty table throws
        ' IndexOutOfRangeException and a DBNull cell throws InvalidCastException, rather than
        ' either yielding 0.
        Return objSqlhelper.GetMultipleResultSets("SP_Web_Rooms_Count", arrParam).Tables(0).Rows(0).Item(0)

    End Function

End Class
