Imports System.IO
Imports System.Security.Cryptography

Public Class Security

    ''' <summary>
    ''' Key shared by both public wrappers. Only its first 8 characters are used, so strings
    ''' encrypted under one key cannot be decrypted after the key is changed.
    ''' </summary>
    Protected Shared key As String = "CHANGEME"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' decryptString(encryptString(s)) gives back s as long as the key is not changed between the
    ''' two calls.
    ''' </summary>
    Public Shared Function encryptString(ByVal strtext As String) As String
        Return Encrypt(strtext, key)
    End Function

    Public Shared Function decryptString(ByVal strtext As String) As String
        Return Decrypt(strtext, key)
    End Function

    Private Shared Function Encrypt(ByVal strText As String, ByVal strEncrKey As String) As String
        Dim byKey() As Byte = {}
        ' The IV must match the one in Decrypt byte for byte, or strings encrypted earlier will
        ' not decrypt.
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Try
            ' DES needs an 8-byte key. Left keeps at most 8 characters, so an ASCII key of exactly
            ' 8 characters gives 8 bytes; a shorter key or one with multi-byte characters gives
            ' another length, and CreateEncryptor throws.
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(strEncrKey, 8))
            Dim des As New DESCryptoServiceProvider()
            Dim inputByteArray() As Byte = System.Text.Encoding.UTF8.GetBytes(strText)
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            ' FlushFinalBlock pads and writes the last block; without it the final bytes would be
            ' missing from ms.
            cs.FlushFinalBlock()
            ' Base64 keeps the ciphertext storable as text. For example, 5 ASCII characters pad to
            ' one 8-byte block, which becomes 12 Base64 characters.
            Return Convert.ToBase64String(ms.ToArray())
        Catch ex As Exception
            ' A bare Throw rethrows the same exception with its original stack trace.
            Throw
        End Try
    End Function

    Private Shared Function Decrypt(ByVal strText As String, ByVal sDecrKey As String) As String
        Dim byKey() As Byte = {}
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        ' This sized array is replaced at the Base64 decode below; only the decoded bytes are
        ' used.
        Dim inputByteArray(strText.Length) As Byte
        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(sDecrKey, 8))
            Dim des As New DESCryptoServiceProvider()
            ' Input that is not valid Base64 throws a FormatException here, which is rethrown.
            inputByteArray = Convert.FromBase64String(strText)
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            ' The padding is checked and removed here, so a wrong key or altered input usually
            ' throws at this point.
            cs.FlushFinalBlock()
            Dim encoding As System.Text.Encoding = System.Text.Encoding.UTF8
            Return encoding.GetString(ms.ToArray())
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
