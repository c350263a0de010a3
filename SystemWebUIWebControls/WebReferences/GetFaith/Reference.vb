Namespace Global.GetFaith

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="GetFaithSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class GetFaith
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        '''<remarks>The service's address is the appSettings entry "GetFaith".</remarks>
        Public Sub New()
            MyBase.New
            ' The address comes from the "GetFaith" appSettings key, read once when the proxy is
            ' constructed.
            Me.Url = System.Configuration.ConfigurationManager.AppSettings("GetFaith")
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckKey", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckKey(ByVal LicenseKey As String, ByVal GUID As String, ByVal InstallationId As String, ByVal Type As Integer) As String
            ' The four values are sent in signature order, with Type as an integer, and the
            ' service's string answer comes back unchanged.
            Dim results() As Object = Me.Invoke("CheckKey", New Object() {LicenseKey, GUID, InstallationId, Type})
            Return CType(results(0), String)
        End Function
    End Class
End Namespace
