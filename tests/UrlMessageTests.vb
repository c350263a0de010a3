Imports System.Web.UI.WebControls

Public Class UrlMessageTests
    <Fact>
    Public Sub EncryptionVB6_DecryptsWhatItEncrypts()
        ' Decrypt must restore exactly the text that Encrypt produced, while the encrypted form
        ' must differ from it.
        Assert.Equal("Ravi Kumar", EncryptionVB6.Decrypt(EncryptionVB6.Encrypt("Ravi Kumar")))
        Assert.NotEqual("Ravi Kumar", EncryptionVB6.Encrypt("Ravi Kumar"))
    End Sub
End Class
