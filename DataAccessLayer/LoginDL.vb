' Login and authorization data access: credential checks, per-user rights, employee and login ids,
' the master menu, user agreements, login validation, license-key checks and login control. Most
' methods share the SqlHelper built in the constructor, but ValidateLogin and CheckLoginControl
' create their own. Most reads keep only the first result table, while Authenticate returns the
' whole DataSet.
Imports System.Data.SqlClient
Public Class LoginDL

    Private objSqlHelper As SqlHelper
    Public Sub New()
        objSqlHelper = New SqlHelper()
    End Sub

    Public Function Authenticate(ByVal strUserName As String, ByVal strPassword As String) As DataSet
        Dim ds As DataSet
        Dim pColl As New Dictionary(Of String, Object)
        pColl.Add("@UserName", strUserName)
        pColl.Add("@Password", strPassword)
        ds = objSqlHelper.GetMultipleResultSets("Sp_Web_GetLoginDetails", pColl)
        Return ds
    End Function

    ''' <summary>
    ''' True exactly when the first result table has at least one row; the row contents are never
    ''' read, and a Nothing DataSet gives False.
    ''' </summary>
    Public Function CheckUserRights(ByVal intRightType As Integer, ByVal intRightID As Integer, ByVal strUserName As String) As Boolean
        Dim objds As DataSet
        Dim bolCheckRights As Boolean = False
        Dim objparams As Dictionary(Of String, Object)
        Dim strSPName = "SP_Web_CheckUserRights"
        objparams = New Dictionary(Of String, Object)
        objparams.Add("@rightId", intRightID)
        ' The user name is trimmed, so padded input is sent without surrounding spaces; @right is
        ' always sent as 1.
        objparams.Add("@PCUSer_Id", strUserName.Trim())
        objparams.Add("@rightType", intRightType)
        objparams.Add("@right", 1) '1  bit
        objds = objSqlHelper.GetMultipleResultSets(strSPName, objparams)
        If Not objds Is Nothing Then
            If objds.Tables(0).Rows.Count > 0 Then
                bolCheckRights = True
            End If
        End If
        Return bolCheckRights
    End Function
    Public Function GetEmployeeId(ByVal Login_Id As String, intGUID As Integer) As DataTable

        Dim strSPName As String = "SP_Web_GetEmployeeID"
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@Login_Id", Login_Id)
        ParamCol.Add("@GUID", intGUID)

        Return objSqlHelper.GetMultipleResultSets(strSPName, ParamCol).Tables(0)
    End Function

    Public Function GetLoginIDFromLoginName(ByVal strLoginName As String) As DataTable
        Dim ds As DataSet
        Dim strSPName As String = "SP_Web_GetLoginIDFromLoginName"
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@LoginName", strLoginName)
        ds = objSqlHelper.GetMultipleResultSets(strSPName, ParamCol)
        Return ds.Tables(0)
    End Function

    Public Function GetMasterMenuList() As DataTable
        Dim ds As DataSet
        Dim strSPName As String = "SP_Web_GetMasterMenuList"
        ' No parameters are sent; Nothing takes the place of the dictionary.
        ds = objSqlHelper.GetMultipleResultSets(strSPName, Nothing)
        Return ds.Tables(0)
    End Function

    Public Function CheckIsAgreementDone(ByVal strLoginName As String) As DataTable
        Dim ds As DataSet
        Dim strSPName As String = "SP_Web_CheckIsAgreementDone"
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@LoginName", strLoginName)
        ds = objSqlHelper.GetMultipleResultSets(strSPName, ParamCol)
        Return ds.Tables(0)
    End Function

    Public Function InsertUserAgreement(ByVal AgreementDone As Boolean, AgreementDate As Date, IPAdress As String, UserName As String) As Integer
        Dim strSPName As String = "SP_Web_AgreementInsert"
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@AgreementDone", AgreementDone)
        ' The date is whatever the caller supplies; nothing here stamps the current time.
        ParamCol.Add("@AgreementDate", AgreementDate)
        ParamCol.Add("@IPAdress", IPAdress)
        ParamCol.Add("@UserName", UserName)
        Return objSqlHelper.ExecuteStoredProcedure(strSPName, ParamCol, Nothing)
    End Function
    Public Function ValidateLogin(ByVal UserName As String, ByVal Password As String, ByVal OrgCode As String) As DataTable
        Dim SqlHelper As New SqlHelper()
        Dim strSPName As String = "AdminTool..SP_Web_ValidateLogin"
        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@UserName", UserName)
        ParamCol.Add("@Password", Password)
        ParamCol.Add("@OrgCode", OrgCode)

        ' This empty table is replaced by the first result table, so if the procedure returns no
        ' tables Tables(0) throws instead of this table being returned.
        Dim dt As New DataTable()
        dt = SqlHelper.GetMultipleResultSets(strSPName, ParamCol).Tables(0)
        Return dt
    End Function
    Public Function CheckDuplicateKey(ByVal LicenseKey As String, ByVal Guid As String) As DataTable
        Dim strSPName As String = "AdminTool..SP_Web_CheckDuplicateKeys"

        Dim ParamCol As New Dictionary(Of String, Object)
        ParamCol.Add("@LicenseKey", LicenseKey)
        ParamCol.Add("@GUID ", Guid)

        Return objSqlHelper.GetMultipleResultSets(strSPName, ParamCol).Tables(0)

    End Function
    Public Function CheckLoginControl(ByVal GUID As Integer) As String

        Dim objSqlHelper As New SqlHelper

        ' The name is database-qualified, so the check runs in TeldarexAdmin regardless of the
        ' connection's default database.
        Dim strSPname As String = "TeldarexAdmin..SP_LoginControl_Check"

        Dim dicParams As Dictionary(Of String, Object) = Nothing

        Dim InputParams As New List(Of String)
        Dim params As New List(Of Integer)

        dicParams = New Dictionary(Of String, Object)
        dicParams.Add("@GUID", GUID)
        ' @MSG is seeded with an empty string so the key exists; if no value is written back, that
        ' empty string is returned.
        dicParams.Add("@MSG", "")

        ' InputParams and params are read in step by index, so the name @MSG pairs with 60.
        InputParams.Add("@MSG")
        params.Add(60)

        objSqlHelper.ExecuteStoredProcedure(strSPname, dicParams, InputParams, params)

        Dim strMsg As String = ""
        ' The message is read back from the same dictionary passed to the helper, so the result
        ' depends on the procedure's value being copied into that entry.
        If dicParams.ContainsKey("@MSG") Then strMsg = dicParams("@MSG").ToString

        Return strMsg

    End Function

End Class
