Namespace Global.EntityFramework
    ''' <summary>
    ''' ProjectNumber is a String here, while Building and Wing1 type Projno as Object.
    ''' </summary>
    Public Class Project
        Public Property ProjectNumber As String
        Public Property ProjectName As String
    End Class
End Namespace
