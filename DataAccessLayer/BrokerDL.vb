' Wraps the broker-related stored procedures, covering broker records, broker categories and
' levels, state lookups, and usage or duplicate checks. Every method builds a fresh SqlHelper and
' a Dictionary of named parameters, runs one procedure, and hands back the raw DataSet, DataTable
' or integer result, so no state is kept between calls. Most reads pass a GUID alongside their
' keys. The two broker save paths, BrokerInsertUpdate and SaveBroker, feed the same insert/update
' procedure and return the broker id read back from the parameter dictionary after the call.
Imports System.Data
Imports System.Data.SqlClient
Public Class BrokerDL

    Public Function GetStates() As DataTable
        Dim objSqlhelper As New SqlHelper
        ' The name is qualified with a database and the default schema (the empty part between the
        ' two dots), so the procedure is looked up in the Accounts database rather than the
        ' connection's current one; only the first result table is returned.
        Dim getstatesName As String = "Accounts..SP_Web_Get_State"
        Return objSqlhelper.GetMultipleResultSets(getstatesName).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the whole DataSet of lookup data for the given category, so callers index its tables
    ''' by position in whatever order the procedure emits them.
    ''' </summary>
    Public Function GetMastersForBroker(ByVal BrokerCategoryid As Int32, ByVal intGUID As Int32) As DataSet
        Dim obj As New SqlHelper
        Dim ParamList As New Dictionary(Of String, Object)
        ParamList.Add("@Broker_Category_id", BrokerCategoryid)
        ParamList.Add("@GUID", intGUID)
        Dim dsMasters As DataSet = obj.GetMultipleResultSets("SP_web_GetMastersForBroker", ParamList)
        Return dsMasters
    End Function
    ''' <summary>
    ''' Lists brokers under a parent within a category. GetBrokerChildList sends the same three
    ''' parameter names and values to the same procedure, only added to the dictionary in a
    ''' different order.
    ''' </summary>
    Public Function GetBrokersList(ByVal BrokerCategoryid As Int32, ByVal parentId As Int32, ByVal intGUID As Int32) As DataSet
        Dim obj As New SqlHelper
        Dim ParamList As New Dictionary(Of String, Object)
        ParamList.Add("@Broker_Category_id", BrokerCategoryid)
        ParamList.Add("@Parent_id", parentId)
        ParamList.Add("@GUID", intGUID)
        Dim dsMasters As DataSet = obj.GetMultipleResultSets("SP_web_GetBrokersList", ParamList)
        Return dsMasters
    End Function
    Public Function GetBrokerCategoryList(ByVal intGUID As Int32) As DataSet
        Dim obj As New SqlHelper
        Dim ParamList As New Dictionary(Of String, Object)
        ParamList.Add("@GUID", intGUID)
        Dim dsMasters As DataSet = obj.GetMultipleResultSets("SP_web_GetBrokerCategoryList", ParamList)
        Return dsMasters
    End Function
    ''' <summary>
    ''' The full DataSet is returned unread, so callers pick the tables and columns they need.
    ''' </summary>
    Public Function GetBrokerDetails(ByVal Broker_Id As Int32, ByVal intGUID As Int32) As DataSet
        Dim obj As New SqlHelper
        Dim ParamList As New Dictionary(Of String, Object)
        ParamList.Add("@Broker_id", Broker_Id)
        ParamList.Add("@GUID", intGUID)
        Dim dsMasters As DataSet = obj.GetMultipleResultSets("Sp_Web_GetBrokerDetails", ParamList)
        Return dsMasters
    End Function

    Public Function BrokerInsertUpdate(ByVal arrlist As ArrayList) As Integer

        Dim objSqlHelper As New SqlHelper
        Dim ParamList As New Dictionary(Of String, Object)

        ParamList.Add("@Id", arrlist(0))
        ParamList.Add("@Broker_Name", arrlist(1))
        ParamList.Add("@Ph", arrlist(2))
        ParamList.Add("@Address", arrlist(3))
        ParamList.Add("@Fax", arrlist(4))
        ParamList.Add("@email", arrlist(5))
        ParamList.Add("@Agency", arrlist(6))
        ParamList.Add("@Location_Id", arrlist(7))
        ParamList.Add("@Parent_Id", arrlist(8))
        ParamList.Add("@SMEmployee_Id", arrlist(9))
        ParamList.Add("@Bdate", arrlist(10))
        ParamList.Add("@SOEnquiry_Id", arrlist(11))
        ParamList.Add("@Source_id", arrlist(12))
        ParamList.Add("@Code", arrlist(13))
        ParamList.Add("@Broker_Category_id", arrlist(14))
        ParamList.Add("@Broker_Level_id", arrlist(15))
        ParamList.Add("@Parent_is_Category", arrlist(16))
        ParamList.Add("@FatherName", arrlist(17))
        ParamList.Add("@SpouseName", arrlist(18))
        ParamList.Add("@DOB", arrlist(19))
        ParamList.Add("@MaritalStatus", arrlist(20))
        ParamList.Add("@Photo", arrlist(21))
        ParamList.Add("@PAN", arrlist(22))
        ParamList.Add("@Gender", arrlist(23))
        ParamList.Add("@SelfEmp_Id", arrlist(24))
        ParamList.Add("@City_Id", arrlist(25))
        ParamList.Add("@ST_Applicable", arrlist(26))
        ParamList.Add("@CST_No", arrlist(27))
        ParamList.Add("@GUID", arrlist(28))
        ParamList.Add("@Broker_Category_id2", 0)
        ParamList.Add("@GSTN_No", arrlist(29))
        ParamList.Add("@State_Id", arrlist(30))
        ParamList.Add("@RERA_RegNo", arrlist(31))
        ParamList.Add("@RERA_RegDate", arrlist(32))

        ' Only @Id is handed to the helper as a key. The returned value is read from ParamList
        ' after execution, so it reflects whatever the helper stores under @Id, and is still
        ' arrlist(0) if nothing is written back.
        Dim lstPrimaryKeys As New List(Of String)
        lstPrimaryKeys.Add("@Id")

        objSqlHelper.ExecuteStoredProcedure("SP_Broker_InsertUpdate", ParamList, lstPrimaryKeys)

        ' Dictionary values are Object, so this relies on implicit conversion to Integer; a
        ' non-numeric or DBNull value here throws InvalidCastException.
        Return ParamList("@Id")
    End Function
    Public Function SaveBroker(ByVal BrokerId As String, ByVal ParentId As String, ByVal Name As String, ByVal FatherName As String, ByVal SpouseName As String, ByVal BrokerCategoryId As String, ByVal FileName As String, ByVal GUID As String, ByVal FilePath As String, ByVal Birthdate As String, ByVal SelfEmployeeId As String, ByVal PanNo As String, ByVal MaritalStatus As String, ByVal Address As String, ByVal LocationId As String, ByVal PhNo As String, ByVal Email As String, ByVal BrokerDate As String, ByVal SourceofInfoId As String, ByVal Agency As String, ByVal CityId As String, ByVal IdCode As String, ByVal Mobile As String, ByVal SOEnquiryId As String, ByVal LevelId As String, ByVal SMEmployeeId As String, ByVal ST_Applicable As Int32, ByVal Status As Int32, ByVal CSTNo As String, ByVal StateId As String, ByVal GSTNNo As String, ByVal RERARegNo As String, ByVal RERARegDate As String, ByVal Gender As String) As Integer

        Dim objSqlHelper As New SqlHelper
        Dim ParamList As New Dictionary(Of String, Object)

        ParamList.Add("@Id", Convert.ToInt32(BrokerId.ToString()))
        ParamList.Add("@Broker_Name", Name)
        ParamList.Add("@Ph", PhNo)
        ParamList.Add("@Address", Address)
        ParamList.Add("@Fax", Mobile)
        ParamList.Add("@email", Email)
        ParamList.Add("@Agency", Agency)
        ParamList.Add("@Location_Id", Convert.ToInt32(LocationId.ToString()))
        ParamList.Add("@Parent_Id", Convert.ToInt32(ParentId.ToString()))
        ParamList.Add("@SMEmployee_Id", Convert.ToInt32(SMEmployeeId.ToString()))
        ParamList.Add("@Bdate", Convert.ToDateTime(BrokerDate))
        ParamList.Add("@SOEnquiry_Id", Convert.ToInt32(SOEnquiryId.ToString()))
        ParamList.Add("@Source_id", Convert.ToInt32(SourceofInfoId.ToString()))
        ParamList.Add("@Code", IdCode)
        ParamList.Add("@Broker_Category_id", Convert.ToInt32(BrokerCategoryId.ToString()))
        ParamList.Add("@Broker_Level_id", Convert.ToInt32(LevelId.ToString()))
        ParamList.Add("@Parent_is_Category", 0)
        ParamList.Add("@FatherName", FatherName)
        ParamList.Add("@SpouseName", SpouseName)
        ParamList.Add("@DOB", Convert.ToDateTime(Birthdate))
        ParamList.Add("@MaritalStatus", MaritalStatus)
        ParamList.Add("@Photo", "")
        ParamList.Add("@PAN", PanNo)
        ParamList.Add("@Gender", Gender)
        ParamList.Add("@SelfEmp_Id", Convert.ToInt32(SelfEmployeeId.ToString()))
        ParamList.Add("@City_Id", Convert.ToInt32(CityId.ToString()))
        ParamList.Add("@ST_Applicable", ST_Applicable)
        ParamList.Add("@CST_No", CSTNo)
        ' The GUID is passed through as the raw string, unlike the id fields, so any conversion
        ' happens in the helper or on the server.
        ParamList.Add("@GUID", GUID)
        ParamList.Add("@Broker_Category_id2", 0)
        ParamList.Add("@GSTN_No", GSTNNo)
        ParamList.Add("@State_Id", Convert.ToInt32(StateId.ToString()))
        ParamList.Add("@RERA_RegNo", RERARegNo)
        ParamList.Add("@RERA_RegDate", Convert.ToDateTime(RERARegDate))

        Dim lstPrimaryKeys As New List(Of String)
        lstPrimaryKeys.Add("@Id")

        objSqlHelper.ExecuteStoredProcedure("SP_Broker_InsertUpdate", ParamList, lstPrimaryKeys)

        ' As in BrokerInsertUpdate, this is whatever the helper leaves under @Id, otherwise the
        ' parsed BrokerId.
        Return ParamList("@Id")
    End Function
    ''' <summary>
    ''' The helper's integer result from the delete procedure is passed back unchanged; no usage
    ''' check is made here, that is what CheckBrokerUsed is for.
    ''' </summary>
    Public Function BrokerDelete(ByVal brokerId As Int32) As Integer
        Dim objSqlhelper As New SqlHelper
        Dim param As New Dictionary(Of String, Object)
        Dim intstatus As Integer
        param.Add("@Id", brokerId)
        intstatus = objSqlhelper.ExecuteStoredProcedure("SP_Broker_Delete", param)
        Return intstatus
    End Function
    ''' <summary>
    ''' The DataSet comes back uninspected, so deciding whether the broker is referenced is left to
    ''' the caller.
    ''' </summary>
    Public Function CheckBrokerUsed(ByVal brokerId As Int32, ByVal intGUID As Int32) As DataSet
        Dim objSqlhelper As New SqlHelper
        Dim param As New Dictionary(Of String, Object)
        Dim dsStatus As DataSet
        param.Add("@Broker_Id", brokerId)
        param.Add("@GUID", intGUID)
        dsStatus = objSqlhelper.GetMultipleResultSets("SP_Web_CheckBrokerUsed", param)
        Return dsStatus
    End Function
    ''' <summary>
    ''' Despite the method name, this pages broker categories through SP_Web_GetBrokerCategory; page
    ''' index, page size and GUID are forwarded without validation.
    ''' </summary>
    Public Function GetAllRecord(ByVal intPageIndex As Int32, ByVal intPageSize As Int32, ByVal intGUID As Int32) As DataSet
        Dim obj As New SqlHelper
        Dim ParamList As New Dictionary(Of String, Object)
        ParamList.Add("@PageIndex", intPageIndex)
        ParamList.Add("@PageSize", intPageSize)
        ParamList.Add("@GUID", intGUID)
        Dim dsBroker As DataSet = obj.GetMultipleResultSets("SP_Web_GetBrokerCategory", ParamList)
        Return dsBroker
    End Function
    Public Function GetBrokerLevel(ByVal intPageIndex As Int32, ByVal intPageSize As Int32, ByVal intGUID As Int32, ByVal intLevel As Int32, ByVal intBrokerCategoryId As Int32) As DataSet
        Dim obj As New SqlHelper
        Dim ParamList As New Dictionary(Of String, Object)
        ParamList.Add("@PageIndex", intPageIndex)
        ParamList.Add("@PageSize", intPageSize)
        ParamList.Add("@GUID", intGUID)
        ParamList.Add("@Level", intLevel)
        ParamList.Add("@BrokerCategoryId", intBrokerCategoryId)
        Dim dsBroker As DataSet = obj.GetMultipleResultSets("SP_Web_GetBrokerLevel", ParamList)
        Return dsBroker
    End Function

    ''' <summary>
    ''' Expects a 7-item ArrayList ordered as level id, level name, category id, sequence, minimum
    ''' amount, salary and GUID; no key list is passed, so the result is the helper's integer
    ''' status, not a new id.
    ''' </summary>
    Public Function BrokerLevelInsertUpdate(ByVal arrlist As ArrayList) As Integer
        Dim objSqlHelper As New SqlHelper
        Dim ParamList As New Dictionary(Of String, Object)

        ParamList.Add("@Broker_Level_Id", arrlist(0))
        ParamList.Add("@Broker_Level", arrlist(1))
        ParamList.Add("@Broker_Category_Id", arrlist(2))
        ParamList.Add("@Sequence", arrlist(3))
        ParamList.Add("@Minimum_Amount", arrlist(4))
        ParamList.Add("@Salary", arrlist(5))
        ParamList.Add("@GUID", arrlist(6))

        Dim intstatus As Integer
        intstatus = objSqlHelper.ExecuteStoredProcedure("Sp_WEB_BrokerLevel_InsertUpdate", ParamList)

        Return intstatus
    End Function
    ''' <summary>
    ''' Expects 4 items ordered as category id, category name, parent id and GUID; like the level
    ''' save, it returns the helper's status rather than an id.
    ''' </summary>
    Public Function BrokerCategoryInsertUpdate(ByVal arrlist As ArrayList) As Integer
        Dim objSqlhelper As New SqlHelper
        Dim param As New Dictionary(Of String, Object)
        param.Add("@Broker_Category_Id", arrlist(0))
        param.Add("@Broker_Category", arrlist(1))
        param.Add("@Parent_ID", arrlist(2))
        param.Add("@GUID", arrlist(3))
        Dim intstatus As Integer
        intstatus = objSqlhelper.ExecuteStoredProcedure("SP_BrokerCategory_InsertUpdate", param)
        Return intstatus
    End Function
    Public Function BrokerCategoryDelete(ByVal brokerCategoryId As Int32) As Integer
        Dim objSqlhelper As New SqlHelper
        Dim param As New Dictionary(Of String, Object)
        Dim intstatus As Integer
        param.Add("@Id", brokerCategoryId)
        intstatus = objSqlhelper.ExecuteStoredProcedure("SP_BrokerCategory_Delete", param)
        Return intstatus
    End Function
    ''' <summary>
    ''' Same shape as BrokerCategoryDelete, aimed at the level delete procedure.
    ''' </summary>
    Public Function BrokerLevelDelete(ByVal brokerLevelId As Int32) As Integer
        Dim objSqlhelper As New SqlHelper
        Dim param As New Dictionary(Of String, Object)
        Dim intstatus As Integer
        param.Add("@Id", brokerLevelId)
        intstatus = objSqlhelper.ExecuteStoredProcedure("SP_BrokerLevel_Delete", param)
        Return intstatus
    End Function
    ''' <summary>
    ''' The broker's own id is sent with its name, category and code, and the DataSet is returned
    ''' for the caller to interpret.
    ''' </summary>
    Public Function CheckBrokerDetails(ByVal brokerId As Int32, ByVal brokerName As String, ByVal brokerCategoryId As Int32, ByVal code As String, ByVal intGUID As Int32) As DataSet
        Dim obj As New SqlHelper
        Dim ParamList As New Dictionary(Of String, Object)
        ParamList.Add("@Broker_Id", brokerId)
        ParamList.Add("@Broker_Name", brokerName)
        ParamList.Add("@Broker_Category_Id", brokerCategoryId)
        ParamList.Add("@Code", code)
        ParamList.Add("@GUID", intGUID)
        Dim dsBroker As DataSet = obj.GetMultipleResultSets("Sp_web_CheckBrokerDetails", ParamList)
        Return dsBroker
    End Function
    ''' <summary>
    ''' Reads the first cell of the first row as the count; the procedure must return at least one
    ''' row or Rows(0) throws IndexOutOfRangeException, and a DBNull cell fails the implicit
    ''' conversion to Integer.
    ''' </summary>
    Public Function Get_Broker_Level_Count(ByVal Broker_Level As String, ByVal Broker_Level_Id As Int32, ByVal intGUID As Int32) As Int32
        Dim check As Integer
        Dim objSqlhelper As New SqlHelper
        Dim param As New Dictionary(Of String, Object)
        Dim ds As DataSet
        param.Add("@Broker_Level", Broker_Level)
        param.Add("@Broker_Level_Id", Broker_Level_Id)
        param.Add("@GUID", intGUID)
        ds = objSqlhelper.GetMultipleResultSets("SP_Web_Broker_Level_Count", param)
        check = ds.Tables(0).Rows(0).Item(0)
        Return check
    End Function
    ''' <summary>
    ''' Same single-cell read and the same failure cases as Get_Broker_Level_Count, keyed on
    ''' category name and id.
    ''' </summary>
    Public Function Get_Broker_Category_Count(ByVal Broker_Category As String, ByVal Broker_Category_Id As Int32, ByVal intGUID As Int32) As Int32
        Dim check As Integer
        Dim objSqlhelper As New SqlHelper
        Dim param As New Dictionary(Of String, Object)
        Dim ds As DataSet
        param.Add("@Broker_Category", Broker_Category)
        param.Add("@Broker_Category_Id", Broker_Category_Id)
        param.Add("@GUID", intGUID)
        ds = objSqlhelper.GetMultipleResultSets("SP_Web_Broker_Category_Count", param)
        check = ds.Tables(0).Rows(0).Item(0)
        Return check
    End Function
    ''' <summary>
    ''' Despite the name, this calls the broker tree procedure for the given parent.
    ''' </summary>
    Public Function GetBrokerList(ByVal intParentID As Integer, ByVal intGUID As Int32) As DataSet
        Dim objSqlhelper As New SqlHelper
        Dim param As New Dictionary(Of String, Object)
        Dim dsBroker As DataSet
        param.Add("@Parent_ID", intParentID)
        param.Add("@GUID", intGUID)
        dsBroker = objSqlhelper.GetMultipleResultSets("SP_web_GetBrokerTree", param)
        Return dsBroker
    End Function

    ''' <summary>
    ''' Returns the whole DataSet, not a scalar, so callers must read the category id out of its
    ''' tables themselves.
    ''' </summary>
    Public Function GetBrokerCategoryId(ByVal intBrokerID As Integer, ByVal intGUID As Int32) As DataSet
        Dim objSqlhelper As New SqlHelper
        Dim param As New Dictionary(Of String, Object)
        Dim dsBrokerCategoryId As DataSet
        param.Add("@Broker_id", intBrokerID)
        param.Add("@GUID", intGUID)
        dsBrokerCategoryId = objSqlhelper.GetMultipleResultSets("SP_Web_GetBrokerCategoryId", param)
        Return dsBrokerCategoryId
    End Function
    ''' <summary>
    ''' Same procedure and parameter names as GetBrokersList; only the method's argument order
    ''' differs.
    ''' </summary>
    Public Function GetBrokerChildList(ByVal intParentID As Integer, ByVal intGUID As Int32, ByVal intBrokerCategoryid As Int32) As DataSet
        Dim objSqlhelper As New SqlHelper
        Dim param As New Dictionary(Of String, Object)
        Dim dsBrokerChild As DataSet
        param.Add("@Parent_ID", intParentID)
        param.Add("@GUID", intGUID)
        param.Add("@Broker_Category_id", intBrokerCategoryid)
        dsBrokerChild = objSqlhelper.GetMultipleResultSets("SP_web_GetBrokersList", param)
        Return dsBrokerChild
    End Function
End Class
