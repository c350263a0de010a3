''' <summary>
''' Drives the started program through its web-service endpoints. A fixed greeting is posted first,
''' then an employee lookup whose stored-procedure rows are scripted through the shared Program
''' fixture. The test checks the JSON the service returns and the parameter value the procedure
''' received.
''' </summary>
<Collection("Program")>
Public Class StartTests
    Private ReadOnly App As Program

    Public Sub New(ByVal app As Program)
        Me.App = app
    End Sub

    <Fact>
    Public Sub TheStartedProgramAnswersItsWebServicesFromTheDatabase()
        Assert.Equal("Hello World", App.Post("Notifcationservice.asmx/HelloWorld", "{}").ToString())
        App.Answer("SP_Web_GetEmployees", "[[{'GUID':5,'Emp_Name':'Asha'},{'GUID':6,'Emp_Name':'Ravi'}]]")
        Dim employees = Newtonsoft.Json.Linq.JObject.Parse(App.Post("CommonService.asmx/GetEmployees", "{'GUID':'5'}").ToString())
        ' Two rows are scripted, but only the row with GUID 5 is expected in "Table".
        Assert.Equal("[{""GUID"":5,""Emp_Name"":""Asha""}]", employees("Table").ToString(Newtonsoft.Json.Formatting.None))
        ' The GUID posted as the string '5' reaches the procedure as the long 5.
        Assert.Equal(5L, App.Sent("SP_Web_GetEmployees", "@GUID"))
    End Sub
End Class
