Imports System.Data
Imports System.Data.SqlClient

Public Class AdvertismentDL
    ''' <summary>
    ''' A single helper instance is shared by every method in this class.
    ''' </summary>
    Private mobjSQLHelper As New SqlHelper

    Public Function InsertUpdateRecord(ByVal params As System.Collections.Generic.Dictionary(Of String, Object), ByVal outparams As System.Collections.Generic.List(Of String)) As Integer
        mobjSQLHelper.ExecuteStoredProcedure("SP_Source_InsertUpdate", params, outparams)
        Return CInt(params("@Source_id"))
    End Function

    Public Function DeleteRecord(ByVal params As System.Collections.Generic.Dictionary(Of String, Object)) As Integer
        ' The caller builds the parameters; RemoveSourceOfInformation calls the same procedure
        ' with a dictionary built from one id.
        Return mobjSQLHelper.ExecuteStoredProcedure("SP_Source_Delete", params, Nothing)
    End Function

    Public Function RemoveSourceOfInformation(ByVal intSourceID As Object) As Integer
        Dim Params As New Dictionary(Of String, Object)
        ' The id is typed Object and passed as is, with no conversion.
        Params.Add("@Source_Id", intSourceID)
        Return mobjSQLHelper.ExecuteStoredProcedure("SP_Source_Delete", Params, Nothing)
    End Function

    Public Function GetAllSource(ByVal params As System.Collections.Generic.Dictionary(Of String, Object)) As DataSet
        Return mobjSQLHelper.GetMultipleResultSets("Sp_GetAllSource", params)
    End Function

    Public Function FillDropdown() As DataSet
        ' The procedure is called with no parameters at all (Nothing), not with an empty
        ' dictionary.
        Dim params As System.Collections.Generic.Dictionary(Of String, Object) = Nothing
        Return mobjSQLHelper.GetMultipleResultSets("SP_GetMasterForAdvertisment", params)
    End Function

    Public Function InsertUpdateSourceProject(ByVal params As System.Collections.Generic.Dictionary(Of String, Object)) As Integer
        Return mobjSQLHelper.ExecuteStoredProcedure("SP_Sourceproject_Insert", params, Nothing)
    End Function

    Public Function DeleteSourceProject(ByVal params As System.Collections.Generic.Dictionary(Of String, Object)) As Integer
        Return mobjSQLHelper.ExecuteStoredProcedure("SP_Sourceproject_Delete", params, Nothing)
    End Function

    Public Function GetAllSourceForEdit(ByVal params As System.Collections.Generic.Dictionary(Of String, Object)) As DataSet
        Return mobjSQLHelper.GetMultipleResultSets("Sp_GetSource", params)
    End Function

    Public Function GetEnquiryCount(ByVal params As System.Collections.Generic.Dictionary(Of String, Object), ByVal outparams As System.Collections.Generic.List(Of String)) As Integer
        mobjSQLHelper.ExecuteStoredProcedure("SP_GetEnquiryCount_Source", params, outparams)
        ' This follows the same read-back pattern as InsertUpdateRecord: the count comes from
        ' params("@count") after the call, and a missing key throws.
        Return CInt(params("@count"))
    End Function
    Public Function CheckBeforeDelete(ByVal params As System.Collections.Generic.Dictionary(Of String, Object)) As DataTable
        ' Only the first result table is returned; a call with no result set throws.
        Return mobjSQLHelper.GetMultipleResultSets("Sp_AdvertismentIsUsed", params).Tables(0)
    End Function
End Class
