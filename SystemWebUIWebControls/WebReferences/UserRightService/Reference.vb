Namespace Global.UserRightService

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="UserRightServiceSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class UserRightService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        '''<remarks>The service's address is the appSettings entry "UserRightService".</remarks>
        Public Sub New()
            MyBase.New
            ' Url is read from the "UserRightService" appSettings key when the proxy is built;
            ' later changes to the key do not affect instances that already exist.
            Me.Url = System.Configuration.ConfigurationManager.AppSettings("UserRightService")
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMenuListByRoleId", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMenuListByRoleId(ByVal roleId As String, ByVal rightType As Integer, ByVal menu_Type As Integer) As System.Data.DataTable
            ' roleId, rightType and menu_Type are sent in that order, and the wrapped literal
            ' style uses each parameter's name as the element name, so renaming a parameter
            ' changes the request.
            Dim results() As Object = Me.Invoke("GetMenuListByRoleId", New Object() {roleId, rightType, menu_Type})
            Return CType(results(0), System.Data.DataTable)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetRoleIdForUser", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRoleIdForUser(ByVal roleName As String) As System.Guid
            ' The service's answer is returned as a System.Guid rather than a string, so callers
            ' must convert it before passing it as a roleId string to other operations.
            Dim results() As Object = Me.Invoke("GetRoleIdForUser", New Object() {roleName})
            ' CType here unboxes a Guid; a reply of any other type would make the cast throw.
            Return CType(results(0), System.Guid)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetProcessListByUserId", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetProcessListByUserId(ByVal userId As String, ByVal Right_Type As Integer, ByVal Ref_Id As Integer, ByVal Right_Id As Integer) As System.Data.DataTable
            ' Right_Type, Ref_Id and Right_Id are all integers and are always written, so a caller
            ' cannot leave one of them out.
            Dim results() As Object = Me.Invoke("GetProcessListByUserId", New Object() {userId, Right_Type, Ref_Id, Right_Id})
            Return CType(results(0), System.Data.DataTable)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetModuleListByRoleId", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetModuleListByRoleId(ByVal roleId As String, ByVal right_Id As Integer) As System.Data.DataTable
            ' Together with GetModuleListByUserId, this takes the same right_Id; the two differ
            ' only in whether the first argument is a role id or a user id.
            Dim results() As Object = Me.Invoke("GetModuleListByRoleId", New Object() {roleId, right_Id})
            Return CType(results(0), System.Data.DataTable)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetModuleListByUserId", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetModuleListByUserId(ByVal Userid As String, ByVal right_Id As Integer) As System.Data.DataTable
            ' Userid keeps its lower-case spelling, and that spelling is the element name the
            ' service receives.
            Dim results() As Object = Me.Invoke("GetModuleListByUserId", New Object() {Userid, right_Id})
            Return CType(results(0), System.Data.DataTable)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/LoadModuleWiseMenu", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoadModuleWiseMenu(ByVal ModuleId As Integer, ByVal UserId As String, ByVal LicenseKey As String) As System.Data.DataTable
            ' LicenseKey travels as the third argument; CommonService's LoadMenu passes the
            ' session's license key through this call.
            Dim results() As Object = Me.Invoke("LoadModuleWiseMenu", New Object() {ModuleId, UserId, LicenseKey})
            Return CType(results(0), System.Data.DataTable)
        End Function
    End Class
End Namespace
