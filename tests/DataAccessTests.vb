Imports DataAccessLayer

''' <summary>
''' Shares the "Database" collection with the contact tests, so xUnit runs them one after another
''' against the same fake database rather than in parallel.
''' </summary>
<Collection("Database")>
Public Class DataAccessTests
    Private ReadOnly Db As Database

    Public Sub New(ByVal db As Database)
        Me.Db = db
    End Sub

    <Fact>
    Public Sub Roles_ArePagedCheckedAndLookedUpById()
        Db.Answer("SP_Web_GetAllRoles", "[[{'RoleName':'Sales','GUID':5},{'RoleName':'Admin','GUID':6},{'RoleName':'Accounts','GUID':5}]]")
        ' Two of the three roles have GUID 5, so RecordCount is 2, and the one-row page requested
        ' holds Accounts, the second of them.
        Dim page = New DataAccess().GetAllRoles(1, 1, 5)
        Assert.Equal("Accounts", page.Tables(0).Rows.Cast(Of DataRow)().Single()("RoleName"))
        Assert.Equal(2, page.Tables(1).Rows(0)("RecordCount"))

        Db.Answer("SP_Web_RoleExists", "[[{'RoleName':'Sales','Exist':true}]]")
        Assert.True(New DataAccess().RoleExists("Sales", 5))
        ' Only Sales has a row, so an unlisted role reports false.
        Assert.False(New DataAccess().RoleExists("Purchase", 5))

        Db.Answer("SP_Web_GetRoleIdForUser", "[[{'RoleName':'Sales','RoleId':'6f1c2b7e-0d3a-4c55-9a61-2b8f3e4d5c6a'}]]")
        Assert.Equal(New Guid("6f1c2b7e-0d3a-4c55-9a61-2b8f3e4d5c6a"), New DataAccess().GetRoleIdForUser("Sales"))
    End Sub

    <Fact>
    Public Sub Users_AreCreatedAndTheirLoginValidated()
        Db.Answer("Sp_Web_Membership_CreateUser", "[[{'UserId':'0b7d2c1a-5e4f-4a3b-8c2d-1e0f9a8b7c6d','Result':0}]]")
        Dim created = New DataAccess().CreateUser("/", "ravi", "secret", "ravi@example.com", True, 5, "KEY-1", "9800000001")
        ' The result joins the new UserId and the Result code with a '#' separator.
        Assert.Equal("0b7d2c1a-5e4f-4a3b-8c2d-1e0f9a8b7c6d#0", created)
        Dim sent = Db.LastCall("Sp_Web_Membership_CreateUser")
        Assert.Equal("ravi", sent("@UserName").ToString())
        Assert.Equal(True, CBool(sent("@IsApproved")))
        ' The creation date sent is today's date, not a value passed in.
        Assert.Equal(DateTime.Now.Date, CDate(sent("@CreateDate")))

        Db.Answer("SP_Web_ValidateLogin", "[[{'UserName':'ravi','Password':'secret','OrgCode':'HR','UserId':'U1'},{'UserName':'ravi','Password':'other','OrgCode':'HR','UserId':'U2'}]]")
        ' Both rows share the user name and org code; only the one whose password matches is
        ' expected back.
        Assert.Equal("U1", New DataAccess().ValidateLogin("ravi", "secret", "HR").Rows.Cast(Of DataRow)().Single()("UserId"))
    End Sub

    <Fact>
    Public Sub Rights_AreSavedAndReadForARole()
        Assert.Equal(1, New DataAccess().UserRightsInsertUpdate(0, "Sales", 2, 10, 7, 1, "granted"))
        Dim sent = Db.LastCall("sp_Web_UserRights_InsertUpdate")
        Assert.Equal("Sales", sent("@RoleName").ToString())
        Assert.Equal(7, CInt(sent("@RightId")))

        Db.Answer("SP_Web_GetUser_Rights", "[[{'RoleName':'Sales','RightType':2,'RefId':10,'RightId':7},{'RoleName':'Sales','RightType':3,'RefId':10,'RightId':8}]]")
        ' Of the two rights rows only the one with RightType 2 matches the query.
        Assert.Equal(7, New DataAccess().GetUserRights("Sales", 2, 10).Rows.Cast(Of DataRow)().Single()("RightId"))
    End Sub

    <Fact>
    Public Sub UserLogs_AreReadForTheUserAndDates()
        Db.Answer("SP_Web_GetUserlogs", "[[{'UserID':'U1','LoginTime':'2026-02-01 09:00'},{'UserID':'U2','LoginTime':'2026-02-01 10:00'}]]")
        Dim logs = New DataAccess().getUserlogsdatewise("U1", "5", New Date(2026, 2, 1), New Date(2026, 2, 28))
        Assert.Equal("2026-02-01 09:00", logs.Tables(0).Rows.Cast(Of DataRow)().Single()("LoginTime"))
        ' The end of the date range is sent as @todate1.
        Assert.Equal(New Date(2026, 2, 28), CDate(Db.LastCall("SP_Web_GetUserlogs")("@todate1")))
    End Sub

    <Fact>
    Public Sub GetRoleIdForUser_ThrowsForAnUnknownRole()
        Db.Answer("SP_Web_GetRoleIdForUser", "[[{'RoleName':'Sales','RoleId':'6f1c2b7e-0d3a-4c55-9a61-2b8f3e4d5c6a'}]]")
        ' No row matches "Nobody", and the lookup is expected to surface that as
        ' IndexOutOfRangeException rather than return an empty Guid.
        Assert.Throws(Of IndexOutOfRangeException)(Function() New DataAccess().GetRoleIdForUser("Nobody"))
    End Sub
End Class
