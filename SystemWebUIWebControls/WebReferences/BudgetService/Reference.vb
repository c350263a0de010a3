Namespace Global.EntityFramework.BudgetService

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="BudgetServicesSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class BudgetServices
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        '''<remarks>The service's address is the appSettings entry "BudgetServices".</remarks>
        Public Sub New()
            MyBase.New
            ' Url comes from the "BudgetServices" appSettings key when the proxy is constructed;
            ' later edits to that key do not reach proxies that already exist.
            Me.Url = System.Configuration.ConfigurationManager.AppSettings("BudgetServices")
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetBudgetBalanceSingle", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBudgetBalanceSingle(ByVal budgetId As Integer, ByVal IsReleased As Boolean) As BalanceBudgetEntity
            ' The reply is deserialized straight into BalanceBudgetEntity, which carries the
            ' IsSuccess and ClientMessage it inherits from BaseResponse beside the balance fields.
            Dim results() As Object = Me.Invoke("GetBudgetBalanceSingle", New Object() {budgetId, IsReleased})
            Return CType(results(0), BalanceBudgetEntity)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetBudgetBalanceMultiple", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBudgetBalanceMultiple(ByVal budgetIds As String) As BudgetBalanceResponse
            ' budgetIds is a single string and not an array; the service answers one
            ' BudgetBalanceResponse, with the per-budget results in lstBalanceBudget.
            Dim results() As Object = Me.Invoke("GetBudgetBalanceMultiple", New Object() {budgetIds})
            Return CType(results(0), BudgetBalanceResponse)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ConsumeBudgetSingle", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConsumeBudgetSingle(ByVal consumeBudget As BudgetConsumeRecovery) As BaseResponse
            ' Which fields of consumeBudget reach the service depends on its Specified flags, so a
            ' caller that fills a value but not its flag sends nothing for that field.
            Dim results() As Object = Me.Invoke("ConsumeBudgetSingle", New Object() {consumeBudget})
            Return CType(results(0), BaseResponse)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ConsumeBudgetMultiple", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConsumeBudgetMultiple(ByVal consumeBudgets As BudgetConsumeRecovery()) As BaseResponse
            ' The array is written as a sequence of BudgetConsumeRecovery elements, and one
            ' BaseResponse answers the whole batch rather than one reply per entry.
            Dim results() As Object = Me.Invoke("ConsumeBudgetMultiple", New Object() {consumeBudgets})
            Return CType(results(0), BaseResponse)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetBudgetConfig", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBudgetConfig(ByVal ProjNo As Integer, ByVal IsActive As Boolean) As BudgetLockResponse
            ' The Integer Use_BudgetLock in the reply is meant to be read against the BudgetLock
            ' enum values.
            Dim results() As Object = Me.Invoke("GetBudgetConfig", New Object() {ProjNo, IsActive})
            Return CType(results(0), BudgetLockResponse)
        End Function
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BalanceBudgetEntity)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BudgetBalanceResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BudgetLockResponse))>  _
    Partial Public Class BaseResponse
        ''' <summary>
        ''' The XmlInclude attributes on BaseResponse let XmlSerializer build the three derived
        ''' types when the XML names one of them with xsi:type; a new derived response type needs
        ''' its own XmlInclude here.
        ''' </summary>
        Public Property IsSuccess As Boolean
        Public Property ClientMessage As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class BalanceBudgetEntity
        Inherits BaseResponse
        ''' <summary>
        ''' Release_Balance_Budget is a Decimal, so amounts keep their exact decimal digits through
        ''' serialization.
        ''' </summary>
        Public Property Release_Balance_Budget As Decimal
        Public Property ValidTill_Date As Date
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class BudgetBalanceResponse
        Inherits BaseResponse
        ''' <summary>
        ''' Each entry is a full BalanceBudgetEntity, so every entry carries its own IsSuccess and
        ''' ClientMessage beside the outer response's pair.
        ''' </summary>
        Public Property lstBalanceBudget As BalanceBudgetEntity()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class BudgetLockResponse
        Inherits BaseResponse
        Public Property Use_BudgetLock As Integer
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class BudgetConsumeRecovery
        ''' <summary>
        ''' XmlSerializer writes TaskNo only when TaskNoSpecified is True, and XmlIgnore keeps the
        ''' flag itself out of the XML, so setting TaskNo to 5 while the flag stays False sends no
        ''' TaskNo element at all.
        ''' </summary>
        Public Property TaskNo As Integer
        <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property TaskNoSpecified As Boolean
        Public Property Ref_Id As Integer
        <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property Ref_IdSpecified As Boolean
        ''' <summary>
        ''' Ref_Type is an enum, so XmlSerializer writes it by member name rather than by number,
        ''' and it also depends on Ref_TypeSpecified being True.
        ''' </summary>
        Public Property Ref_Type As Global.EntityFramework.BudgetRefType
        <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property Ref_TypeSpecified As Boolean
        ''' <summary>
        ''' Remark, UserName and CompName have no Specified flags; their presence in the request
        ''' follows only from their own values.
        ''' </summary>
        Public Property Remark As String
        Public Property UserName As String
        Public Property CompName As String
        Public Property WB_Id As Integer
        <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property WB_IdSpecified As Boolean
        ''' <summary>
        ''' Amount follows the same rule as the other value fields: a caller must set
        ''' AmountSpecified as well, or the amount is left out of the request.
        ''' </summary>
        Public Property Amount As Decimal
        <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property AmountSpecified As Boolean
    End Class

    '''<remarks>The lock codes of GetBudgetConfig's Use_BudgetLock.</remarks>
    Public Enum BudgetLock
        ''' <summary>
        ''' Use_BudgetLock arrives as an Integer, so a comparison needs CInt on the enum member or a
        ''' cast of the received value.
        ''' </summary>
        CBORBudgetLock = 1
        BillBudgetLock = 2
    End Enum
End Namespace
