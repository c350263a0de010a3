Imports Newtonsoft.Json.Linq

''' <summary>
''' A fresh data folder of the SQL Server stand-in: what its procedures answer, and its journal.
''' </summary>
Public MustInherit Class DataFolder
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "standin-" & Guid.NewGuid().ToString("N"))

    ''' <summary>Writes a procedure's data file; JSON may use single quotes.</summary>
    Public Sub Answer(ByVal procedure As String, ByVal json As String)
        File.WriteAllText(Path.Combine(Folder, procedure & ".json"), JToken.Parse(json).ToString())
    End Sub

    ''' <summary>The parameters of the last call of a procedure (its name after any database, schema or service), from the journal.</summary>
    Public Function LastCall(ByVal procedure As String) As JObject
        Return File.ReadAllLines(Path.Combine(Folder, "journal.jsonl")).Select(Function(line) JObject.Parse(line)).
            Last(Function(entry) String.Equals(entry("proc").ToString().Split("."c).Last().Trim("["c, "]"c), procedure.Split("."c).Last(), StringComparison.OrdinalIgnoreCase))("params")
    End Function

    ''' <summary>One parameter's value in the last call of a procedure.</summary>
    Public Function Sent(ByVal procedure As String, ByVal parameter As String) As Object
        Return CType(LastCall(procedure)(parameter), JValue).Value
    End Function

    ''' <summary>The journal's entries, procedure names only.</summary>
    Public Function Journal() As String()
        Return File.ReadAllLines(Path.Combine(Folder, "journal.jsonl")).Select(Function(line) JObject.Parse(line)("proc").ToString()).ToArray()
    End Function

    ''' <summary>Answers each procedure with one row naming it, and checks that its call returns that row.</summary>
    Public Sub AnswersEach(Of T)(ByVal calls As Dictionary(Of String, Func(Of T)))
        For Each procedureCall In calls
            Answer(procedureCall.Key.Split("."c).Last(), "[[{'Label':'" & procedureCall.Key & "'}]]")
            Assert.Equal({procedureCall.Key}, Values(procedureCall.Value.Invoke(), "Label"))
        Next
    End Sub

End Class

''' <summary>
''' Starts the SQL Server stand-in once for the tests of the "Database" collection, on a free port
''' with a fresh data folder, and points SqlHelper at it as the program does.
''' </summary>
Public Class Database
    Inherits DataFolder
    Implements IDisposable
    Private ReadOnly Server As SqlServer.Server

    Public Sub New()
        Server = New SqlServer.Server(0, Folder)
        Server.Start()
        DataAccessLayer.SqlHelper.strConnectionString = "Data Source=127.0.0.1," & Server.Port & ";Initial Catalog=highriseSales;User ID=sa;Password=standin"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Stop()
        Directory.Delete(Folder, True)
    End Sub
End Class

Public Module Rows
    ''' <summary>The values of one column of the first table.</summary>
    Public Function Values(ByVal result As Object, ByVal column As String) As Object()
        Dim table As DataTable = If(TypeOf result Is DataSet, CType(result, DataSet).Tables(0), CType(result, DataTable))
        Return table.Rows.Cast(Of DataRow)().Select(Function(r) r(column)).ToArray()
    End Function
End Module

<CollectionDefinition("Database")>
Public Class DatabaseCollection
    Implements ICollectionFixture(Of Database)
End Class
