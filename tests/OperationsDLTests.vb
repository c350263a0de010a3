Imports System.Data.SqlClient
Imports DataAccessLayer

''' <summary>Employees, telephony, projects, targets and reports.</summary>
<Collection("Database")>
Public Class OperationsDLTests
    ''' <summary>
    ''' Database fixture shared by the "Database" collection. A test registers the rows a procedure
    ''' returns with Answer, and reads back the parameters a data-layer call sent with Sent.
    ''' </summary>
    Private ReadOnly Db As Database

    ''' <summary>
    ''' xUnit supplies the single Database instance that every test class in the "Database"
    ''' collection shares.
    ''' </summary>
    Public Sub New(ByVal db As Database)
        Me.Db = db
    End Sub

    <Fact>
    Public Sub EmailAcountDL_ReadsTheTenantsAndTheUsersAccounts()
        ' Two accounts are answered, but only the one whose GUID equals the tenant argument 5 is
        ' expected back. The assertion therefore relies on answered rows being matched against the
        ' sent parameters.
        Db.Answer("SP_Web_GetEmailAccounts", "[[{'GUID':5,'EMailID':'sales@example.com'},{'GUID':6,'EMailID':'info@example.com'}]]")
        Assert.Equal({"sales@example.com"}, Values(New EmailAcountDL().GetAllEmailAccount("ravi", 5), "EMailID"))
        Db.Answer("SP_Web_GetEmailAccountsAsPerUserName", "[[{'UserId':'ravi','GUID':5,'EMailID':'ravi@example.com'}]]")
        ' Both UserId 'ravi' and GUID 5 match the one answered row, so exactly that account comes
        ' back.
        Assert.Equal({"ravi@example.com"}, Values(New EmailAcountDL().SetEmailAccountAsperUserName("ravi", 5), "EMailID"))
    End Sub

    <Fact>
    Public Sub ReportsDL_ReadsReportDataAndPreparesReportTables()
        Dim dl As New ReportsDL()
        Db.Answer("SP_Web_GetProspectGradeAndDescription", "[[{'GUID':5,'Grade':'Hot'}]]")
        Assert.Equal({"Hot"}, Values(dl.GetProspectGradeAndDescription(5), "Grade"))
        Db.Answer("Sp_Web_ReportGroup_Get", "[[{'Module_Id':2,'Group':'Sales'}]]")
        ' The module id 2 matches the answered row. The second argument, "1", is sent as text.
        Assert.Equal({"Sales"}, Values(dl.ReportGroup_Get(2, "1"), "Group"))
        Db.Answer("Sp_Web_Report_Master_Get", "[[{'Group_Id':3,'Report':'Daily enquiries'}]]")
        Assert.Equal({"Daily enquiries"}, Values(dl.Report_Master_Get(3), "Report"))
        ' No answer is registered for the prepare and fill calls, so they are checked only through
        ' the parameters they send.
        dl.PrepareDataForMediaSchedule(New Date(2026, 2, 1), New Date(2026, 2, 28), 4, "PC1", "ravi")
        ' The project number 4 is expected to arrive as the text "4", not as an integer.
        Assert.Equal("4", Db.Sent("SP_RptMediaSchedule", "@project_no"))
        ' Dates are sent as day, abbreviated month and year. For example, 1 February 2026 becomes
        ' "01-Feb-2026".
        Assert.Equal("01-Feb-2026", Db.Sent("SP_RptMediaSchedule", "@startdate"))
        dl.FillFollowupTemp("ravi", "PC1", New Date(2026, 2, 1), New Date(2026, 2, 28), 5)
        Assert.Equal("28-Feb-2026", Db.Sent("SP_Web_FillFollowupTemp", "@enddate"))
        dl.FillAdvertisementSummary(New Date(2026, 2, 1), New Date(2026, 2, 28), 4, 9, "ravi", 5)
        ' The publication 9 is expected as a Long, so an Integer parameter would fail this
        ' equality.
        Assert.Equal(9L, Db.Sent("SP_RPTAdvtSummary_Insert", "@Publication"))
        ' The answer holds two result sets. GetReportsFilterData must return them as separate
        ' tables, with the media list second.
        Db.Answer("SP_Web_GetReportsFilterData", "[[{'Project':'Green Acres'}],[{'Media':'Print'}]]")
        Assert.Equal("Print", dl.GetReportsFilterData("ravi", 5, 0, 0).Tables(1).Rows(0)("Media"))
        Db.Answer("SP_Web_GetBuildingsForProject", "[[{'ProjectID':4,'Building':'A'}]]")
        Assert.Equal({"A"}, Values(dl.GetBuildingsForProject(4, 5), "Building"))
        Db.Answer("SP_Sales_Summary_Eltero_New", "[[{'Project_Id':4,'Sold':12}]]")
        ' Only Project_Id 4, matching the second argument, is answered. Single fails if the call
        ' returns more or fewer rows.
        Assert.Equal(12, Values(dl.GetSalesSummary(1, 4, 0, 0, 1, "2026-02-01", "2026-02-28"), "Sold").Single())
        Db.Answer("SP_Web_GetLetterReportList", "[[{'Status':1,'GUID':5,'Letter':'Allotment'}]]")
        Assert.Equal({"Allotment"}, Values(dl.GetSalesLetterReports(1, 5), "Letter"))
        Db.Answer("SP_Web_GetReportDetails", "[[{'Letter_Id':2,'Body':'Dear customer'}]]")
        Assert.Equal({"Dear customer"}, Values(dl.GetReportDetails(2), "Body"))
    End Sub

    <Fact>
    Public Sub EmployeeDL_KeepsTheEmployeeTree()
        Dim dl As New EmployeeDL()
        ' No answer is registered for the insert, and the call is expected to return 1.
        Assert.Equal(1, dl.InsertUpadateRecord(New Dictionary(Of String, Object) From {{"@EmpNm", "Ravi"}}))
        Db.Answer("SP_Employee_Insert", "[[{'Emp_id':31}]]")
        Dim added As New Dictionary(Of String, Object) From {{"@EmpNm", "Ravi"}, {"@Emp_id", 0}}
        ' "@Emp_id" is named as an output parameter. AddEmployee is therefore expected to write
        ' the answered Emp_id, 31, back into the caller's dictionary in place of the 0 it sent.
        dl.AddEmployee(added, New List(Of String) From {"@Emp_id"})
        Assert.Equal(31, added("@Emp_id"))
        Db.Answer("SP_Web_Get_Employees", "[[{'EmployeeID':7,'GUID':5,'Employee':'Asha'},{'EmployeeID':8,'GUID':5,'Employee':'Ravi'}]]")
        ' Both answered employees share GUID 5, so it is the EmployeeID 8 that narrows the result
        ' to Ravi.
        Assert.Equal({"Ravi"}, Values(dl.GetEmployeeDetails(8, 5), "Employee"))
        ' No new answer is registered. The edit lookup is expected to read the same procedure
        ' answer, narrowed by @EmployeeID 8.
        Assert.Equal({"Ravi"}, Values(dl.GetEmployeeForEdit(New Dictionary(Of String, Object) From {{"@EmployeeID", 8}}), "Employee"))
        ' With only the tenant 5 given, both rows match, hence a count of 2.
        Assert.Equal(2, dl.GetAllEmployees(5).Tables(0).Rows.Count)
        Db.Answer("Sp_Web_GetAllemployee", "[[{'Login_Id':'asha','Employee':'Asha'}]]")
        ' GetAllEmployee returns a DataTable rather than a DataSet, so its Rows are read directly.
        Assert.Single(dl.GetAllEmployee(New Dictionary(Of String, Object) From {{"@GUID", 5}}).Rows)
        Db.Answer("SP_Web_Emp_Count", "[[{'Count':1}]]")
        ' The count comes back as a plain number taken from the answered Count column.
        Assert.Equal(1, dl.Get_Emp_Count("1.2", 1, "Asha", 5))
        Db.Answer("Sp_Web_EmployeeIsUsed", "[[{'Employee_Id':8,'Enquiries':3}]]")
        ' CheckBeforeDelete reports the enquiries still tied to employee 8, which a caller can use
        ' to refuse the delete.
        Assert.Equal(3, Values(dl.CheckBeforeDelete(New Dictionary(Of String, Object) From {{"@Employee_Id", 8}}), "Enquiries").Single())
        ' With no error answered, the delete returns the string "1", not a number.
        Assert.Equal("1", dl.DeleteRecord(New Dictionary(Of String, Object) From {{"@Employee_Id", 8}}))
        Db.Answer("SP_Web_GetMasters", "[[{'Group':'Sales'}],[{'Login':'asha'}]]")
        Assert.Equal("asha", dl.GetEmployeeGroupAndLogins(5).Tables(1).Rows(0)("Login"))
    End Sub

    <Fact>
    Public Sub DeleteRecords_ReturnTheMessageOfASqlError()
        ' Number 50005 is answered as a SQL error. DeleteRecord must hand the error's message back
        ' as text rather than throw.
        Db.Answer("SP_Employee_Delete", "{'error':{'number':50005,'message':'Employee has enquiries'}}")
        Assert.Contains("Employee has enquiries", New EmployeeDL().DeleteRecord(New Dictionary(Of String, Object) From {{"@Employee_Id", 8}}))
        Db.Answer("SP_VirtualNumberDetail_Insert", "{'error':{'number':2627,'message':'Virtual number already mapped'}}")
        ' The same holds for duplicate-key error 2627 on the virtual number insert, which also
        ' returns its message as text.
        Assert.Contains("Virtual number already mapped", New VirtualNumberDL().VirtualNumberDetail_Insert("020-1", "", "", 3, 5))
    End Sub

    <Fact>
    Public Sub VirtualNumberDL_KeepsTheVirtualNumbers()
        Dim dl As New VirtualNumberDL()
        Assert.Equal(1, dl.SaveVirtualNumberDetails(0, 40, "020-1", "2026-01-01", "", 3, 5, 1))
        ' The insert reports success as the string "1", while the save and update report the
        ' number 1.
        Assert.Equal("1", dl.VirtualNumberDetail_Insert("020-1", "2026-01-01", "", 3, 5))
        Assert.Equal(1, dl.VirtualNumberDetail_Update(41, "020-1", "", "2026-06-30", 3, 0, 5))
        ' The to-date passed as the text "2026-06-30" must reach the procedure as a value
        ' convertible to 30 June 2026.
        Assert.Equal(New Date(2026, 6, 30), CDate(Db.Sent("SP_VirtualNumberDetail_Update", "@ToDate")))
        Db.Answer("SP_Web_GetEmployeeList", "[[{'GUID':5,'Employee':'Asha'}]]")
        Assert.Equal({"Asha"}, Values(dl.GetEmployeeList(5), "Employee"))
        Assert.Equal(1, dl.DeleteMappingInfoById(41, 0, "V"))
    End Sub

    <Fact>
    Public Sub VirtualNumberDL_KeepsThePhysicalNumbersOfTheEmployees()
        Dim dl As New VirtualNumberDL()
        Db.Answer("SP_PhysicalNumberHeader_InsertUpdate", "[[{'Id':50}]]")
        ' SavePhysicalNumberHeader returns the Id of the saved header, 50 here. That Id is then
        ' passed as the header of the detail rows.
        Assert.Equal(50, dl.SavePhysicalNumberHeader(0, "9800000001", 1, 7, 5))
        Assert.Equal(1, dl.SavePhysicalNumberDetails(0, 50, "9800000001", "2026-01-01", "2026-12-31", 1, "020-1", 5))
        ' The virtual number given to the details save is sent unchanged.
        Assert.Equal("020-1", Db.Sent("SP_PhysicalNumberDetails_InsertUpdate", "@VirtualNo"))
        Assert.Equal(1, dl.SavePhysicalNumberEmpDetails(0, "9800000001", "2026-01-01", "", 7, 5))
        ' An empty to-date string is expected to reach the procedure as null rather than as an
        ' empty string.
        Assert.Null(Db.Sent("SP_PhysicalNo_Emp_Details_InsertUpdate", "@ToDate"))
        ' The second result set carries the total record count beside the page of rows requested
        ' by the start 0 and size 10.
        Db.Answer("SP_Web_GetPhysicalNumberList", "[[{'GUID':5,'PhysicalNumber':'9800000001'}],[{'RecordCount':1}]]")
        Assert.Equal({"9800000001"}, Values(dl.GetPhysicalNumberList(0, 10, 5), "PhysicalNumber"))
        Db.Answer("SP_Web_GetPhysicalNumberDetails", "[[{'PhysicalNumber':'9800000001','Employee':'Asha'}]]")
        Assert.Equal({"Asha"}, Values(dl.GetPhysicalNumberDetails("9800000001", 5), "Employee"))
        Db.Answer("SP_Web_GetPhysicalNumberEmpHistory", "[[{'GUID':5,'Employee':'Asha'}]]")
        Assert.Equal({"Asha"}, Values(dl.GetPhysicalNumberEmpHistory(5), "Employee"))
    End Sub

    <Fact>
    Public Sub ProjectDL_ReadsProjectsBuildingsAndUnits()
        Dim dl As New ProjectDL()
        Db.Answer("SP_TreeviewProjects", "[[{'projno':1,'Node':'Green Acres'}]]")
        Assert.Equal({"Green Acres"}, Values(dl.getProjectForTreeview(1), "Node"))
        Db.Answer("Sp_Web_GetProjectList", "[[{'UserId':'r1','GUID':5,'ProjNm':'Green Acres'},{'UserId':'r2','GUID':5,'ProjNm':'Blue Bay'}]]")
        ' The answer lists the projects of two users. Only r1's project is expected, so the user
        ' id filters the rows.
        Assert.Equal({"Green Acres"}, Values(dl.GetProjectList("r1", 5), "ProjNm"))
        Db.Answer("Sp_Web_GetSMSTemplate", "[[{'Template':'Thanks'}]]")
        Assert.Equal({"Thanks"}, Values(dl.GetSMSTemplate(), "Template"))
        Db.Answer("SP_web_GetUnitListBuildingwise", "[[{'buildno':2,'Unit':'A-101'}]]")
        Assert.Equal({"A-101"}, Values(dl.GetUnitsByBuilding(2), "Unit"))
    End Sub

    <Fact>
    Public Sub TargetCodeDL_KeepsTargetsAndTheirAssignments()
        Dim dl As New TargetCodeDL()
        Db.Answer("SP_Target_Config_InsertUpdate", "[[{'Target_Config_Id':60}]]")
        ' SaveTargetCode returns the Target_Config_Id of the saved row, 60 here.
        Assert.Equal(60, dl.SaveTargetCode(0, "Q1", "2026-01-01", "", "first quarter", 5))
        ' As with the physical numbers, the empty to-date is sent as null.
        Assert.Null(Db.Sent("SP_Target_Config_InsertUpdate", "@To_Date"))
        Db.Answer("SP_Web_GetTargetCodeList", "[[{'GUID':5,'Description':'Q1'}],[{'RecordCount':1}]]")
        ' The list result has two sets, the rows and a record count. Only the rows are checked
        ' here.
        Assert.Equal({"Q1"}, Values(dl.GetTargetCodeList(5, 0, 10, 1), "Description"))
        Db.Answer("SP_Web_GetTargetDetails", "[[{'Target_Config_Id':60,'Description':'Q1'}]]")
        Assert.Equal({"Q1"}, Values(dl.GetTargetDetails(60, 5), "Description"))
        Db.Answer("SP_Web_GetEmployeeTree", "[[{'Target_Id':60,'Parent_Id':1,'Employee':'Asha'}]]")
        ' The answered row matches both the target 60 and the parent 1.
        Assert.Equal({"Asha"}, Values(dl.GetEmployeeTree(60, 1, 0), "Employee"))
        Db.Answer("SP_Web_GetTargetVsAchivement", "[[{'Target_Id':60,'Achieved':7}]]")
        Assert.Equal(7, Values(dl.GetTargetVsAchivement(60, 1, 1, "1,2"), "Achieved").Single())
        Db.Answer("SP_Web_GetTargetAssignmentInfo", "[[{'EmployeeId':7,'Target':10}]]")
        ' The assignment is looked up by employee 7 and target 60.
        Assert.Equal(10, Values(dl.GetTargetAssignmentInfo(7, 60, 1), "Target").Single())
        Db.Answer("SP_Web_GetTargetDetailsById", "[[{'TargetAssignmentId':70,'Target':10}]]")
        Assert.Equal(10, Values(dl.GetTargetDetailsById(70), "Target").Single())
        Db.Answer("SP_Web_GetUnitCategory", "[[{'buildingNo':2,'Category':'Premium'}]]")
        Assert.Equal({"Premium"}, Values(dl.GetUnitCategory(2, 0), "Category"))
        Db.Answer("SP_Target_Assignment_InsertUpdate", "[[{'TargetAssignment_Id':70}]]")
        ' SaveTarget returns the answered TargetAssignment_Id, 70.
        Assert.Equal(70, dl.SaveTarget(0, 60, 7, 1, 2, 3, 4, 10, 1, 1.5, 200.0, 1))
        ' The conversion factor keeps its fraction, 1.5, so it must not be sent as an integer.
        Assert.Equal(1.5, Db.Sent("SP_Target_Assignment_InsertUpdate", "@ConvFactor"))
        ' With no answer registered, both deletes are expected to return 1.
        Assert.Equal(1, dl.DeleteTarget(70))
        Assert.Equal(1, dl.DeleteTargetDetails(60))
    End Sub
End Class
