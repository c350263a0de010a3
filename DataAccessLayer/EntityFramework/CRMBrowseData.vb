Namespace Global.EntityFramework
    ''' <summary>
    ''' Every member is Object, so any value, including Nothing or DBNull, can be assigned without
    ''' conversion or type checking.
    ''' </summary>
    Public Class CRMBrowseData
        Public Property GUID As Object
        Public Property Login_User As Object
        Public Property Ref_Types As Object
        Public Property Search_Name As Object
        Public Property Search_Mobile As Object
        Public Property Search_Email As Object
        Public Property Browse_As As Object
        Public Property From_Date As Object
        Public Property To_Date As Object
        Public Property Employee_Id As Object
        Public Property DND_YNA As Object
        ''' <summary>
        ''' PageIndex and PageSize are Object too, so any numeric check or conversion is left to the
        ''' code that reads them.
        ''' </summary>
        Public Property PageIndex As Object
        Public Property PageSize As Object
    End Class
End Namespace
