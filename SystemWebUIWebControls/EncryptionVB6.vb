''' <summary>
''' Reversible character shift: Encrypt adds 73 to each character code using Asc and Chr, and
''' Decrypt subtracts 73, so Decrypt undoes Encrypt. License_Read decrypts the stored activation
''' record with it.
''' </summary>
Public Class EncryptionVB6
    Public Shared Function Encrypt(ByVal Name As String) As String
        Dim Temp As String
        Dim i As Long
        Dim ascii As Long
        Dim Output As String = ""
        ascii = 73
        ' Mid$ is 1-based, so i runs from 1 to Len; an empty or Nothing input returns "".
        For i = 1 To Len(Name)
            Temp = Asc(Mid$(Name, i, 1))
            Temp = Chr(Temp + ascii)
            Output = Output & Temp
        Next
        Encrypt = Output
    End Function

    Public Shared Function Decrypt(ByVal Name As String) As String
        Dim Temp As String
        Dim i As Long
        Dim ascii As Long
        Dim Output As String = ""
        ascii = 73
        For i = 1 To Len(Name)
            Temp = Asc(Mid$(Name, i, 1))
            Temp = Chr(Temp - ascii)
            Output = Output & Temp
        Next
        Decrypt = Output
    End Function
End Class
