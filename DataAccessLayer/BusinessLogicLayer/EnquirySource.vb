Namespace Global.BusinessLogicLayer
    ''' <summary>
    ''' Both members are Object, so value types are boxed when assigned.
    ''' </summary>
    Public Class EnquirySource
        Public Property Id As Object
        Public Property Name As Object
    End Class
End Namespace
