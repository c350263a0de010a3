' Reads two lookup lists for a GUID from stored procedures and maps every row to an EnquirySource.
' Both methods follow one path: pass @GUID, take the first table the SqlHelper returns, copy an id
' column and a name column from each row, and wrap the finished list as the sole item of a List(Of
' Object).
Imports System.Data.SqlClient
Imports System.Data
Imports BusinessLogicLayer
Public Class EnquirySource1DL
    Public Function GetEnquierySourceList(ByVal GUID As Integer) As List(Of Object)
        Dim EnquiryList As New List(Of EnquirySource)
        Dim lst As New List(Of Object)
        Dim entEnquiryList As New EnquirySource
        Dim dtEnquiryList As New DataTable
        Dim strSPName As String = "highriseSales..SP_Web_GetEnquierySourceList"
        Dim LeadSourcedataAccess As New SqlHelper
        entEnquiryList = New EnquirySource
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", GUID)
        dtEnquiryList = LeadSourcedataAccess.GetMultipleResultSets(strSPName, params).Tables(0)
        For Each dr As DataRow In dtEnquiryList.Rows
            ' A fresh object per row keeps the entries distinct; reusing one instance would leave
            ' every list entry holding the last row's values.
            entEnquiryList = New EnquirySource
            entEnquiryList.Id = dr("SOEnquiry_Id")
            entEnquiryList.Name = dr("SourceEnquiry")
            EnquiryList.Add(entEnquiryList)
        Next
        ' Callers must cast lst(0): three rows give lst.Count of 1 with three items inside, and no
        ' rows give an empty inner list.
        lst.Add(EnquiryList)
        Return lst
    End Function

    Public Function GetSOIList(ByVal GUID As Integer) As List(Of Object)
        Dim EnquiryList As New List(Of EnquirySource)
        Dim lst As New List(Of Object)
        Dim entEnquiryList As New EnquirySource
        Dim dtEnquiryList As New DataTable
        Dim strSPName As String = "HighriseSales..SP_Web_GetSourceList"
        Dim LeadSourcedataAccess As New SqlHelper
        entEnquiryList = New EnquirySource
        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", GUID)
        dtEnquiryList = LeadSourcedataAccess.GetMultipleResultSets(strSPName, params).Tables(0)
        For Each dr As DataRow In dtEnquiryList.Rows
            entEnquiryList = New EnquirySource
            ' Same mapping as GetEnquierySourceList, but from the Source_id and Source columns;
            ' neither method checks these columns for DBNull.
            entEnquiryList.Id = dr("Source_id")
            entEnquiryList.Name = dr("Source")
            EnquiryList.Add(entEnquiryList)
        Next
        lst.Add(EnquiryList)
        Return lst
    End Function

End Class
