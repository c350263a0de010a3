Namespace Global.BusinessLogicLayer
    Public Class ContactType
        Public Property ContactTypeId As Object
        Public Property TypeName As Object
        ''' <summary>
        ''' Same name and Object type as ContactCategory.CategoryId.
        ''' </summary>
        Public Property CategoryId As Object
    End Class
End Namespace
