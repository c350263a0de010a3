' Lists the pages of a module, lists the controls of a page and saves a table of controls, all
' through procedures in the AdminTool database. The constructor builds no helper. Instead, each
' method creates a new one in the shared field before its call.
Imports System.Data
Imports System.Data.SqlClient

Public Class PageControlsDL

#Region " Declare "
    Dim objSqlHelper As DataAccessLayer.SqlHelper
#End Region
    Sub New()
    End Sub

#Region "Get Page List "

    Public Function GetPageList(ByVal ModuleId As Integer) As DataTable

        ' The two-dot name runs the procedure from the AdminTool database under its default
        ' schema, whichever database the connection opens.
        Dim SPName As String = "AdminTool..SP_Web_GetPageList"
        objSqlHelper = New DataAccessLayer.SqlHelper

        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@ModuleId", ModuleId)
        Return objSqlHelper.GetMultipleResultSets(SPName, dicParams).Tables(0)

    End Function


#End Region

#Region "Get Controls List"
    Public Function GetControlsList(ByVal PageId As Integer, ByVal GUID As Integer) As DataTable

        Dim SPName As String = "AdminTool..SP_Web_GetControlsList"
        objSqlHelper = New DataAccessLayer.SqlHelper

        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@PageId", PageId)
        dicParams.Add("@GUID", GUID)
        Return objSqlHelper.GetMultipleResultSets(SPName, dicParams).Tables(0)

    End Function
#End Region

#Region "Save Controls"
    Public Function SaveControls(ByVal dt As DataTable, ByVal GUID As Integer) As Integer

        Dim SPName As String = "AdminTool..SP_Web_SaveControls"
        objSqlHelper = New DataAccessLayer.SqlHelper

        Dim dicParams As New Dictionary(Of String, Object)
        ' The whole DataTable is passed as one parameter value rather than row by row.
        dicParams.Add("@dt", dt)
        dicParams.Add("@GUID", GUID)
        Return objSqlHelper.ExecuteStoredProcedure(SPName, dicParams, Nothing)


    End Function
#End Region

End Class
