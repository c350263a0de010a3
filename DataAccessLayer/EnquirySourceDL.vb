Imports System.Data.SqlClient
Public Class EnquirySourceDL

    ''' <summary>
    ''' Both methods share this one helper, created with each EnquirySourceDL instance.
    ''' </summary>
    Private mobjDataAccessLayer As New SqlHelper

    ''' <summary>
    ''' Only the first result set is returned; any later sets the procedure sends are dropped.
    ''' </summary>
    Public Function GetAllEnquirySources(ByVal intGUID As Integer) As DataTable

        Dim dsRecords As DataSet

        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        dsRecords = mobjDataAccessLayer.GetMultipleResultSets("SP_Web_Get_EnquirySources", params)
        Return dsRecords.Tables(0)
    End Function

    ''' <summary>
    ''' Calls the same procedure as GetAllEnquirySources with the source id added, so picking out
    ''' the one source is left to the procedure.
    ''' </summary>
    Public Function GetEnquirySource(ByVal intEnquirySourceID As Integer, ByVal intGUID As Integer) As DataTable

        Dim dsRecords As DataSet

        Dim params As New Dictionary(Of String, Object)
        params.Add("@EnquirySourceID", intEnquirySourceID)
        params.Add("@GUID", intGUID)

        dsRecords = mobjDataAccessLayer.GetMultipleResultSets("SP_Web_Get_EnquirySources", params)

        ' Tables(0) throws if the DataSet holds no tables, rather than giving an empty table.
        Return dsRecords.Tables(0)

    End Function

End Class
