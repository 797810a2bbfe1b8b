Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Symmetric encryption of texts (licence data): AES-256 with the SHA-256 hash of the key text as
''' key and a random IV in front of the cipher text; the result is Base64.
''' </summary>
Public Class COMCrypto

    Public Shared Function Encrypt(ByVal Text As String, ByVal Key As String) As String
        Using aes As Aes = MakeAes(Key)
            aes.GenerateIV()
            Dim plain() As Byte = Encoding.UTF8.GetBytes(CString(Text))
            Dim cipher() As Byte = aes.CreateEncryptor.TransformFinalBlock(plain, 0, plain.Length)
            Return Convert.ToBase64String(aes.IV.Concat(cipher).ToArray)
        End Using
    End Function

    ''' <summary>Throws a CryptographicException or FormatException when Text was not made with this key.</summary>
    Public Shared Function Decrypt(ByVal Text As String, ByVal Key As String) As String
        Dim data() As Byte = Convert.FromBase64String(Text)
        Using aes As Aes = MakeAes(Key)
            aes.IV = data.Take(16).ToArray
            Return Encoding.UTF8.GetString(aes.CreateDecryptor.TransformFinalBlock(data, 16, data.Length - 16))
        End Using
    End Function

    Private Shared Function MakeAes(ByVal Key As String) As Aes
        Dim aes As Aes = Aes.Create
        Using sha As SHA256 = SHA256.Create
            aes.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(CString(Key)))
        End Using
        Return aes
    End Function

End Class
