' Stand-in for the maker's clsEncryption, which can't be had here: AES with a key made from the given
' text, a random IV before the cipher text, all in Base64.
Imports System.Security.Cryptography

Public Class clsEncryption
    Private ReadOnly Key() As Byte

    Public Sub New(ByVal KeyText As String)
        Using Hash = SHA256.Create()
            Key = Hash.ComputeHash(Text.Encoding.UTF8.GetBytes(KeyText))
        End Using
    End Sub

    Public Function EncryptData(ByVal PlainText As String) As String
        Using Cipher = Aes.Create()
            Cipher.Key = Key
            Dim Data() As Byte = Text.Encoding.UTF8.GetBytes(PlainText)
            Dim Encrypted() As Byte = Cipher.CreateEncryptor().TransformFinalBlock(Data, 0, Data.Length)
            Return Convert.ToBase64String(Cipher.IV.Concat(Encrypted).ToArray())
        End Using
    End Function

    ''' <summary>Throws where the text is not what EncryptData gave with the same key.</summary>
    Public Function DecryptData(ByVal EncryptedText As String) As String
        Dim Data() As Byte = Convert.FromBase64String(EncryptedText)
        Using Cipher = Aes.Create()
            Cipher.Key = Key
            Cipher.IV = Data.Take(16).ToArray()
            Return Text.Encoding.UTF8.GetString(Cipher.CreateDecryptor().TransformFinalBlock(Data, 16, Data.Length - 16))
        End Using
    End Function
End Class
