''' <summary>
''' Reads task data through stored procedures run by one shared SqlHelper instance, passing named
''' parameters in a dictionary and using only the first table of the returned DataSet.
''' GetTaskDetails and GetTasksForProject turn rows into EntityFramework.Task objects through
''' CreateTask. GetTaskDetails yields Nothing when no DataSet or no row comes back.
''' GetTasksForProject yields an empty list rather than Nothing. The two task-assignment methods
''' hand the raw first table to the caller instead of mapping it.
''' </summary>
Public Class TaskDL
    Private mobjSqlHelper As New SqlHelper

    Public Function GetTaskDetails(ByVal intTaskNumber As Integer) As EntityFramework.Task
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@TaskNo", intTaskNumber)
        Dim dsTask As DataSet = mobjSqlHelper.GetMultipleResultSets("SP_Web_HighriseSales_GetTaskDetails", dictParams)
        If dsTask IsNot Nothing Then
            Dim dtTaskDetails As DataTable = dsTask.Tables(0)
            ' If several rows come back, only the first becomes the task.
            If dtTaskDetails.Rows.Count > 0 Then
                Dim objTask As EntityFramework.Task = CreateTask(dtTaskDetails.Rows(0))
                Return objTask
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If

    End Function

    Public Function GetTasksForProject(ByVal intProjectNumber As Integer) As List(Of EntityFramework.Task)
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@ProjectNO", intProjectNumber)
        Dim dsTasksForProjects As DataSet = mobjSqlHelper.GetMultipleResultSets("SP_Web_HighriseSales_GetTasksForProject", dictParams)
        Dim lstTasks As New List(Of EntityFramework.Task)
        If dsTasksForProjects IsNot Nothing Then
            Dim dtTaskDetails As DataTable = dsTasksForProjects.Tables(0)
            ' One task per row, in the order the procedure returns them.
            For Each drTasks As DataRow In dtTaskDetails.Rows
                lstTasks.Add(CreateTask(drTasks))
            Next
        End If
        Return lstTasks
    End Function
    Private Function CreateTask(ByVal objDrTaskDetails As DataRow) As EntityFramework.Task
        Dim objTask As New EntityFramework.Task
        ' Columns are read by name, so every procedure whose rows reach this method must return
        ' all eight columns named here.
        objTask.TaskNo = objDrTaskDetails("TaskNO")
        objTask.tasknm = objDrTaskDetails("TaskNM")
        objTask.is_started = objDrTaskDetails("is_Started")
        objTask.is_Completed = objDrTaskDetails("is_Completed")
        objTask.Start_Date = objDrTaskDetails("StartDate")
        objTask.finish_date = objDrTaskDetails("FinishDate")
        objTask.actualstart_date = objDrTaskDetails("ActualStartDate")
        objTask.Completion_date = objDrTaskDetails("CompletionDate")
        Return objTask
    End Function
#Region "Functions Related to Task Assignment Page"
    Public Function GetFirstLevelTasks(ByVal intProjectNo As Integer) As DataTable
        Dim dictParams As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        dictParams.Add("@projectNo", intProjectNo)
        Dim dsFirstLevelTasks As DataSet = mobjSqlHelper.GetMultipleResultSets("SP_GetFirstLevelTasks", dictParams)
        ' The first result table is returned as is, and the caller handles its columns.
        Return dsFirstLevelTasks.Tables(0)
    End Function
    Public Function GetChildTasks(ByVal intProjectNo As Integer, ByVal intParentTaskNo As Integer) As DataTable
        Dim dictParams As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        dictParams.Add("@projectNo", intProjectNo)
        ' The parent task number limits the result to that task's children within the project.
        dictParams.Add("@parentTaskNo", intParentTaskNo)
        Dim dsFirstLevelTasks As DataSet = mobjSqlHelper.GetMultipleResultSets("SP_GetChildTasks", dictParams)
        Return dsFirstLevelTasks.Tables(0)
    End Function
#End Region

End Class
