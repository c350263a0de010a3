''' <summary>
''' Wraps the menu-permission and login procedures in thin methods that share the one SQL helper
''' created in the constructor. Read methods return the first table of the result, except
''' GetCategorywiseLogin, which returns the whole DataSet. Saving rights makes one procedure call
''' per table row.
''' </summary>
Public Class MenuRightsDL

    Private objSqlHelper As DataAccessLayer.SqlHelper
    Sub New()
        objSqlHelper = New DataAccessLayer.SqlHelper
    End Sub

    ' Retreive Menu Name
    Public Function populateMenuName() As DataTable
        Dim ds As DataSet
        Dim multipleResultSetsSPName As String = "SP_GetMenuName"
        ds = objSqlHelper.GetMultipleResultSets(multipleResultSetsSPName, Nothing)
        Return ds.Tables(0)
    End Function

    'Save Modified Menu 
    Public Sub SaveMenuRecord(ByVal catId As Integer, ByVal UpdatedDT As DataTable)
        ' A fresh dictionary is built for each row because Dictionary.Add throws on a key that
        ' already exists, so reusing one across rows would fail on the second row.
        Dim dicParam As Dictionary(Of String, Object)
        For Each row As DataRow In UpdatedDT.Rows
            dicParam = New Dictionary(Of String, Object)
            dicParam.Add("@Cat_Id", catId)
            ' row(catId) reads the column at ordinal catId, so the table must hold the category's
            ' permission at that position: for catId 2 that is the third column. Column 0 supplies
            ' the menu.
            dicParam.Add("@Permission", row(catId))
            dicParam.Add("@Menu", row(0))
            objSqlHelper.ExecuteStoredProcedure("SP_ManagePermission_InsertUpdate", dicParam, Nothing)
        Next
    End Sub

    '------------------------------------------------------------------------
    'Retrieve for Menu Rights
    Public Function LoadMenuRights(ByVal CatId As Integer) As DataTable
        Dim ds As DataSet
        Dim multipleResultSetsSPName As String = "SP_GetMenuRights"
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@CatId", CatId)
        ds = objSqlHelper.GetMultipleResultSets(multipleResultSetsSPName, dicParams)
        Return ds.Tables(0)
    End Function


    'Get category and login Name .. 
    Public Function GetCategorywiseLogin() As DataSet
        Dim multipleResultSetsSPName As String = "SP_CategorywiseLogin"
        Return objSqlHelper.GetMultipleResultSets(multipleResultSetsSPName, Nothing)
    End Function

    ' Validate the duplicate Login Name 
    Public Function ValidateLogin(ByVal LoginName As String) As DataTable
        Dim ds As DataSet
        Dim multipleResultSetsSPName As String = "SP_ValidateLogin"
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@LoginName", LoginName)
        ds = objSqlHelper.GetMultipleResultSets(multipleResultSetsSPName, dicParams)
        Return ds.Tables(0)
    End Function
    'Insert Into Login Master 
    Public Function LoginInsert(ByVal params As Dictionary(Of String, Object)) As Integer
        Dim SPName As String = "Sp_Login_InsertUpdate"
        ' The caller builds the whole parameter set; only the procedure name is fixed here.
        Return objSqlHelper.ExecuteStoredProcedure(SPName, params, Nothing)
    End Function

    Dim dt As DataTable
    Shared IDt As New DataTable

End Class
