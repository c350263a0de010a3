Namespace Global.BusinessLogicLayer
    Public Class ContactCategory
        ''' <summary>
        ''' Object-typed, matching the CategoryId property that ContactType also carries.
        ''' </summary>
        Public Property CategoryId As Object
        Public Property CategoryName As String
    End Class
End Namespace
