' Stand-in for ATFramework.Common.EncryptDecrypt (the maker's framework cannot be had): AES keyed from
' the SHA-256 of the key string, a random IV before the cipher text, all as Base64 text.

Imports System.Security.Cryptography
Imports System.Text

Public NotInheritable Class EncryptDecrypt

    ''' <summary>Every caller passes False as the last argument; it changes nothing here.</summary>
    Public Shared Function EncryptString(ByVal text As String, ByVal key As String, ByVal flag As Boolean) As String
        Using myAes As Aes = CreateAes(key)
            myAes.GenerateIV()
            Dim plain() As Byte = Encoding.UTF8.GetBytes(text)
            Dim cipher() As Byte = myAes.CreateEncryptor.TransformFinalBlock(plain, 0, plain.Length)
            Return Convert.ToBase64String(myAes.IV.Concat(cipher).ToArray)
        End Using
    End Function

    ''' <summary>
    ''' Empty text gives empty text (the group file keeps an empty password empty); other text not
    ''' made with this key throws CryptographicException or FormatException.
    ''' </summary>
    Public Shared Function DecryptString(ByVal text As String, ByVal key As String) As String
        If text = String.Empty Then Return String.Empty
        Dim data() As Byte = Convert.FromBase64String(text)
        Using myAes As Aes = CreateAes(key)
            myAes.IV = data.Take(16).ToArray
            Return Encoding.UTF8.GetString(myAes.CreateDecryptor.TransformFinalBlock(data, 16, data.Length - 16))
        End Using
    End Function

    Private Shared Function CreateAes(ByVal key As String) As Aes
        Dim myAes As Aes = Aes.Create
        Using mySha As SHA256 = SHA256.Create
            myAes.Key = mySha.ComputeHash(Encoding.UTF8.GetBytes(key))
        End Using
        Return myAes
    End Function

End Class
