Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Public Class Security
    ''' <summary>
    ''' Key text shared by both wrappers; only its first 8 characters are used, UTF-8 encoded, as
    ''' the DES key.
    ''' </summary>
    Dim key As String
    Sub New()
        key = "CHANGEME"
    End Sub
    ''' <summary>
    ''' Uses the instance key; DecryptString with the same key reverses the result.
    ''' </summary>
    Function EncryptString(ByVal strtext As String) As String
        Return Encrypt(strtext, key)
    End Function

    Function DecryptString(ByVal strtext As String) As String
        Return Decrypt(strtext, key)
    End Function

    ''' <summary>
    ''' Text is UTF-8 encoded, DES-encrypted with a fixed IV and default padding, then Base64
    ''' encoded: a 5-byte input pads to one 8-byte block, giving 12 Base64 characters.
    ''' </summary>
    Private Function Encrypt(ByVal strText As String, ByVal strEncrKey As String) As String
        Dim byKey() As Byte = {}
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Try
            ' DES needs exactly 8 key bytes; a shorter key, or characters encoding to more than 8
            ' bytes, makes CreateEncryptor throw.
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(strEncrKey, 8))
            Dim des As New DESCryptoServiceProvider()
            Dim inputByteArray() As Byte = Encoding.UTF8.GetBytes(strText)
            Dim ms As New System.IO.MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Return Convert.ToBase64String(ms.ToArray())
        Catch ex As Exception
            ' On any failure the exception message comes back in place of Base64 output.
            Return ex.Message
        End Try
    End Function

    Private Function Decrypt(ByVal strText As String, ByVal sDecrKey As String) As String
        Dim byKey() As Byte = {}
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Dim inputByteArray(strText.Length) As Byte
        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(sDecrKey, 8))
            Dim des As New DESCryptoServiceProvider()
            ' Input must be Base64 from Encrypt; bad Base64, another key, or broken padding
            ' throws, and the message is returned as in Encrypt.
            inputByteArray = Convert.FromBase64String(strText)
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Dim encoding As System.Text.Encoding = System.Text.Encoding.UTF8
            Return encoding.GetString(ms.ToArray())
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Class
