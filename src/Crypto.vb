''' <summary>
''' Encrypts text to Base64 and back with AES. Both the 32-byte key and the 16-byte IV come from one
''' PBKDF2 derivation of the passphrase, using a fixed salt and 1000 iterations, so the same
''' passphrase and text always give the same Base64 result. Encrypt turns a null text into an empty
''' one first. Decrypt returns an empty string when anything throws, such as on invalid Base64.
''' </summary>
Public Class Crypto
    Private Shared Function Sifreleyici(ByVal Anahtar As String) As Security.Cryptography.Aes
        Dim aes As Security.Cryptography.Aes = Security.Cryptography.Aes.Create()
        Dim turetici As New Security.Cryptography.Rfc2898DeriveBytes(Anahtar, Text.Encoding.UTF8.GetBytes("quasaFen.ayarlar"), 1000)
        aes.Key = turetici.GetBytes(32)
        aes.IV = turetici.GetBytes(16)
        Return aes
    End Function

    Public Shared Function Encrypt(ByVal Metin As String, ByVal Anahtar As String) As String
        Dim veri As Byte() = Text.Encoding.UTF8.GetBytes(If(Metin, ""))
        Using aes = Sifreleyici(Anahtar)
            Return Convert.ToBase64String(aes.CreateEncryptor().TransformFinalBlock(veri, 0, veri.Length))
        End Using
    End Function

    Public Shared Function Decrypt(ByVal Metin As String, ByVal Anahtar As String) As String
        Try
            Dim veri As Byte() = Convert.FromBase64String(Metin)
            Using aes = Sifreleyici(Anahtar)
                Return Text.Encoding.UTF8.GetString(aes.CreateDecryptor().TransformFinalBlock(veri, 0, veri.Length))
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function
End Class
