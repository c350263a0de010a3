Namespace Global.BusinessLogicLayer
    ''' <summary>
    ''' Element type of the list IEvents.GetEventsList returns; Id is Object, Name a String.
    ''' </summary>
    Public Class Events
        Public Property Id As Object
        Public Property Name As String
    End Class
End Namespace
