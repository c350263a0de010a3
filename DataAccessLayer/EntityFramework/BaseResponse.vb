Namespace Global.EntityFramework
    Public Class BaseResponse
        Public Property IsSuccess As Boolean
        Public Property ClientMessage As String
        ''' <summary>
        ''' Data is Object, so callers cast it to the payload type they expect.
        ''' </summary>
        Public Property Data As Object
    End Class
End Namespace
