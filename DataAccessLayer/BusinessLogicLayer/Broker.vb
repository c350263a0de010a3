Namespace Global.BusinessLogicLayer
    ''' <summary>
    ''' Id is Integer here, unlike the Object-typed ids of most sibling classes.
    ''' </summary>
    Public Class Broker
        Public Property Id As Integer
        Public Property Name As String
    End Class
End Namespace
