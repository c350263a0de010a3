Public Class Global_asax
    Inherits System.Web.HttpApplication

    ''' <summary>
    ''' Every data call goes through SqlHelper, which needs the connection string before its first use.
    ''' </summary>
    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        DataAccessLayer.SqlHelper.strConnectionString = System.Configuration.ConfigurationManager.AppSettings("SqlServer")
    End Sub
End Class
