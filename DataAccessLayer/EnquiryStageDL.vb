Imports System.Data.SqlClient
Public Class EnquiryStageDL

    ''' <summary>
    ''' One helper per EnquiryStageDL instance serves both methods.
    ''' </summary>
    Private mobjDataAccessLayer As New SqlHelper

    Public Function GetAllEnquiryStages(ByVal intGUID As Integer) As DataTable

        Dim dsRecords As DataSet

        Dim params As New Dictionary(Of String, Object)
        params.Add("@GUID", intGUID)
        dsRecords = mobjDataAccessLayer.GetMultipleResultSets("SP_Web_Get_EnquiryStages", params)

        Return dsRecords.Tables(0)

    End Function

    Public Function GetEnquiryStage(ByVal intEnquiryStageID As Integer) As DataTable

        Dim dsRecords As DataSet

        Dim params As New Dictionary(Of String, Object)
        params.Add("@EnquiryStageID", intEnquiryStageID)
        dsRecords = mobjDataAccessLayer.GetMultipleResultSets("SP_Web_Get_EnquiryStages", params)

        ' As in GetAllEnquiryStages, any result sets after the first are dropped.
        Return dsRecords.Tables(0)

    End Function

End Class
