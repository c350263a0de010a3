Namespace Global.EntityFramework
    ''' <summary>
    ''' Eid is Double while the other Ids are Integer, and the employee, site visit and booking
    ''' fields are Object.
    ''' </summary>
    Public Class Followup
        Public Property Eid As Double
        ''' <summary>
        ''' Date is a value type, so an unset Fdate, NextFdate or StageChangeDate holds
        ''' Date.MinValue and never Nothing.
        ''' </summary>
        Public Property Fdate As Date
        Public Property NextFdate As Date
        Public Property Remark1 As String
        Public Property Remark2 As String
        Public Property Remark3 As String
        Public Property Followup_id As Integer
        ''' <summary>
        ''' Integer Ids default to 0 when not assigned, so an Id of 0 cannot be told apart from one
        ''' that was never set.
        ''' </summary>
        Public Property ProspectGrade_Id As Integer
        Public Property EnquiryStage_Id As Integer
        Public Property StageChangeRemark As String
        Public Property StageChangeDate As Date
        ''' <summary>
        ''' Unlike the Integer Ids above, Employee_Id and NextEmployee_Id are Object, so they can
        ''' hold Nothing or DBNull.
        ''' </summary>
        Public Property Employee_Id As Object
        Public Property NextEmployee_Id As Object
        Public Property Status As Integer
        Public Property Site_Visit1 As Object
        Public Property Site_Visit2 As Object
        Public Property Site_Visit3 As Object
        Public Property Final_Result As Object
        Public Property Final_Remark As Object
        Public Property GTC As Object
        Public Property Custtype As Object
        Public Property KindOfCust As Object
        Public Property Booked As Object
        Public Property Booking_Date As Object
    End Class
End Namespace
