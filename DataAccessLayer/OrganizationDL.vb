' Reads, saves and deletes organization records through three stored procedures. All three share
' one SQL helper, created in the constructor and kept in objDataAccessLayer. Loading keys on the
' GUID argument and returns the first result table. Saving sends every field in one call, and
' deleting sends the id with a remark.
Imports System.Data
Imports System.Data.SqlClient
Imports BusinessLogicLayer

Public Class OrganizationDL
    Private objDataAccessLayer As DataAccessLayer.SqlHelper

    Sub New()
        ' Initialize variables
        objDataAccessLayer = New DataAccessLayer.SqlHelper
    End Sub

#Region "Load Data"
    Public Function LoadData(ByVal intGUID As Integer) As DataTable
        Dim multipleResultSetsSPName As String = "SP_Web_GetOrganization_Details"
        ' The empty DataSet created here is replaced by the helper's result, so only the returned
        ' set is read.
        Dim dsData As New DataSet
        Dim dicParams As New Dictionary(Of String, Object)
        dicParams.Add("@GUID", intGUID)
        dsData = objDataAccessLayer.GetMultipleResultSets(multipleResultSetsSPName, dicParams)
        Return dsData.Tables(0)
    End Function
#End Region

#Region "Insert/Update Organization "
    ''' <summary>
    ''' Fifteen arguments map one-to-one onto procedure parameters, including three contact slots of
    ''' name, number and email. The procedure receives intOrgId as given and decides between insert
    ''' and update itself.
    ''' </summary>
    Public Function InsertUpdate(ByVal intOrgId As Integer, ByVal strOrgName As String, ByVal strAddress As String, ByVal strContactPerson1 As String, ByVal strContactNo1 As String, ByVal strEmailId1 As String, ByVal strContactPerson2 As String, ByVal strContactNo2 As String, ByVal strEmailId2 As String, ByVal strContactPerson3 As String, ByVal strContactNo3 As String, ByVal strEmailId3 As String, ByVal strRemark As String, ByVal strStatus As String, ByVal intGUID As Integer) As Integer
        Dim spName As String = "SP_RegOrgMaster_InsertUpdate"
        Dim sqlParams As New Dictionary(Of String, Object)
        sqlParams.Add("@OrgId", intOrgId)
        sqlParams.Add("@OrgName", strOrgName)
        sqlParams.Add("@Address", strAddress)
        sqlParams.Add("@ContactPersonName1", strContactPerson1)
        sqlParams.Add("@ContactNo1", strContactNo1)
        sqlParams.Add("@EmailId1", strEmailId1)
        sqlParams.Add("@ContactPersonName2", strContactPerson2)
        sqlParams.Add("@ContactNo2", strContactNo2)
        sqlParams.Add("@EmailId2", strEmailId2)
        sqlParams.Add("@ContactPersonName3", strContactPerson3)
        sqlParams.Add("@ContactNo3", strContactNo3)
        sqlParams.Add("@EmailId3", strEmailId3)
        sqlParams.Add("@Remark", strRemark)
        sqlParams.Add("@Status", strStatus)
        sqlParams.Add("@GUID", intGUID)
        Return objDataAccessLayer.ExecuteStoredProcedure(spName, sqlParams, Nothing)
    End Function
#End Region

#Region "Delete Record"
    Public Function DeleteRecord(ByVal intOrgId As Int32, ByVal strRemark As String) As Integer
        Dim sqlParams As New Dictionary(Of String, Object)
        sqlParams.Add("@OrgId", intOrgId)
        sqlParams.Add("@Remark", strRemark)
        ' The remark goes in the same call as the id, so both reach the procedure together.
        Return objDataAccessLayer.ExecuteStoredProcedure("SP_RegOrgMaster_Delete", sqlParams, Nothing)
    End Function
#End Region


End Class
