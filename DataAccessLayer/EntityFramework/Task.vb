Namespace Global.EntityFramework
    ''' <summary>
    ''' Task has the same name as System.Threading.Tasks.Task, so code that imports both namespaces
    ''' must qualify it. All of its flags and dates are Object.
    ''' </summary>
    Public Class Task
        Public Property TaskNo As Object
        Public Property tasknm As Object
        Public Property is_started As Object
        Public Property is_Completed As Object
        Public Property Start_Date As Object
        Public Property finish_date As Object
        Public Property actualstart_date As Object
        Public Property Completion_date As Object
    End Class
End Namespace
