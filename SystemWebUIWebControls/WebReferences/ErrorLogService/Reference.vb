Namespace Global.ErrorLogService

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ErrorLogServiceSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class ErrorLogService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        '''<remarks>The service's address is the appSettings entry "ErrorLogService".</remarks>
        Public Sub New()
            MyBase.New
            ' The address is taken from the "ErrorLogService" appSettings key once, during
            ' construction.
            Me.Url = System.Configuration.ConfigurationManager.AppSettings("ErrorLogService")
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/WriteErrorLog", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WriteErrorLog(ByVal struct As ErrorMessage, ByVal IsMailRequired As Boolean) As Boolean
            ' struct and IsMailRequired are sent in that order; every ErrorMessage property is
            ' written, because none of them has a Specified flag.
            Dim results() As Object = Me.Invoke("WriteErrorLog", New Object() {struct, IsMailRequired})
            ' The Boolean reply is unboxed from results(0), so a reply that is not a Boolean makes
            ' this cast throw.
            Return CType(results(0), Boolean)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetErrorLogDetails", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetErrorLogDetails(ByVal moduleName As String, ByVal ErrorMessageId As Integer, ByVal fromdate As Date, ByVal todate As Date, ByVal moduleVersion As String, ByVal ErrorMessage As String) As System.Data.DataTable
            ' fromdate and todate go out as XML dateTime values, and the six arguments must stay
            ' in signature order to match the method's parameters.
            Dim results() As Object = Me.Invoke("GetErrorLogDetails", New Object() {moduleName, ErrorMessageId, fromdate, todate, moduleVersion, ErrorMessage})
            Return CType(results(0), System.Data.DataTable)
        End Function
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class ErrorMessage
        ''' <summary>
        ''' ErrorMessageID and ErrorMessageDate are value types, so when a caller leaves them unset
        ''' they are still sent, as 0 and as Date's default value.
        ''' </summary>
        Public Property ErrorMessageID As Integer
        Public Property ErrorHostAddress As String
        Public Property ErrorMessageDate As Date
        Public Property ErrorMessageDescription As String
        Public Property ModuleName As String
        Public Property ModuleVersion As String
        Public Property ProductName As String
        Public Property ProductVersion As String
    End Class
End Namespace
