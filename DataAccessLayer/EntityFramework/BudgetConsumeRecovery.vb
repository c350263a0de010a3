Namespace Global.EntityFramework
    ''' <summary>
    ''' TaskNo, Ref_Type, Ref_Id, WB_Id and Amount each have a Boolean ...Specified partner, the
    ''' naming XmlSerializer reads to decide whether to write that value; Remark, UserName and
    ''' CompName have none.
    ''' </summary>
    Public Class BudgetConsumeRecovery
        Public Property TaskNo As Integer
        Public Property TaskNoSpecified As Boolean
        Public Property Ref_Type As BudgetRefType
        Public Property Ref_TypeSpecified As Boolean
        Public Property Ref_Id As Integer
        Public Property Ref_IdSpecified As Boolean
        Public Property Remark As String
        Public Property UserName As Object
        Public Property CompName As Object
        Public Property WB_Id As Integer
        Public Property WB_IdSpecified As Boolean
        Public Property Amount As Decimal
        Public Property AmountSpecified As Boolean
    End Class
End Namespace
