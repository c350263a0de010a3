' Fetches menu rows for one validity type through the SQL helper, keeping only the first result
' set; errors are rethrown to the caller.
Imports System.Data
Imports System.Data.SqlClient
Imports BusinessLogicLayer

Public Class MenuDL
    Private objSqlHelper As DataAccessLayer.SqlHelper
    Sub New()
        objSqlHelper = New DataAccessLayer.SqlHelper
    End Sub

#Region "GetMenu For Web:"
    Public Function GetMenu(ByVal strvalidFor As String) As DataTable
        Try
            Dim dtMenus As DataTable
            Dim dicParams As New Dictionary(Of String, Object)
            dicParams.Add("@ValidForType", strvalidFor)
            ' Any result sets after the first are discarded here.
            dtMenus = objSqlHelper.GetMultipleResultSets("Sp_Web_GetMenu", dicParams).Tables(0)
            Return dtMenus
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
End Class
