Namespace Global.BusinessLogicLayer
    ''' <summary>
    ''' Every property is Object, so any value, DBNull included, can be stored and readers must
    ''' cast.
    ''' </summary>
    Public Class Contact
        Public Property ContactId As Object
        Public Property Name As Object
        Public Property MobileNo As Object
        Public Property EmailId As Object
        Public Property AlertType As Object
    End Class
End Namespace
