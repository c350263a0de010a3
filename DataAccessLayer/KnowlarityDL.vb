''' <summary>
''' Three read-only lookups: a configuration table by GUID, incoming call data by agent number, and
''' a call check by physical number and current call id. The configuration lookup keeps the first
''' table of a multi-set read. The other two use GetSingleTableResultSet with Nothing as its third
''' argument and return its table unchanged.
''' </summary>
Public Class KnowlarityDL
    Dim objsqlhelper As DataAccessLayer.SqlHelper
    Sub New()
        objsqlhelper = New SqlHelper()
    End Sub

    Public Function GetKnowlarityConfiguration(ByVal intGUID As Integer) As DataTable
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        Dim dt As DataTable = objsqlhelper.GetMultipleResultSets("SP_WEB_GetKnowlarityConfiguration", params).Tables(0)
        Return dt
    End Function

    Public Function GetMCubeCallInfo(ByVal agentNumber As String) As DataTable

        Dim params As New Dictionary(Of String, Object)
        params.Add("@AgentNumber", agentNumber)
        Dim dt As DataTable
        dt = objsqlhelper.GetSingleTableResultSet("SP_WEB_GetMCubeIncomingCallData", params, Nothing)

        Return dt
    End Function

    Public Function GetCallDetails(ByVal Physical_No As String, ByVal Current_Call_Id As String) As DataTable

        Dim params As New Dictionary(Of String, Object)
        params.Add("@Physical_No", Physical_No)
        params.Add("@Current_Call_Id", Current_Call_Id)
        Dim dt1 As DataTable
        dt1 = objsqlhelper.GetSingleTableResultSet("SP_Web_CallCenter_CheckCall", params, Nothing)

        Return dt1
    End Function


End Class
