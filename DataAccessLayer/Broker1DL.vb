Imports System.Data
Imports System.Data.SqlClient
Imports System
Imports Microsoft.VisualBasic

Public Class Broker1DL


    Public Function GetBrokerList() As List(Of Object)
        Dim table As New DataTable
        Dim BrokerList As New List(Of BusinessLogicLayer.Broker)
        Dim Result As New List(Of Object)
        Dim SP_Name As String = "SP_Web_GetBrokerList"
        Dim sqlhelper As New SqlHelper
        ' This first instance is never used, because the loop replaces it with a new object for
        ' each row.
        Dim broker As New BusinessLogicLayer.Broker
        Dim Params As Dictionary(Of String, Object) = Nothing
        ' No parameters are sent, and only the first table is read.
        table = sqlhelper.GetMultipleResultSets(SP_Name, Params).Tables(0)
        For Each dr As DataRow In table.Rows
            broker = New BusinessLogicLayer.Broker
            broker.Id = CInt(dr.Item("Broker_id"))
            ' CInt and CStr throw on DBNull, so a null id or name stops the whole load.
            broker.Name = CStr(dr.Item("Broker_Name"))
            BrokerList.Add(broker)
        Next
        ' The broker list is wrapped as the only element of an Object list, so callers must cast
        ' Result(0).
        Result.Add(BrokerList)
        Return Result
    End Function
End Class
