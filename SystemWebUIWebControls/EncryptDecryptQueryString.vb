' Turns query-string values into DES ciphertext and back. The public Encrypt encrypts the UTF-8
' text with a fixed key string and a fixed IV, Base64-encodes the result, then swaps a set of
' characters for underscore tokens. The public Decrypt undoes those swaps in the same order and
' then decrypts. The private overloads do the cipher work and store the key bytes in the Key
' field, which each call overwrites before use.
Imports System
Imports System.Text
Imports System.IO
Imports System.Security.Cryptography

Public Class EncryptDecryptQueryString

    Private Key As Byte() = {}
    ''' <summary>
    ''' Both directions share this IV, so ciphertext decrypts only with this same IV.
    ''' </summary>
    Private IV As Byte() = {18, 52, 86, 120, 144, 171, 205, 239}

    ''' <summary>
    ''' Any failure, such as text that is not valid Base64, a key whose UTF-8 form is not eight
    ''' bytes, or bad padding, returns String.Empty instead of throwing.
    ''' </summary>
    Private Function Decrypt(ByVal stringToDecrypt As String, ByVal sEncryptionKey As String) As String
        Dim inputByteArray() As Byte

        inputByteArray = New Byte(stringToDecrypt.Length) {}
        Try
            Key = System.Text.Encoding.UTF8.GetBytes(sEncryptionKey)
            Dim des As New DESCryptoServiceProvider()
            inputByteArray = Convert.FromBase64String(stringToDecrypt)
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(Key, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            ' FlushFinalBlock processes the last block and removes padding; without it, the final
            ' bytes would be missing from ms.
            cs.FlushFinalBlock()
            Dim textEncoding As System.Text.Encoding = System.Text.Encoding.UTF8
            Return textEncoding.GetString(ms.ToArray())
        Catch e As Exception
            Return String.Empty
        End Try
    End Function

    Public Function Encrypt(ByVal aValue As String) As String
        Dim result As String = Encrypt(aValue, "KEY_HERE")

        ' Base64 output can contain /, + and =, which have meaning in URLs. Each is replaced by a
        ' token that starts with an underscore, a character Base64 never produces.
        result = result.Replace("\n", "_sn")
        result = result.Replace("\b", "_sb")
        result = result.Replace("\r", "_sr")
        result = result.Replace("\c", "_sc")
        result = result.Replace("\\", "_ss")
        result = result.Replace("\0", "_s0")
        result = result.Replace("\t", "_st")
        result = result.Replace("/", "_bs")
        result = result.Replace("%", "_ps")
        result = result.Replace("+", "_pp")
        result = result.Replace("=", "_ep")

        Return result
    End Function

    Public Function Decrypt(ByVal aValue As String) As String
        Dim result As String = aValue

        ' Tokens are mapped back before Base64 decoding. These pairs must stay the exact inverse
        ' of those in Encrypt, or decryption yields an empty string.
        result = result.Replace("_sn", "\n")
        result = result.Replace("_sb", "\b")
        result = result.Replace("_sr", "\r")
        result = result.Replace("_sc", "\c")
        result = result.Replace("_ss", "\\")
        result = result.Replace("_s0", "\0")
        result = result.Replace("_st", "\t")
        result = result.Replace("_bs", "/")
        result = result.Replace("_ps", "%")
        result = result.Replace("_pp", "+")
        result = result.Replace("_ep", "=")

        Return Decrypt(result, "KEY_HERE")
    End Function

    Private Function Encrypt(ByVal stringToEncrypt As String, ByVal SEncryptionKey As String) As String
        Try
            Dim inputByteArray() As Byte
            ' The key string's UTF-8 bytes form the DES key, so it must encode to eight bytes for
            ' CreateEncryptor to accept it.
            Key = System.Text.Encoding.UTF8.GetBytes(SEncryptionKey)
            Dim des As New DESCryptoServiceProvider()
            inputByteArray = Encoding.UTF8.GetBytes(stringToEncrypt)
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(Key, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Return Convert.ToBase64String(ms.ToArray())
        Catch e As Exception
            Return e.Message
        End Try
    End Function
End Class
