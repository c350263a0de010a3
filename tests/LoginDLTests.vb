Imports DataAccessLayer

<Collection("Database")>
Public Class LoginDLTests
    ''' <summary>
    ''' Same fixture as the other database test classes, handed in by the xUnit collection.
    ''' </summary>
    Private ReadOnly Db As Database

    Public Sub New(ByVal db As Database)
        Me.Db = db
    End Sub

    <Fact>
    Public Sub Authenticate_ReturnsTheUsersDetailsAndRightsAreChecked()
        ' The first result set holds the user row, and the second holds the modules.
        Db.Answer("Sp_Web_GetLoginDetails", "[[{'UserName':'ravi','Password':'secret','Employee_Id':12}],[{'Module':'Marketing'}]]")
        Dim details = New LoginDL().Authenticate("ravi", "secret")
        Assert.Equal(12, details.Tables(0).Rows(0)("Employee_Id"))
        Assert.Equal("Marketing", details.Tables(1).Rows(0)("Module"))
        ' A wrong password gives an empty first table, not Nothing and not an exception.
        Assert.Equal(0, New LoginDL().Authenticate("ravi", "wrong").Tables(0).Rows.Count)

        Db.Answer("SP_Web_CheckUserRights", "[[{'PCUSer_Id':'ravi','rightId':4,'rightType':1}]]")
        ' The padded user id still matches, so surrounding spaces are ignored; a right id of 5
        ' that is not in the answer gives False.
        Assert.True(New LoginDL().CheckUserRights(1, 4, " ravi "))
        Assert.False(New LoginDL().CheckUserRights(1, 5, "ravi"))
    End Sub

    <Fact>
    Public Sub CheckLoginControl_ReturnsTheMessageOutput()
        Db.Answer("SP_LoginControl_Check", "[[{'GUID':5,'MSG':'Login blocked after 8 PM'}]]")
        Assert.Equal("Login blocked after 8 PM", New LoginDL().CheckLoginControl(5))
        Assert.Equal(5, CInt(Db.LastCall("SP_LoginControl_Check")("@GUID")))
    End Sub
End Class
