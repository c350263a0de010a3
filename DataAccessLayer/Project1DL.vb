' Loads the projects for a user and GUID, turning each row into a Project with Id from Projno and
' Name from ProjNm. The list is returned as the single element of a List(Of Object).
Imports System.Data
Imports System.Data.SqlClient
Imports BusinessLogicLayer
Public Class Project1DL
    Public Function GetProjectList(ByVal UserId As String, ByVal GUID As Integer) As List(Of Object)

        Dim dt As New DataTable
        Dim prolist As New List(Of Project)
        Dim complete As New List(Of Object)
        Dim objSqlHelper As DataAccessLayer.SqlHelper
        Dim dicParams As Dictionary(Of String, Object)
        Dim Sp_GetProjectList = "SP_Web_GetProjectsList"
        dicParams = New Dictionary(Of String, Object)
        objSqlHelper = New DataAccessLayer.SqlHelper
        Dim pro As New Project
        dicParams.Add("@UserId", UserId)
        dicParams.Add("@GUID", GUID)

        dt = objSqlHelper.GetMultipleResultSets(Sp_GetProjectList, dicParams).Tables(0)

        For Each row As DataRow In dt.Rows
            ' A new Project for each row keeps the list entries distinct; reusing one object would
            ' leave every entry holding the last row.
            pro = New Project
            pro.Id = row.Item("Projno")
            pro.Name = row.Item("ProjNm")
            prolist.Add(pro)
        Next
        complete.Add(prolist)

        Return complete
    End Function
End Class
