' Wraps employee and enquiry-allocation-rule database work as calls to named stored procedures.
' Each method packs its arguments into a dictionary keyed by the procedure's parameter names,
' including the @ sign, and hands it to a SqlHelper. That helper is either the shared instance
' made in the constructor or a fresh one made inside the method. Read methods return the helper's
' DataSet whole or only its first table, while write methods return the helper's integer result.
' DeleteRecord turns SQL errors into text, and SaveNewRule reads an output parameter back from its
' dictionary.
Imports BusinessLogicLayer
Public Class EmployeeDL
    ''' <summary>
    ''' Shared helper for the methods that do not create their own; it is set in the constructor, so
    ''' it is not Nothing once the object exists.
    ''' </summary>
    Private mobjSQlHelper As SqlHelper

    Public Sub New()
        mobjSQlHelper = New SqlHelper()
    End Sub

    Public Function GetEmailTemplateDropdown(ByVal GUID As Integer, TemplateFor As Integer) As DataTable
        Dim SqlH As New SqlHelper, Params As Dictionary(Of String, Object), Query As String

        Query = "SP_Web_GetEmailTemplate"
        Params = New Dictionary(Of String, Object)
        Params.Add("@GUID", GUID)
        Params.Add("@TemplateFor", TemplateFor)
        ' Only the first result set is returned, so a procedure that yields no table makes
        ' Tables(0) throw.
        Return SqlH.GetMultipleResultSets(Query, Params).Tables(0)
    End Function

    ''' <summary>
    ''' This two-argument overload reads the tree procedure for one parent; the one-argument
    ''' overload further down calls SP_Web_Get_Employees, so the overload chosen changes the data
    ''' source.
    ''' </summary>
    Public Function GetAllEmployees(ByVal intParentID As Integer, ByVal intGUID As Integer) As DataSet
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@Parent_ID", intParentID)
        dictParams.Add("@GUID", intGUID)
        Dim dst As DataSet = mobjSQlHelper.GetMultipleResultSets("SP_Web_GetEmployeesTree", dictParams)
        Return dst
    End Function

    ''' <summary>
    ''' Despite its name this only reads: it runs a Get procedure and returns every result set,
    ''' leaving callers to pick the table they need.
    ''' </summary>
    Public Function SetEmailAccountAsperUserName(ByVal UserId As String, ByVal GUID As Integer) As DataSet
        Dim SqlH As New SqlHelper, Params As Dictionary(Of String, Object), Query As String

        Query = "SP_Web_GetEmailAccountsAsPerUserName"
        Params = New Dictionary(Of String, Object)
        Params.Add("@UserId", UserId)
        Params.Add("@GUID", GUID)
        Return SqlH.GetMultipleResultSets(Query, Params)
    End Function

    Public Function InsertUpadateRecord(ByVal params As Dictionary(Of String, Object)) As Integer
        Dim result As Integer
        result = mobjSQlHelper.ExecuteStoredProcedure("SP_WEB_Employee_Insert", params)
        Return result
    End Function

    Public Function DeleteRecord(ByVal params As Dictionary(Of String, Object)) As String
        Dim result As String
        ' A SqlException becomes its message text instead of being thrown, and a success returns
        ' the procedure result as a string such as "1". Callers must tell these apart by content,
        ' and other exception types still propagate.
        Try
            result = mobjSQlHelper.ExecuteStoredProcedure("SP_Employee_Delete", params)
        Catch ex As SqlClient.SqlException
            result = ex.Message
        End Try
        Return result
    End Function

    Public Function DeleteEmployee(ByVal Employee_id As String) As String
        ' The id is passed as text under @Employee_Id; errors arrive as message strings through
        ' DeleteRecord.
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Employee_Id", Employee_id)
        Return DeleteRecord(params)
    End Function

    Public Function GetEmployeeGroupAndLogins(ByVal intGUID As Integer) As DataSet
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@GUID", intGUID)
        Dim dst As DataSet = mobjSQlHelper.GetMultipleResultSets("SP_Web_GetMasters", dictParams)
        Return dst
    End Function

    Public Function GetAllEmployee(ByVal params As Dictionary(Of String, Object)) As DataTable
        Dim dst As DataSet
        ' Shares its procedure with checkDuplicateLoginId, so which rows come back depends only on
        ' the keys the caller puts in params.
        dst = mobjSQlHelper.GetMultipleResultSets("Sp_Web_GetAllemployee", params)
        Return dst.Tables(0)
    End Function
    Public Function GetEmployeeForEdit(ByVal params As Dictionary(Of String, Object)) As DataTable
        Dim dst As DataSet
        ' Same procedure as the one-argument GetAllEmployees and GetEmployeeDetails; this variant
        ' keeps only the first table.
        dst = mobjSQlHelper.GetMultipleResultSets("SP_Web_Get_Employees", params)
        Return dst.Tables(0)
    End Function

    Public Function GetAllEmployees(ByVal intGUID As Integer) As DataSet
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@GUID", intGUID)
        Dim dst As DataSet = mobjSQlHelper.GetMultipleResultSets("SP_Web_Get_Employees", dictParams)
        Return dst
    End Function

    Public Function AddEmployee(ByVal params As Dictionary(Of String, Object), ByVal outparams As List(Of String)) As Integer
        Dim result As Integer
        ' outparams names which dictionary keys the helper treats as output parameters; only the
        ' helper's integer result is returned here.
        result = mobjSQlHelper.ExecuteStoredProcedure("SP_Employee_Insert", params, outparams)
        Return result
    End Function

    Public Function GetEmployeeDetails(ByVal intEmployeeID As Integer, ByVal intGUID As Integer) As DataTable
        Dim dst As DataSet
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@EmployeeID", intEmployeeID)
        dictParams.Add("@GUID", intGUID)
        dst = mobjSQlHelper.GetMultipleResultSets("SP_Web_Get_Employees", dictParams)
        Return dst.Tables(0)
    End Function

    Public Function CheckBeforeDelete(ByVal params As Dictionary(Of String, Object)) As DataTable
        Dim dst As DataSet
        ' The rows are not interpreted here; the first table is handed back as is.
        dst = mobjSQlHelper.GetMultipleResultSets("Sp_Web_EmployeeIsUsed", params)
        Return dst.Tables(0)
    End Function


    Public Function Get_Emp_Count(ByVal Tree_Id As String, ByVal Parent_Id As Integer, ByVal Employee_Name As String, ByVal intGUID As Integer) As Integer
        Dim dst As DataSet
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@Tree_Id", Tree_Id)
        dictParams.Add("@Parent_Id", Parent_Id)
        dictParams.Add("@Employee_Name", Employee_Name)
        dictParams.Add("@GUID", intGUID)
        dst = mobjSQlHelper.GetMultipleResultSets("SP_Web_Emp_Count", dictParams)
        ' First cell of the first row, converted implicitly to Integer. An empty table throws on
        ' Rows(0), and a DBNull or non-numeric cell fails the conversion. For example, a one-row
        ' table holding 42 returns 42.
        Return dst.Tables(0).Rows(0)(0)
    End Function

    Public Function CutPasteEmployee(ByVal empID As Integer, ByVal newParentID As Integer) As Integer
        Dim result As Integer
        Dim params As New Dictionary(Of String, Object)
        params.Add("@Employee_Id", empID)
        params.Add("@NewParent_Id", newParentID)
        ' Moves an employee under a new parent by id and passes the helper's integer result back
        ' unchanged.
        result = mobjSQlHelper.ExecuteStoredProcedure("SP_Employee_CutPaste", params)
        Return result
    End Function

    Public Function SaveEmployee(Employee_id As Integer, Employee_Name As String, Employee_Ph As String, Employee_Address As String, Designation As String, Employee_Mobile As String, CTC As Decimal, LoginWeb_Id As String, Tree_Id As String, Parent_Id As Integer, Created_By As String, Group_Id As Integer, GUID As Integer, Status As Integer, Level_Id As Integer) As Integer
        Dim SqlH As New SqlHelper, Params As Dictionary(Of String, Object), Query As String

        ' Same procedure as InsertUpadateRecord. The parameter names differ from the argument
        ' names (Employee_id goes as @Emp_id, Level_Id as @LevelID), so renaming a key breaks the
        ' call.
        Query = "SP_WEB_Employee_Insert"
        Params = New Dictionary(Of String, Object)
        Params.Add("@Emp_id", Employee_id)
        Params.Add("@EmpNm", Employee_Name)
        Params.Add("@EmpPH", Employee_Ph)
        Params.Add("@EmpAdd", Employee_Address)
        Params.Add("@Desi", Designation)
        Params.Add("@Employee_Mobile", Employee_Mobile)
        Params.Add("@CTC", CTC)
        Params.Add("@LoginWeb_Id", LoginWeb_Id)
        Params.Add("@Tree_Id", Tree_Id)
        Params.Add("@Parent_Id", Parent_Id)
        Params.Add("@Created_By", Created_By)
        Params.Add("@Group_Id", Group_Id)
        Params.Add("@GUID", GUID)
        Params.Add("@Status", Status)
        Params.Add("@LevelID", Level_Id)

        Return SqlH.ExecuteStoredProcedure(Query, Params)
    End Function

    Public Function checkDuplicateLoginId(ByVal Login_Id As String, Employee_id As Integer, GUID As Integer) As DataTable
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@Login_Id", Login_Id)
        dictParams.Add("@Employee_id", Employee_id)
        dictParams.Add("@GUID", GUID)
        ' Reuses Sp_Web_GetAllemployee with login id, employee id and GUID, returning its first
        ' table without deciding anything about duplicates here.
        Dim dst As DataSet = mobjSQlHelper.GetMultipleResultSets("Sp_Web_GetAllemployee", dictParams)
        Return dst.Tables(0)
    End Function

    Public Function GetEmployees(ByVal intGUID As Integer) As DataSet
        Dim dictParams As New Dictionary(Of String, Object)
        dictParams.Add("@GUID", intGUID)
        ' SP_Web_GetEmployees, without the underscore, is a different procedure from
        ' SP_Web_Get_Employees used above.
        Dim dst As DataSet = mobjSQlHelper.GetMultipleResultSets("SP_Web_GetEmployees", dictParams)
        Return dst
    End Function

    '===========================================================================================
    '-----------------------------Enquiry Allocation Rule DL------------------------------------
    '===========================================================================================

    Public Function SaveNewRule(ByVal Rule_Id As Integer, ByVal RuleDesc As String, ByVal GUID As Integer, ByVal Status As Integer, ByVal UserName As String) As Integer
        Dim SqlH As New SqlHelper, Params As Dictionary(Of String, Object), Query As String

        Query = "SP_EnquiryAllocationRule_InsertUpdate"
        Params = New Dictionary(Of String, Object)
        Params.Add("@Rule_Id", Rule_Id)
        Params.Add("@RuleDesc", RuleDesc)
        Params.Add("@GUID", GUID)
        Params.Add("@Status", Status)
        Params.Add("@UserName", UserName)

        ' Marks @Rule_Id as an output parameter. The helper's own return value is discarded and
        ' the dictionary's @Rule_Id entry is returned instead, so the saved rule id comes back
        ' only if the helper writes outputs into Params; otherwise the passed-in Rule_Id is
        ' returned.
        Dim output = New List(Of String)
        output.Add("@Rule_Id")

        SqlH.ExecuteStoredProcedure(Query, Params, output)
        Return Params.Item("@Rule_Id")
    End Function

    Public Function SaveRuleDetails(ByVal Rule_Id As Integer, ByVal Seq_Id As Integer, ByVal Item As Integer, ByVal Values As String, ByVal Employees As String, ByVal LastAssignEmp_Id As Integer) As Integer
        Dim SqlH As New SqlHelper, Params As Dictionary(Of String, Object), Query As String

        ' Saves one detail row tied to Rule_Id and Seq_Id; Values and Employees are passed as
        ' single strings with no parsing here.
        Query = "SP_EnquiryAllocationRuleDetails_InsertUpdate"
        Params = New Dictionary(Of String, Object)
        Params.Add("@Rule_Id", Rule_Id)
        Params.Add("@Seq_Id", Seq_Id)
        Params.Add("@Item", Item)
        Params.Add("@Values", Values)
        Params.Add("@Employees", Employees)
        Params.Add("@LastAssignEmp_Id", LastAssignEmp_Id)
        Return SqlH.ExecuteStoredProcedure(Query, Params)
    End Function

    Public Function DeleteRule(ByVal Rule_Id As Integer) As Integer
        Dim SqlH As New SqlHelper, Params As Dictionary(Of String, Object), Query As String

        ' Deletes by rule id alone; unlike DeleteRecord, SQL errors are not caught and reach the
        ' caller.
        Query = "SP_EnquiryAllocationRule_Delete"
        Params = New Dictionary(Of String, Object)
        Params.Add("@Rule_Id", Rule_Id)
        Return SqlH.ExecuteStoredProcedure(Query, Params)
    End Function

    '=========================================End=============================================

End Class
