''' <summary>
''' Name=value parameters joined by "&amp;" and carried encrypted by EncryptDecryptQueryString, in a
''' query string or in the user data of a forms ticket.
''' </summary>
Public Class URLMessage
    Private ReadOnly Params As New Dictionary(Of String, String)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reads the parameters of an encrypted message, as Encrypt makes it.
    ''' </summary>
    Public Sub New(ByVal message As String)
        For Each pair As String In New EncryptDecryptQueryString().Decrypt(message).Split("&"c)
            Dim nameValue As String() = pair.Split(New Char() {"="c}, 2)
            If nameValue.Length = 2 Then
                Params(nameValue(0)) = nameValue(1)
            End If
        Next
    End Sub

    Public Function Encrypt(ByVal plainText As String) As String
        Return New EncryptDecryptQueryString().Encrypt(plainText)
    End Function

    ''' <summary>
    ''' The parameter's value, or defaultValue when the message does not carry it.
    ''' </summary>
    Public Function GetParam(ByVal name As String, ByVal defaultValue As Object) As Object
        If Params.ContainsKey(name) Then
            Return Params(name)
        End If
        Return defaultValue
    End Function
End Class
