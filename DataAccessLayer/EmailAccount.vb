Imports BusinessLogicLayer
Imports System.Data
Imports System.Web
Imports System.Data.SqlClient
Imports System.Configuration
''' <summary>
''' Plain data holder for one e-mail account. Port, SSL flag, default-credentials flag and delivery
''' method are kept as strings, so callers must convert them before use.
''' </summary>
Public Class EmailAccount

    ''' <summary>
    ''' Each field is a plain backing store for the property of the same name. Nothing is validated,
    ''' so an unset Integer field reads 0 and an unset String field reads Nothing.
    ''' </summary>
    Private _EmailAccountID As Integer
    Private _EMailID As String
    Private _EmailPassword As String
    Private _DisplayName As String
    Private _Subject As String
    Private _MyMailServer As String
    Private _MyMailServerPort As String
    Private _SSLEnable As String
    Private _DefaultCredinatial As String
    Private _SMTPDeliveryMethod As String
    Private _LoginId As String
    ''' <summary>
    ''' _AccessTo is numeric while _AccessToName is text. The class does nothing to keep the two in
    ''' step, so whoever fills one must also fill the other.
    ''' </summary>
    Private _AccessTo As Integer
    Private _AccessToName As String

    ''' <summary>
    ''' Setters store whatever they are given, including Nothing or negative values, so any range
    ''' check has to happen before assignment.
    ''' </summary>
    Public Property EmailAccountID() As Integer
        Get
            Return _EmailAccountID
        End Get
        Set(ByVal value As Integer)
            _EmailAccountID = value
        End Set
    End Property

    Public Property EMailID() As String
        Get
            Return _EMailID
        End Get
        Set(ByVal value As String)
            _EMailID = value
        End Set
    End Property

    Public Property EmailPassword() As String
        Get
            Return _EmailPassword
        End Get
        Set(ByVal value As String)
            _EmailPassword = value
        End Set
    End Property

    Public Property DisplayName() As String
        Get
            Return _DisplayName
        End Get
        Set(ByVal value As String)
            _DisplayName = value
        End Set
    End Property

    Public Property Subject() As String
        Get
            Return _Subject
        End Get
        Set(ByVal value As String)
            _Subject = value
        End Set
    End Property

    Public Property MyMailServer() As String
        Get
            Return _MyMailServer
        End Get
        Set(ByVal value As String)
            _MyMailServer = value
        End Set
    End Property

    ''' <summary>
    ''' A stored value such as "587" has to be parsed before use. Integer.Parse throws on Nothing or
    ''' on non-numeric text, so callers should guard against both.
    ''' </summary>
    Public Property MyMailServerPort() As String
        Get
            Return _MyMailServerPort
        End Get
        Set(ByVal value As String)
            _MyMailServerPort = value
        End Set
    End Property

    Public Property SSLEnable() As String
        Get
            Return _SSLEnable
        End Get
        Set(ByVal value As String)
            _SSLEnable = value
        End Set
    End Property

    Public Property DefaultCredinatial() As String
        Get
            Return _DefaultCredinatial
        End Get
        Set(ByVal value As String)
            _DefaultCredinatial = value
        End Set
    End Property

    Public Property SMTPDeliveryMethod() As String
        Get
            Return _SMTPDeliveryMethod
        End Get
        Set(ByVal value As String)
            _SMTPDeliveryMethod = value
        End Set
    End Property

    Public Property LoginId() As String
        Get
            Return _LoginId
        End Get
        Set(ByVal value As String)
            _LoginId = value
        End Set
    End Property

    Public Property AccessTo() As Integer
        Get
            Return _AccessTo
        End Get
        Set(ByVal value As Integer)
            _AccessTo = value
        End Set
    End Property

    Public Property AccessToName() As String
        Get
            Return _AccessToName
        End Get
        Set(ByVal value As String)
            _AccessToName = value
        End Set
    End Property

    ''' <summary>
    ''' Read from appSettings on every access, never cached. A missing "UnsubscribeURL" key returns
    ''' Nothing.
    ''' </summary>
    Public Shared ReadOnly Property UnsubscribeEmailURL() As String
        Get
            Return ConfigurationManager.AppSettings("UnsubscribeURL")
        End Get
    End Property


    Public Function IsAccountVerified() As Boolean

        Dim Result As Boolean

        Return Result

    End Function

End Class

''' <summary>
''' Data access for e-mail accounts, using its own SqlHelper per call.
''' </summary>
Public Class EmailAcountDL
    ''' <summary>
    ''' Works in two steps: it runs the procedure through SqlHelper.GetMultipleResultSets, then
    ''' picks the first table of the returned DataSet. If the procedure produces no result set,
    ''' indexing Tables(0) throws instead of returning Nothing.
    ''' </summary>
    Public Function GetAllEmailAccount(ByVal LoginID As String, ByVal GUID As Integer) As DataTable

        ' Runs in the HighriseAlerts database. Only @GUID is sent to the procedure.
        Dim strProcedurename As String = "HighriseAlerts..SP_Web_GetEmailAccounts"
        ' A new SqlHelper is created on each call, and nothing is kept on this class between
        ' calls.
        Dim objSqlHelper As New SqlHelper

        ' Keys carry the leading @ because they are used as stored procedure parameter names.
        ' Adding the same key twice would make Add throw.
        Dim inputs As New Dictionary(Of String, Object)
        ' GUID is sent as an Integer value, boxed as Object in the dictionary.
        inputs.Add("@GUID", GUID)

        ' Only the first result set is returned.
        Return objSqlHelper.GetMultipleResultSets(strProcedurename, inputs).Tables(0)
    End Function
    ''' <summary>
    ''' Unlike GetAllEmailAccount, this sends both UserId and GUID and leaves the choice among
    ''' result sets to the caller.
    ''' </summary>
    Public Function SetEmailAccountAsperUserName(ByVal UserId As String, ByVal GUID As Integer) As DataSet
        Dim objSqlHelper As New SqlHelper
        ' No database prefix, so this resolves in the connection's default database. The whole
        ' DataSet is returned.
        Dim strProcedureName As String = "SP_Web_GetEmailAccountsAsPerUserName"
        Dim dictionary As New Dictionary(Of String, Object)
        ' UserId is added exactly as given, so a Nothing value goes into the dictionary unchanged,
        ' and its handling is then up to SqlHelper.
        dictionary.Add("@UserId", UserId)
        dictionary.Add("@GUID", GUID)
        Return objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary)
    End Function

End Class
