Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports Newtonsoft.Json.Linq

''' <summary>
''' Starts the program the README's way, start/start.sh on a free port with its own data folder, for
''' the tests of the "Program" collection, and stops it the way Ctrl-C does.
''' </summary>
Public Class Program
    Inherits DataFolder
    Implements IDisposable
    Public ReadOnly Port As Integer = FreePorts()
    ''' <summary>The probe application (tests/web), served as /probe beside the program.</summary>
    Public ReadOnly Web As String
    Private ReadOnly Start As Process
    Private ReadOnly Cookies As New CookieContainer()

    Public Sub New()
        Dim root = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until File.Exists(Path.Combine(root.FullName, "start", "start.sh"))
            root = root.Parent
        Loop
        Web = Path.Combine(root.FullName, "tests", "web")
        Dim startInfo As New ProcessStartInfo("bash", """" & Path.Combine(root.FullName, "start", "start.sh") & """ " & Port & " """ & Folder & """") With {.UseShellExecute = False}
        startInfo.EnvironmentVariables("START_APPLICATIONS") = "/probe:" & Web
        Start = Process.Start(startInfo)
        Dim started = DateTime.Now
        Do
            Try
                If Post("Notifcationservice.asmx/HelloWorld", "{}") IsNot Nothing Then Exit Do
            Catch ex As WebException When DateTime.Now - started < TimeSpan.FromMinutes(3)
                Threading.Thread.Sleep(500)
            End Try
        Loop
        File.Copy(Path.Combine(root.FullName, "SystemWebUIWebControls", "start.config"), Path.Combine(Web, "start.config"), True)
    End Sub

    ''' <summary>A port that is free together with the two after it, which start.sh takes too.</summary>
    Friend Shared Function FreePorts() As Integer
        Do
            Dim listeners = New TcpListener() {New TcpListener(IPAddress.Loopback, 0)}
            listeners(0).Start()
            Dim port = CType(listeners(0).LocalEndpoint, IPEndPoint).Port
            Try
                listeners = {listeners(0), New TcpListener(IPAddress.Loopback, port + 1), New TcpListener(IPAddress.Loopback, port + 2)}
                listeners(1).Start()
                listeners(2).Start()
                Return port
            Catch ex As SocketException
            Finally
                For Each listener In listeners
                    listener.Stop()
                Next
            End Try
        Loop
    End Function

    ''' <summary>Posts JSON to an operation, keeping the session cookie between calls (or the given session), and returns the answer's "d".</summary>
    Public Function Post(ByVal operation As String, ByVal json As String, Optional ByVal session As CookieContainer = Nothing) As JToken
        Return JObject.Parse(Send(operation, json, If(session, Cookies)).Text)("d")
    End Function

    ''' <summary>What a page answered: its status, where it redirects to, and its text.</summary>
    Public Class Reply
        Public StatusCode As HttpStatusCode
        Public Location As String
        Public Text As String
    End Class

    ''' <summary>Requests a page of the probe application, keeping the given session, without following redirects.</summary>
    Public Function Page(ByVal path As String, Optional ByVal session As CookieContainer = Nothing) As Reply
        Return Send("probe/" & path, Nothing, If(session, New CookieContainer()))
    End Function

    ''' <summary>Requests a path of the program, posting JSON when given, without following redirects.</summary>
    Public Function Send(ByVal path As String, ByVal json As String, ByVal session As CookieContainer) As Reply
        Dim request = CType(WebRequest.Create("http://127.0.0.1:" & Port & "/" & path), HttpWebRequest)
        request.AllowAutoRedirect = False
        request.CookieContainer = session
        If json IsNot Nothing Then
            request.Method = "POST"
            request.ContentType = "application/json; charset=utf-8"
            Dim body = Encoding.UTF8.GetBytes(JToken.Parse(json).ToString())
            Using stream = request.GetRequestStream()
                stream.Write(body, 0, body.Length)
            End Using
        End If
        Using response = CType(request.GetResponse(), HttpWebResponse), reader As New StreamReader(response.GetResponseStream())
            Return New Reply With {.StatusCode = response.StatusCode, .Location = response.Headers("Location"), .Text = reader.ReadToEnd()}
        End Using
    End Function

    ''' <summary>Runs a job of the probe's handler and returns the JSON it answered.</summary>
    Public Function Probe(ByVal job As String, Optional ByVal session As CookieContainer = Nothing) As JToken
        Return JToken.Parse(Page("Probe.ashx?job=" & job, session).Text)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", "-INT " & Start.Id).WaitForExit()
        Start.WaitForExit(30000)
        Directory.Delete(Folder, True)
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of Program)
End Class
