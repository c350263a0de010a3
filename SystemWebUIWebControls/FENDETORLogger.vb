' Appends timestamped lines to a daily log file in the AppLog folder under the application's
' physical path, through one lazily created instance. GetInstance creates that instance under a
' lock, and WriteToFile takes the same lock around the file write, so concurrent requests in this
' process do not interleave lines. The setter of GetInstance discards its value.
Imports Microsoft.VisualBasic
Imports System.IO
Imports System
Imports System.Web.Hosting
Imports System.Web

Public Class FENDETORLogger
    Public IsTrackActive As Boolean = False
    Private Shared logInstance As FENDETORLogger = Nothing
    Private Shared ReadOnly padlock As New Object()
    Public Shared Property GetInstance() As FENDETORLogger
        Get
            SyncLock padlock
                If logInstance Is Nothing Then
                    logInstance = New FENDETORLogger()
                End If
                Return logInstance
            End SyncLock
        End Get
        Set(value As FENDETORLogger)

        End Set
    End Property

    Public Sub WriteToFile(ByVal strContent As String)
        ' The folder is created first so that File.CreateText below succeeds on the first write.
        Dim folderPath As String = HostingEnvironment.ApplicationPhysicalPath & "AppLog"
        If Not Directory.Exists(folderPath) Then
            Directory.CreateDirectory(folderPath)
        End If

        ' The file name carries the current date, so a new file starts each day; the name ends in
        ' " FENDETORLog.log".
        Dim logPath As String = HostingEnvironment.ApplicationPhysicalPath & "\AppLog\" & [String].Format("{0:yyyy-MM-dd}", DateTime.Now) & " FENDETORLog" & ".log"

        ' This reads session state, so it must run within a request that has a session. When a
        ' username is set, each line reads "timestamp __ username : message".
        If Not [String].IsNullOrEmpty(HttpContext.Current.Session("username")) Then
            strContent = HttpContext.Current.Session("username") & " : " & strContent
        End If

        Dim allInput As String = [String].Format("{0:yyyy-MM-dd HH:mm:ss} __ {1}", DateTime.Now, strContent)

        SyncLock padlock
            ' The first write of the day creates the file, and later writes append to it.
            If Not File.Exists(logPath) Then
                ' Create a file to write to. 
                Using newFile As StreamWriter = File.CreateText(logPath)
                    newFile.WriteLine(allInput)
                End Using
            Else
                Using newFile As StreamWriter = File.AppendText(logPath)
                    newFile.WriteLine(allInput)
                End Using
            End If
        End SyncLock
    End Sub

End Class
