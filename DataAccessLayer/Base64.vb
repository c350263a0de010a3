''' <summary>
''' Base64Encode and Base64Decode convert between text and Base64 through UTF-8 bytes, so each
''' undoes the other for any string. Encrypt and Decrypt are a separate pair that work one character
''' at a time: Encrypt adds 73 to each character's Asc code, and Decrypt subtracts 73. For example,
''' "A" has code 65 and becomes the character with code 138, which Decrypt maps back to 65. The two
''' pairs share no state, and text from one pair cannot be read by the other.
''' </summary>
Public Class Base64
    Public Shared Function Base64Encode(ByVal plainText As String) As String
        Dim plainTextBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(plainText)
        Return System.Convert.ToBase64String(plainTextBytes)
    End Function

    Public Shared Function Base64Decode(ByVal base64EncodedData As String) As String
        Dim base64EncodedBytes As Byte() = System.Convert.FromBase64String(base64EncodedData)
        Return System.Text.Encoding.UTF8.GetString(base64EncodedBytes)
    End Function

    Public Shared Function Encrypt(ByVal Name As String) As String
        Dim UserName As String
        Dim bInt As Long
        Dim fInt As Long
        Dim k As String = ""
        bInt = 73 'please dont change
        For fInt = 1 To Len(Name)
            UserName = CStr(Asc(Mid(Name, CInt(fInt), 1)))
            UserName = CStr(Chr(CInt(CDbl(UserName) + bInt)))
            k = k & UserName
        Next
        Encrypt = k
    End Function
    Public Shared Function Decrypt(ByVal Name As String) As String
        Dim UserName As String
        Dim bInt As Long
        Dim fInt As Long
        Dim k As String = ""
        bInt = 73 'please dont change
        For fInt = 1 To Len(Name)
            UserName = CStr(Asc(Mid(Name, CInt(fInt), 1)))
            UserName = CStr(Chr(CInt(CDbl(UserName) - bInt)))
            k = k & UserName
        Next
        Decrypt = k
    End Function
End Class
