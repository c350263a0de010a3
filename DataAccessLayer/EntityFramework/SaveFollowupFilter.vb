Namespace Global.EntityFramework
    Public Class SaveFollowupFilter
        Public Property FollowUp_Id As Object
        ''' <summary>
        ''' FollowUp_Date and Reminder_Date are String while the rest are Object, so the dates
        ''' travel as text in whatever format the caller supplies.
        ''' </summary>
        Public Property FollowUp_Date As String
        Public Property Employee_Id As Object
        Public Property Followup_Mode_Id As Object
        Public Property Remark As Object
        Public Property GUID As Object
        Public Property Ref_Type As Object
        Public Property Ref_Id As Object
        ''' <summary>
        ''' Reminder_Flag is Object, and nothing in this class ties it to the Reminder fields that
        ''' follow.
        ''' </summary>
        Public Property Reminder_Flag As Object
        Public Property Reminder_Date As String
        Public Property Reminder_Remark As Object
        Public Property Reminder_Employee_Id As Object
    End Class
End Namespace
