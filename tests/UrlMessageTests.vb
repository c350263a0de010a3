Imports System.Web.UI.WebControls

Public Class UrlMessageTests
    <Fact>
    Public Sub UrlMessage_ReadsTheTicketUserDataItsEncryptMade()
        Dim userData = New URLMessage().Encrypt("GUID=5&UserId=u1&LogID=12&Modules=109,110&LicenseKey=KEY-1&UserName=ravi&RoleName=Sales")
        Assert.DoesNotContain("UserId", userData)
        Dim message = New URLMessage(userData)
        Assert.Equal("5", message.GetParam("GUID", -1).ToString)
        Assert.Equal("u1", message.GetParam("UserId", "").ToString)
        Assert.Equal("109,110", message.GetParam("Modules", "").ToString)
        Assert.Equal("ravi", message.GetParam("UserName", "").ToString)
        Assert.Equal("", message.GetParam("Currency", "").ToString)
        Assert.Equal("-1", New URLMessage(New URLMessage().Encrypt("UserId=u1")).GetParam("GUID", -1).ToString)
    End Sub

    <Fact>
    Public Sub EncryptionVB6_DecryptsWhatItEncrypts()
        Assert.Equal("Ravi Kumar", EncryptionVB6.Decrypt(EncryptionVB6.Encrypt("Ravi Kumar")))
        Assert.NotEqual("Ravi Kumar", EncryptionVB6.Encrypt("Ravi Kumar"))
    End Sub
End Class
