Imports System.Data
Imports System.Data.SqlClient
Imports BusinessLogicLayer
Imports System.Collections.Generic
Imports System.Data.EntityClient

''' <summary>
''' Thin wrapper over stored procedures. Each method builds a parameter dictionary whose keys must
''' match the procedure's parameter names exactly, including the leading '@'.
''' </summary>
Public Class DataAccess
    ''' <summary>
    ''' Shared by methods that don't declare their own helper. Several methods declare a local
    ''' SqlHelper of the same name, which hides this field for that call.
    ''' </summary>
    Dim objSqlHelper As SqlHelper
    ''' <summary>
    ''' Runs once per DataAccess instance. Every method that does not declare a local SqlHelper goes
    ''' through this one object, so those calls share whatever state the helper keeps between calls.
    ''' </summary>
    Sub New()
        objSqlHelper = New SqlHelper()
    End Sub
    ''' <summary>
    ''' Creates a user and returns the helper's integer result. GUID is an integer here, not a
    ''' System.Guid, as in the other methods that take it.
    ''' </summary>
    Public Function SavePCUser(ByVal strUserName As String, ByVal strPassword As String, ByVal strEmail As String, ByVal intType As Integer, ByVal GUID As Integer, ByVal License_Key As String, ByVal Mobile_No As String) As Integer
        Dim strProcedureName As String = "AdminTool..SP_Web_PCUser_CreateUSer"
        ' Dictionary.Add throws ArgumentException on a repeated key, so each parameter name can be
        ' added only once per call; the same holds for every method below that builds a
        ' dictionary.
        Dim dictionary As New Dictionary(Of String, Object)
        dictionary.Add("@UserName", strUserName)
        dictionary.Add("@Password", strPassword)
        dictionary.Add("@Email", strEmail)
        dictionary.Add("@Type", intType)
        dictionary.Add("@GUID", GUID)
        dictionary.Add("@License_Key", License_Key)
        dictionary.Add("@Mobile_No", Mobile_No)

        ' Nothing as the third argument requests no output parameters; like every
        ' Integer-returning method in this class, the helper's integer result goes back to the
        ' caller unchanged.
        Return objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, Nothing)
    End Function
    Public Function GetModuleDetail() As DataTable
        Dim strProcedureName As String = "AdminTool..SP_Web_GetModuleDetail"
        ' An empty dictionary is passed here, whereas GetALLPassword passes Nothing for a
        ' procedure that also takes no parameters.
        Dim dictionary As New Dictionary(Of String, Object)
        Dim dtToReturn As DataTable
        ' Only the first result set is kept. Any further tables the procedure returns are dropped.
        dtToReturn = objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).Tables(0)
        Return dtToReturn
    End Function
    Public Function GetModules() As DataTable
        ' No database prefix, so this runs in whatever database the helper's connection opens,
        ' unlike the AdminTool-qualified procedures.
        Dim strProcedureName As String = "SP_Web_GetModules"
        Dim dictionary As New Dictionary(Of String, Object)
        Dim dtToReturn As DataTable
        ' Tables(0) throws IndexOutOfRangeException when the DataSet holds no tables at all, here
        ' and in every method that indexes the first table; a first table with zero rows is
        ' returned without error.
        dtToReturn = objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).Tables(0)
        Return dtToReturn
    End Function
    Public Function GetAllRightTypes() As DataTable
        Dim strProcedureName As String = "AdminTool..SP_Web_GetAllRightTypes"
        Dim dictionary As New Dictionary(Of String, Object)
        Dim dtToReturn As DataTable
        dtToReturn = objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).Tables(0)
        Return dtToReturn
    End Function
    ''' <summary>
    ''' Returns the whole DataSet rather than Tables(0), so callers can read every result set the
    ''' procedure produces.
    ''' </summary>
    Public Function GetRightItems(ByVal typeId As Integer, ByVal GUID As Integer) As DataSet
        Dim strProcedureName As String = "AdminTool..SP_Web_GetRightItems"
        Dim dictionary As New Dictionary(Of String, Object)
        Dim dsToReturn As DataSet
        ' Both integers are sent as given with no range check, so zero or negative values reach
        ' the procedure unchanged.
        dictionary.Add("@TypeID", typeId)
        dictionary.Add("@GUID", GUID)
        ' Nothing is indexed, so a DataSet with no tables reaches the caller without an exception
        ' from this method.
        dsToReturn = objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary)
        Return dsToReturn
    End Function
    ''' <summary>
    ''' Rights keyed by role name. UserRightsInsertUpdate_ByRoleID sends the same values keyed by
    ''' role id instead.
    ''' </summary>
    Public Function UserRightsInsertUpdate(ByVal UserRight_Id As Integer, ByVal RoleName As String, ByVal RightType As Integer, ByVal RefId As Integer, ByVal RightId As Integer, ByVal Right As Integer, ByVal Remark As String) As Integer
        Dim strProcedureName As String = "AdminTool..sp_Web_UserRights_InsertUpdate"

        Dim dictionary As New Dictionary(Of String, Object)

        dictionary.Add("@UserRight_Id", UserRight_Id)
        dictionary.Add("@RoleName", RoleName)
        dictionary.Add("@RightType", RightType)
        dictionary.Add("@RefId", RefId)
        dictionary.Add("@RightId", RightId)
        ' RightType, RefId, RightId and Right are adjacent Integer arguments, so a swapped pair at
        ' a call site compiles and is sent under the wrong keys.
        dictionary.Add("@Right", Right)
        dictionary.Add("@Remark", Remark)
        Return objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, Nothing)
    End Function
    Public Function ForgotPasswordActivation(ByVal UserId As String, ByVal ActivateKey As String, ByVal Type As Integer) As Integer
        Dim strProcedureName As String = "AdminTool..SP_Web_ForgotPasswordActivation"

        Dim dictionary As New Dictionary(Of String, Object)

        ' UserId and ActivateKey are both strings and Type an integer; none is checked here, so
        ' any value the caller gives is what the procedure receives.
        dictionary.Add("@UserId", UserId)
        dictionary.Add("@ActivateKey", ActivateKey)
        dictionary.Add("@Type", Type)
        Return objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, Nothing)
    End Function
    Public Function UserRightsInsertUpdate_ByRoleID(ByVal UserRight_Id As Integer, ByVal RoleId As String, ByVal RightType As Integer, ByVal RefId As Integer, ByVal RightId As Integer, ByVal Right As Integer, ByVal Remark As String) As Integer
        Dim strProcedureName As String = "AdminTool..sp_Web_UserRights_InsertUpdate_ByRoleId"

        Dim dictionary As New Dictionary(Of String, Object)

        dictionary.Add("@UserRight_Id", UserRight_Id)
        ' RoleId is a String here, while GetRoleIdForUser returns a Guid and AddUserToRoles takes
        ' one, so a caller holding a Guid must pass its text form.
        dictionary.Add("@RoleId", RoleId)
        dictionary.Add("@RightType", RightType)
        dictionary.Add("@RefId", RefId)
        dictionary.Add("@RightId", RightId)
        dictionary.Add("@Right", Right)
        dictionary.Add("@Remark", Remark)
        Return objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, Nothing)
    End Function
    Public Function GetUserRights(ByVal RoleName As String, ByVal RightType As Integer, ByVal RefId As Integer) As DataTable
        Dim strProcedureName As String = "AdminTool..SP_Web_GetUser_Rights"
        Dim dictionary As New Dictionary(Of String, Object)
        Dim dtToReturn As DataTable
        ' Selects by role name; GetUserRightsByRoleID sends the same @RightType and @RefId values
        ' but identifies the role under @RoleId instead.
        dictionary.Add("@RoleName", RoleName)
        dictionary.Add("@RightType", RightType)
        dictionary.Add("@RefId", RefId)
        dtToReturn = objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).Tables(0)
        Return dtToReturn
    End Function

    Public Function GetUserRightsByRoleID(ByVal RoleID As String, ByVal RightType As Integer, ByVal RefId As Integer) As DataTable
        Dim strProcedureName As String = "AdminTool..SP_Web_GetUser_RightsByRoleID"
        Dim dictionary As New Dictionary(Of String, Object)
        Dim dtToReturn As DataTable
        dictionary.Add("@RoleId", RoleID)
        dictionary.Add("@RightType", RightType)
        dictionary.Add("@RefId", RefId)
        dtToReturn = objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).Tables(0)
        Return dtToReturn
    End Function
    ''' <summary>
    ''' Looks up a role's id by name.
    ''' </summary>
    Public Function GetRoleIdForUser(ByVal RoleName As String) As Guid
        Dim strProcedureName As String = "AdminTool..SP_Web_GetRoleIdForUser"
        Dim dictionary As New Dictionary(Of String, Object)
        Dim dtToReturn As DataTable
        ' Only the role name is sent, with no @GUID, so nothing here separates roles that share a
        ' name; the first row returned decides the result.
        dictionary.Add("@RoleName", RoleName)
        dtToReturn = objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).Tables(0)
        ' Reads the first row only. An unknown role name that yields no rows makes Rows(0) throw
        ' instead of returning.
        Dim RoleId As Object = dtToReturn.Rows(0).Item("RoleId")
        If RoleId Is Nothing Then
            Return Nothing
        Else
            ' CType to Guid requires the RoleId column to come back as a uniqueidentifier value.
            Return CType(RoleId, Guid)
        End If
    End Function
    Public Function GetAllRoles(ByVal intCurrentPageIndex As Integer, ByVal intPageSize As Integer, ByVal Guid As Integer) As DataSet
        ' A local helper shadows the field, so FilterDataPageWise below runs on the same instance
        ' that fetched the rows.
        Dim objSqlHelper As New SqlHelper
        Dim dictionary As New Dictionary(Of String, Object)
        Dim RolesDt As DataTable
        ' Only @GUID reaches the procedure; the page index and page size never go to the database,
        ' so each call fetches every role for that GUID and the paging happens in memory
        ' afterwards.
        dictionary.Add("@GUID", Guid)
        Dim strProcedureName As String = "AdminTool..SP_Web_GetAllRoles"
        RolesDt = New DataTable
        RolesDt = objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).Tables(0)
        ' Hands the full table to FilterDataPageWise together with the page arguments. Its result
        ' is what the caller receives.
        Return objSqlHelper.FilterDataPageWise(RolesDt, intCurrentPageIndex, intPageSize)
    End Function
    Public Function UpdateRole(ByVal RoleName As String, ByVal RoleId As String) As Integer
        Dim strProcedureName As String = "AdminTool..SP_Web_UpdateRole"

        Dim dictionary As New Dictionary(Of String, Object)

        ' Both arguments are String, so passing them swapped compiles and sends the role name
        ' under @RoleId.
        dictionary.Add("@RoleName", RoleName)
        dictionary.Add("@RoleId", RoleId)
        Return objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, Nothing)
    End Function
    Public Function CheckRoleIsUsed(ByVal RoleId As String) As DataTable
        Dim strProcedureName As String = "AdminTool..SP_Web_CheckRoleIsUsed"
        Dim dictionary As New Dictionary(Of String, Object)
        Dim dtToReturn As DataTable
        ' No Boolean is derived here; the caller must read the returned table's rows to learn
        ' whether the role is in use.
        dictionary.Add("@RoleId", RoleId)
        dtToReturn = objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).Tables(0)
        Return dtToReturn
    End Function
    Public Function CheckRightsIsDefine(ByVal RoleName As String) As DataTable
        Dim strProcedureName As String = "AdminTool..Sp_web_CheckRightsIsDefine"
        Dim dictionary As New Dictionary(Of String, Object)
        Dim dtToReturn As DataTable
        ' Looks up by role name, while CheckRoleIsUsed takes the role id; both return the first
        ' table unchanged.
        dictionary.Add("@RoleName", RoleName)
        dtToReturn = objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).Tables(0)
        Return dtToReturn
    End Function
    ''' <summary>
    ''' Direction matters: rights are copied from RoleNameFrom to RoleNameTo, never the other way.
    ''' </summary>
    Public Function UserRightsCopy(ByVal RoleNameFrom As String, ByVal RoleNameTo As String) As Integer
        Dim strProcedureName As String = "AdminTool..Sp_web_UserRights_Copy"
        Dim dictionary As New Dictionary(Of String, Object)
        ' Both names are plain strings, so a call with the two arguments swapped compiles and
        ' copies in the opposite direction.
        dictionary.Add("@RoleNameFrom", RoleNameFrom)
        dictionary.Add("@RoleNameTo", RoleNameTo)
        Return objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, Nothing)
    End Function
    Public Function ExpireUser(ByVal UserID As String) As Integer
        Dim strProcedureName As String = "AdminTool..SP_Web_ExpireUser"
        Dim dictionary As New Dictionary(Of String, Object)
        ' ExpireUser and LockUser send an identical single @UserID key; only the procedure name
        ' differs between them.
        dictionary.Add("@UserID", UserID)
        Return objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, Nothing)
    End Function
    Public Function LockUser(ByVal UserID As String) As Integer
        Dim strProcedureName As String = "AdminTool..SP_Web_LockUser"
        Dim dictionary As New Dictionary(Of String, Object)
        dictionary.Add("@UserID", UserID)
        Return objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, Nothing)
    End Function
    Public Function IsUnapprovedUser(ByVal UserName As String) As DataTable
        Dim strProcedureName As String = "AdminTool..SP_Web_UserIsUnApproved"
        Dim dictionary As New Dictionary(Of String, Object)
        Dim dtToReturn As DataTable
        ' Despite the Is prefix, no Boolean is returned; the approval state must be read from the
        ' rows of the first table.
        dictionary.Add("@UserName", UserName)
        dtToReturn = objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).Tables(0)
        Return dtToReturn
    End Function
    Public Function ResetPassword(ByVal UserName As String) As Integer
        Dim strProcedureName As String = "AdminTool..SP_Web_ResetPassword"
        Dim dictionary As New Dictionary(Of String, Object)
        ' Sends only the user name and no new password, unlike ResetPwd, which passes the password
        ' value to the procedure itself.
        dictionary.Add("@UserName", UserName)
        Return objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, Nothing)
    End Function
    ''' <summary>
    ''' Uses a fresh local helper, so this call does not share the instance made in the constructor.
    ''' </summary>
    Public Function ValidateUser(ByVal UserName As String, ByVal OrgCode As String) As DataTable
        Dim objSqlHelper As New SqlHelper
        Dim strProcedureName As String = "AdminTool..SP_Web_ValidateUser"
        Dim dictionary As New Dictionary(Of String, Object)
        dictionary.Add("@UserName", UserName)
        dictionary.Add("@OrgCode", OrgCode)
        Return objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).Tables(0)
    End Function
    Public Function ValidateOrganisation(ByVal UserName As String, ByVal Password As String, ByVal OrgCode As String) As DataTable
        Dim objSqlHelper As New SqlHelper
        ' Sends exactly the same three keys as ValidateLogin; only the procedure name differs, so
        ' the two can give different tables for identical input.
        Dim strProcedureName As String = "AdminTool..SP_Web_ValidateOrganisation"
        Dim dictionary As New Dictionary(Of String, Object)
        dictionary.Add("@UserName", UserName)
        dictionary.Add("@Password", Password)
        dictionary.Add("@OrgCode", OrgCode)
        Dim dsFinal As New DataTable
        dsFinal = objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).Tables(0)
        Return dsFinal
    End Function
    Public Function ValidateLogin(ByVal UserName As String, ByVal Password As String, ByVal OrgCode As String) As DataTable
        Dim objSqlHelper As New SqlHelper
        Dim strProcedureName As String = "AdminTool..SP_Web_ValidateLogin"
        Dim dictionary As New Dictionary(Of String, Object)
        ' The password is sent as given; no hashing or trimming is applied to it in this method.
        dictionary.Add("@UserName", UserName)
        dictionary.Add("@Password", Password)
        dictionary.Add("@OrgCode", OrgCode)
        Dim dsFinal As New DataTable
        dsFinal = objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).Tables(0)
        Return dsFinal
    End Function
    Public Function InsertRole(ByVal RoleName As String, ByVal GUID As Integer) As Integer
        Dim objSqlHelper As New SqlHelper
        Dim strProcedureName As String = "AdminTool..SP_Web_InsertRole"
        Dim dictionary As New Dictionary(Of String, Object)
        dictionary.Add("@RoleName", RoleName)
        ' RoleExists sends this same @RoleName and @GUID pair, so calling it first checks exactly
        ' the values this insert will send.
        dictionary.Add("@GUID", GUID)
        Return objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, Nothing)
    End Function
    Public Function RoleExists(ByVal RoleName As String, ByVal GUID As Integer) As Boolean
        Dim objSqlHelper As New SqlHelper
        Dim strProcedureName As String = "AdminTool..SP_Web_RoleExists"
        Dim dictionary As New Dictionary(Of String, Object)
        Dim outputList As New List(Of String)
        dictionary.Add("@RoleName", RoleName)
        dictionary.Add("@GUID", GUID)
        ' Seeds @Exist so the key exists in the dictionary. The same name is listed in outputList
        ' to mark it as output.
        dictionary.Add("@Exist", False)
        outputList.Add("@Exist")
        ' ExecuteStoredProcedure's own return value is ignored; the answer comes only from the
        ' @Exist entry, which Convert.ToBoolean maps so that a written-back 1 gives True and 0
        ' gives False.
        objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, outputList)
        ' Read from the dictionary after the call. The output name and the dictionary key must be
        ' spelled identically for this to work.
        Return Convert.ToBoolean(dictionary.Item("@Exist"))
    End Function
    ''' <summary>
    ''' Returns "&lt;UserId&gt;#&lt;Result&gt;", built from two output parameters. A Guid's text
    ''' form never contains '#', so callers can split at the first '#' to separate the two values.
    ''' </summary>
    Public Function CreateUser(ByVal ApplicationName As String, ByVal UserName As String, ByVal Password As String, ByVal Email As String, ByVal IsApproved As Boolean, ByVal GU_ID As Integer, ByVal licensekey As String, ByVal Mobile As String) As String
        Dim objSqlHelper As New SqlHelper
        Dim strProcedureName As String = "AdminTool..Sp_Web_Membership_CreateUser"
        Dim dictionary As New Dictionary(Of String, Object)
        Dim outputList As New List(Of String)
        dictionary.Add("@ApplicationName", ApplicationName)
        dictionary.Add("@UserName", UserName)
        dictionary.Add("@Password", Password)
        dictionary.Add("@PasswordSalt", "<PASSWORD_SALT>")
        dictionary.Add("@Email", Email)
        ' Question and answer are sent as empty strings, not as DBNull.
        dictionary.Add("@PasswordQuestion", "")
        dictionary.Add("@PasswordAnswer", "")
        dictionary.Add("@IsApproved", IsApproved)
        ' Both date parameters get today's date with the time part cut to midnight.
        dictionary.Add("@CurrentTimeUtc", DateTime.Now.Date)
        dictionary.Add("@CreateDate", DateTime.Now.Date)
        ' The integer GU_ID goes out under @GUID, the same key SavePCUser, InsertRole and
        ' GetAllUsers use for their integer argument.
        dictionary.Add("@GUID", GU_ID)
        dictionary.Add("@LicenseKey", licensekey)
        dictionary.Add("@Mobile", Mobile)
        dictionary.Add("@Result", 1)
        ' @UserId and @Result are seeded here and listed in outputList. Both are read back from
        ' this dictionary after the call.
        dictionary.Add("@UserId", New Guid())
        outputList.Add("@UserId")
        outputList.Add("@Result")
        ' The helper's integer return is not used; the outcome reaches the caller only through the
        ' two output entries combined below.
        objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, outputList)

        ' Example: if @UserId comes back as some Guid g and @Result as 1, the return is
        ' g.ToString() & "#1".
        Return dictionary.Item("@UserId").ToString & "#" & dictionary.Item("@Result").ToString
    End Function
    Public Function AddUserToRoles(ByVal RoleID As Guid, ByVal UserID As Guid) As Integer
        Dim strProcedureName As String = "AdminTool..Sp_Web_AddUserToRoles"
        Dim dictionary As New Dictionary(Of String, Object)
        ' Arguments arrive RoleID first but both are Guid, so a swap at a call site compiles and
        ' sends each id under the other key.
        dictionary.Add("@UserID", UserID)
        dictionary.Add("@RoleID", RoleID)
        Return objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, Nothing)
    End Function
    Public Function GetAllUsers(ByVal GUID As Integer) As DataTable
        Dim strProcedureName As String = "AdminTool..Sp_Web_GetAllUsers"
        Dim dictionary As New Dictionary(Of String, Object)
        Dim dt As DataTable
        ' Unlike GetAllRoles, the whole first table is returned with no paging step.
        dictionary.Add("@GUID", GUID)
        dt = objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).Tables(0)
        Return dt
    End Function
    Public Function UpdateUser(ByVal RoleID As String, ByVal UserID As String, ByVal LicenseKey As String, ByVal email As String, ByVal Mobile As String) As String
        Dim strProcedureName As String = "AdminTool..SP_Web_UpdateUser"
        Dim dictionary As New Dictionary(Of String, Object)
        dictionary.Add("@UserID", UserID)
        dictionary.Add("@LicenseKey", LicenseKey)
        dictionary.Add("@Email ", email)
        ' The first argument, RoleID, is sent under @Role, not under the @RoleId key the rights
        ' and role methods use.
        dictionary.Add("@Role", RoleID)
        dictionary.Add("@Mobile", Mobile)
        Return objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).ToString
    End Function
    Public Function UpdateLicenseKey(ByVal UserID As String, ByVal LicenseKey As String) As String
        Dim strProcedureName As String = "AdminTool..SP_Web_UpdateLicenseKey"
        Dim dictionary As New Dictionary(Of String, Object)
        dictionary.Add("@UserID", UserID)
        ' No format or duplicate check is made on the key before it is sent.
        dictionary.Add("@LicenseKey", LicenseKey)
        Return objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).ToString
    End Function
    ''' <summary>
    ''' Guid is a String here, while SavePCUser, InsertRole and GetAllUsers pass an Integer for
    ''' their GUID value.
    ''' </summary>
    Public Function CheckDuplicateKey(ByVal LicenseKey As String, ByVal Guid As String) As DataTable
        Dim strProcedureName As String = "AdminTool..SP_Web_CheckDuplicateKeys"
        Dim dictionary As New Dictionary(Of String, Object)
        dictionary.Add("@LicenseKey", LicenseKey)
        dictionary.Add("@GUID ", Guid)
        Return objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).Tables(0)
    End Function
    Public Function VaildUserPasswordLogs(ByVal UserId As String, ByVal Password As String) As DataTable
        Dim strProcedureName As String = "AdminTool..SP_web_VaildUserPasswordLogs"
        Dim dictionary As New Dictionary(Of String, Object)
        dictionary.Add("@UserId", UserId)
        dictionary.Add("@Password ", Password)
        ' No Boolean is produced here; the caller reads the first table's rows to decide the
        ' outcome.
        Return objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).Tables(0)
    End Function
    Public Function getUserlogsdatewise(ByVal Userid As String, ByVal guid As String, ByVal fromdate As DateTime, ByVal todate As DateTime, Optional ByVal ModuleId As Integer = 0) As DataSet
        Dim objSqlHelper As New SqlHelper
        Dim strProcedureName As String = "AdminTool..SP_Web_GetUserlogs"
        Dim dictionary As New Dictionary(Of String, Object)
        dictionary.Add("@UserID", Userid)
        dictionary.Add("@GUID ", guid)
        ' Both dates keep whatever time part the caller gives; nothing here rounds todate to the
        ' end of its day.
        dictionary.Add("@fromdate1", fromdate)
        dictionary.Add("@todate1", todate)
        ' ModuleId is always sent; when omitted it goes as 0, so the procedure cannot tell an
        ' omitted argument from an explicit 0.
        dictionary.Add("@ModuleId", ModuleId)
        Dim dsFinal As New DataSet
        dsFinal = objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary)
        Return dsFinal
    End Function
    Public Function getUserNames(ByVal guid As String) As DataSet
        Dim objSqlHelper As New SqlHelper
        Dim strProcedureName As String = "AdminTool..SP_Web_GetUserNames"
        Dim dictionary As New Dictionary(Of String, Object)
        dictionary.Add("@GUID ", guid)
        Dim dsFinal As New DataSet
        ' The whole DataSet is returned, so every result set the procedure yields reaches the
        ' caller.
        dsFinal = objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary)
        Return dsFinal
    End Function
    Public Function ResetPwd(ByVal UserId As String, ByVal Password As String) As Integer
        Dim strProcedureName As String = "AdminTool..SP_Web_ResetPwd"
        Dim dictionary As New Dictionary(Of String, Object)
        dictionary.Add("@UserId", UserId)
        dictionary.Add("@Password", Password)
        Return objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, Nothing)
    End Function
    ''' <summary>
    ''' Passes Nothing instead of a parameter dictionary; the procedure takes no arguments.
    ''' </summary>
    Public Function GetALLPassword() As DataTable
        Dim strProcedureName As String = "AdminTool..SP_Web_GetPwd"
        Return objSqlHelper.GetMultipleResultSets(strProcedureName, Nothing).Tables(0)
    End Function
    Public Function LicenseActivationInsert(ByVal Lic_Key As String, ByVal Activation_Details As String) As String
        Dim objSqlHelper As New SqlHelper
        ' Runs in the TELDAREXAdmin database, not AdminTool, as do the other TELDAREXAdmin
        ' procedures below.
        Dim strProcedureName As String = "TELDAREXAdmin..SP_Web_License_ActivationInsert"
        Dim dictionary As New Dictionary(Of String, Object)
        Dim outputList As New List(Of String)
        ' The key goes out as @LIC_Key, while License_Activation_InsertUpdate and
        ' GetLicense_ActivationDetails send their key as @License_Key.
        dictionary.Add("@LIC_Key", Lic_Key)
        dictionary.Add("@Activation_Details", Activation_Details)
        objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, Nothing)
        Return ""
    End Function
    Public Function GetLicense_ActivationDetails(ByVal Lic_Key As String) As DataTable
        Dim strProcedureName As String = "TELDAREXAdmin..SP_Web_GetLicense_ActivationDetails"
        Dim dictionary As New Dictionary(Of String, Object)
        ' Lic_Key is sent as @License_Key, the same key name License_Activation_InsertUpdate uses.
        dictionary.Add("@License_Key", Lic_Key)
        Return objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).Tables(0)
    End Function
    Public Function UserLogs_Close(ByVal UserName As String, ByVal IPAddress As String) As Integer
        Dim objSqlHelper As New SqlHelper
        Dim strProcedureName As String = "AdminTool..SP_Web_UserLogs_Close"
        Dim dictionary As New Dictionary(Of String, Object)
        ' Only the user name and IP address are sent; no log id is passed, unlike
        ' CheckLoggedInUser, which sends @LogID.
        dictionary.Add("@UserName", UserName)
        dictionary.Add("@IPAddress", IPAddress)
        Return objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, Nothing)
    End Function
    ''' <summary>
    ''' Sends login details together with the client's IP address, machine name and browser. The
    ''' dictionary order differs from the argument order; only the key names tie values to
    ''' parameters.
    ''' </summary>
    Public Function CheckLoggedInUser(ByVal UserId As String, ByVal LogID As Integer, ByVal UserName As String, ByVal Password As String, ByVal OrgCode As String, ByVal IpAddress As String, ByVal MachineName As String, ByVal Browser As String) As Integer
        Dim strProcedureName As String = "AdminTool..SP_Web_CheckLoggedInUser"
        Dim dictionary As New Dictionary(Of String, Object)
        ' UserId is already a String, so ToString leaves its text unchanged, but a Nothing UserId
        ' throws NullReferenceException here before any database call.
        dictionary.Add("@UserID", UserId.ToString)
        dictionary.Add("@LogID", LogID)
        dictionary.Add("@IPAddress", IpAddress)
        dictionary.Add("@MachineName", MachineName)
        dictionary.Add("@Browser", Browser)
        dictionary.Add("@UserName", UserName)
        dictionary.Add("@Password", Password)
        dictionary.Add("@OrgCode", OrgCode)
        Return objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, Nothing)
    End Function
    Public Function ChangeLoginStatus(ByVal UserId As String, ByVal LoginStatus As Boolean) As Integer
        ' No database prefix, so the procedure is resolved in the connection's default database.
        Dim strProcedureName As String = "SP_Web_UpdateLoginStatus"
        Dim dictionary As New Dictionary(Of String, Object)
        Dim outputList As New List(Of String)
        dictionary.Add("@UserID", UserId)
        dictionary.Add("@LoginStatus", LoginStatus)
        ' @Retval is seeded with -1 and listed as output, but the method returns
        ' ExecuteStoredProcedure's result; any value written back under @Retval stays in the local
        ' dictionary.
        dictionary.Add("@Retval", -1)
        outputList.Add("@Retval")
        Return objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, outputList)
    End Function
    Public Function SubscribedMenuInsert(ByVal ModuleID As Integer, ByVal key As String, ByVal MenuLevel As Integer, ByVal Menustring As String) As Integer
        Dim objSqlHelper As New SqlHelper
        Dim strProcedureName As String = "admintool..SP_Web_MenuSubcriptionInsert"

        Dim dictionary As New Dictionary(Of String, Object)
        dictionary.Add("@ModuleID", ModuleID)
        ' The key argument goes out as @LicenseKey and Menustring as @Menu, so argument names and
        ' parameter keys differ here.
        dictionary.Add("@LicenseKey", key)
        dictionary.Add("@MenuLevel", MenuLevel)
        dictionary.Add("@Menu", Menustring)
        Return objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, Nothing)
    End Function
    ''' <summary>
    ''' Path is passed through unchanged; no checks are made on it here.
    ''' </summary>
    Public Function BackupDatabases(ByVal Path As String) As Integer
        Dim objSqlHelper As New SqlHelper
        Dim strProcedureName As String = "TELDAREXAdmin..SP_BackUP_Databases"
        Dim dictionary As New Dictionary(Of String, Object)
        dictionary.Add("@DBBackup_Path", Path)

        Return objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, Nothing)
    End Function
    Public Function License_Activation_InsertUpdate(ByVal License_Key As String, ByVal Activation_Details As String) As Integer
        Dim objSqlHelper As New SqlHelper
        Dim strProcedureName As String = "TeldarexAdmin..Sp_License_Activation_InsertUpdate"
        Dim dictionary As New Dictionary(Of String, Object)
        dictionary.Add("@License_Key", License_Key)
        dictionary.Add("@Activation_Details", Activation_Details)
        Return objSqlHelper.ExecuteStoredProcedure(strProcedureName, dictionary, Nothing)
    End Function
    ''' <summary>
    ''' Returns only the first result set. License_Usage_Type1 returns the whole DataSet.
    ''' </summary>
    Public Function License_Usage_Type2(ByVal License_Key As String, ByVal User_Name As String, ByVal IPAddress As String) As DataTable
        Dim strProcedureName As String = "AdminTool..SP_Web_License_Usage_Type2"
        Dim dictionary As New Dictionary(Of String, Object)
        dictionary.Add("@License_Key", License_Key)
        dictionary.Add("@User_Name", User_Name)
        dictionary.Add("@IPAddress", IPAddress)
        Return objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary).Tables(0)
    End Function
    ''' <summary>
    ''' When BrowserFingerPrintKey is omitted, the parameter is still sent, as an empty string.
    ''' </summary>
    Public Function License_Usage_Type1(ByVal License_Key As String, ByVal User_Name As String, ByVal IPAddress As String, Optional ByVal BrowserFingerPrintKey As String = "") As DataSet
        Dim strProcedureName As String = "AdminTool..SP_Web_License_Usage_Type1"
        Dim dictionary As New Dictionary(Of String, Object)
        dictionary.Add("@License_Key", License_Key)
        dictionary.Add("@User_Name", User_Name)
        dictionary.Add("@IPAddress", IPAddress)
        ' Only Type1 sends this fourth key; Type2 sends the other three keys alone.
        dictionary.Add("@BrowserFingerPrintKey", BrowserFingerPrintKey)
        Return objSqlHelper.GetMultipleResultSets(strProcedureName, dictionary)
    End Function
End Class
