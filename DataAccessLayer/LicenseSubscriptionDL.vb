''' <summary>
''' Reads and writes menu subscriptions per module, license key and menu level, and updates
''' membership login info. Every procedure name carries a database prefix, so it runs in that
''' database whatever the connection's default is. The class keeps no field: each method creates its
''' own SqlHelper, so an instance carries no state between calls.
''' </summary>
Public Class LicenseSubscriptionDL

    Public Function GetSubscribedMenu(ModuleID As Integer, key As String, MenuLevel As Integer) As DataTable
        Dim objSqlhelper As SqlHelper = New SqlHelper()
        Dim strSPName As String = "admintool..SP_Web_GetMenuSubcription"
        Dim Params As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        Params.Add("@ModuleID", ModuleID)
        Params.Add("@LicenseKey", key)
        Params.Add("@MenuLevel", MenuLevel)
        ' Only the first result table is kept; any further result sets are dropped.
        Dim PropertyDt As DataTable = objSqlhelper.GetMultipleResultSets(strSPName, Params).Tables(0)
        Return PropertyDt
    End Function
    Public Function SubscribedMenuInsert(ModuleID As Integer, key As String, MenuLevel As Integer, Menustring As String) As Integer

        Dim objSqlhelper As SqlHelper = New SqlHelper()
        Dim strSPName As String = "admintool..SP_Web_MenuSubcriptionInsert"
        Dim Params As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        Params.Add("@ModuleID", ModuleID)
        Params.Add("@LicenseKey", key)
        Params.Add("@MenuLevel", MenuLevel)
        Params.Add("@Menu", Menustring)
        ' Menustring goes through as one string value, and nothing here checks its content or
        ' format.
        Return objSqlhelper.ExecuteStoredProcedure(strSPName, Params, Nothing)


    End Function
    Public Function Membership_UpdateUserInfo(ApplicationName As String, UserName As String, IsPasswordCorrect As Boolean, UpdateLastLoginActivityDate As Boolean, MaxInvalidPasswordAttempts As Integer, PasswordAttemptWindow As Integer, CurrentTimeUtc As DateTime, LastLoginDate As DateTime, LastActivityDate As DateTime) As Integer
        Dim objSqlhelper As SqlHelper = New SqlHelper
        Dim strSPName As String = "AdminTool..aspnet_Membership_UpdateUserInfo"
        Dim param As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        param.Add("@ApplicationName", ApplicationName)
        param.Add("@UserName", UserName)
        param.Add("@IsPasswordCorrect", IsPasswordCorrect)
        param.Add("@UpdateLastLoginActivityDate", UpdateLastLoginActivityDate)
        param.Add("@MaxInvalidPasswordAttempts", MaxInvalidPasswordAttempts)
        param.Add("@PasswordAttemptWindow", PasswordAttemptWindow)
        ' All three DateTime values are sent as given; nothing here converts between local time
        ' and UTC, so the caller must supply them in the form the procedure expects.
        param.Add("@CurrentTimeUtc", CurrentTimeUtc)
        param.Add("@LastLoginDate", LastLoginDate)
        param.Add("@LastActivityDate", LastActivityDate)


        Return objSqlhelper.ExecuteStoredProcedure(strSPName, param, Nothing)
    End Function

End Class
