Namespace Global.EntityFramework
    Public Class Wing1
        Public Property Wingno As Integer
        Public Property Wing As String
        Public Property Projno As Object
        Public Property BldgNo As Object
        Public Property Status As Object
        ''' <summary>
        ''' Units is Nothing until assigned, so it must be checked before anything iterates over it.
        ''' </summary>
        Public Property Units As List(Of Unit)
    End Class
End Namespace
