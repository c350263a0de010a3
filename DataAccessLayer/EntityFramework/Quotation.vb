Namespace Global.EntityFramework
    ''' <summary>
    ''' Every field is Object, so Amount, Agg_Value and Quotation_Date have no type checking and
    ''' must be converted before any arithmetic or date use.
    ''' </summary>
    Public Class Quotation
        Public Property UnitID As Object
        Public Property UserName As Object
        Public Property HostName As Object
        Public Property QuotationID As Object
        Public Property InstallmentID As Object
        Public Property IsSchedule As Object
        Public Property PaymentType As Object
        Public Property PaymentDate As Object
        Public Property TaskNo As Object
        Public Property Remarks As Object
        Public Property Amount As Object
        Public Property Quotation_Date As Object
        Public Property EnquiryID As Object
        Public Property Agg_Value As Object
        ''' <summary>
        ''' Remark and Remarks are separate properties, and setting one leaves the other unchanged.
        ''' </summary>
        Public Property Remark As Object
    End Class
End Namespace
