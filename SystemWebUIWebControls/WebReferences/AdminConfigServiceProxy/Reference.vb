Namespace Global.AdminConfigServiceProxy

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="AdminConfigServiceSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class AdminConfigService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        '''<remarks>The service's address is the appSettings entry "AdminConfigService".</remarks>
        Public Sub New()
            MyBase.New
            ' Url is read once, when the proxy is built, so a changed appSettings entry reaches
            ' only proxies created afterwards, and a missing entry leaves Url as Nothing.
            Me.Url = System.Configuration.ConfigurationManager.AppSettings("AdminConfigService")
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckLoginStatus", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckLoginStatus(ByVal UserID As String) As System.Data.DataTable
            ' Invoke matches this array to the method's parameters by position, and the wrapped
            ' literal style uses each parameter's name as the element name in the request, so
            ' reordering the array or renaming UserID changes what the service receives.
            Dim results() As Object = Me.Invoke("CheckLoginStatus", New Object() {UserID})
            ' results(0) holds the operation's return value; a SOAP fault from the service is
            ' raised by Invoke as an exception, so it never reaches this cast.
            Return CType(results(0), System.Data.DataTable)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSubscribedModules", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSubscribedModules(ByVal guid As Integer, ByVal RoleId As String) As System.Data.DataTable
            ' guid goes out as an integer and RoleId as a string, in that order; swapping the two
            ' in the array would send each value under the other's element.
            Dim results() As Object = Me.Invoke("GetSubscribedModules", New Object() {guid, RoleId})
            Return CType(results(0), System.Data.DataTable)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetModuleVirtualDirectory", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetModuleVirtualDirectory(ByVal ModuleId As Integer) As String
            ' If results(0) is Nothing, CType to String returns Nothing instead of throwing, so
            ' callers should check for it before they build a path from it.
            Dim results() As Object = Me.Invoke("GetModuleVirtualDirectory", New Object() {ModuleId})
            Return CType(results(0), String)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetModuleList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetModuleList() As System.Data.DataTable
            ' An empty argument array still sends the operation's wrapper element, so the service
            ' is called with no parameters.
            Dim results() As Object = Me.Invoke("GetModuleList", New Object() {})
            Return CType(results(0), System.Data.DataTable)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateLoginStatus", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateLoginStatus(ByVal UserId As String, ByVal LoginStatus As Boolean, ByVal GUID As Integer, ByVal IpAddress As String, ByVal MachineName As String, ByVal Browser As String, ByVal OperatingSystem As String, ByVal Remarks As String, ByVal LogID As String, ByVal MODULE_ID As Integer) As String
            ' The ten values are sent in signature order; LoginStatus, GUID and MODULE_ID are
            ' value types, so they are written even when a caller leaves them at their defaults.
            Dim results() As Object = Me.Invoke("UpdateLoginStatus", New Object() {UserId, LoginStatus, GUID, IpAddress, MachineName, Browser, OperatingSystem, Remarks, LogID, MODULE_ID})
            Return CType(results(0), String)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetModuleSubscriptionByGUID", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetModuleSubscriptionByGUID(ByVal GUID As Integer, ByVal moduleID As String) As System.Data.DataTable
            ' moduleID is a String here, while GetModuleVirtualDirectory takes its module id as an
            ' Integer, so callers convert the id differently for each operation.
            Dim results() As Object = Me.Invoke("GetModuleSubscriptionByGUID", New Object() {GUID, moduleID})
            Return CType(results(0), System.Data.DataTable)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSubscribedModulesByUserId", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSubscribedModulesByUserId(ByVal UserId As String) As System.Data.DataTable
            ' This takes the same single string argument as CheckLoginStatus and returns the
            ' service's table unchanged.
            Dim results() As Object = Me.Invoke("GetSubscribedModulesByUserId", New Object() {UserId})
            Return CType(results(0), System.Data.DataTable)
        End Function
    End Class
End Namespace
