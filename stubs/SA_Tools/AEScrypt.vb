' Stand-in of the maker's AES helper (SA_Tools.AEScrypt). The scheme: the cipher text is Base64
' of AES-256-CBC with PKCS7 padding; key (32 bytes) and IV (16 bytes) come from PBKDF2
' (Rfc2898DeriveBytes, SHA-1, 1000 rounds) over Key followed by the UTF-8 bytes of the password,
' salted with Salt.

Imports System.Security.Cryptography

Public Class AEScrypt
    Public Key As Byte()
    Public Salt As Byte()

    Public Function DecryptString(ByVal Text As String, ByVal Passwort As String) As String
        If Text = String.Empty Then Return String.Empty
        Dim material As Byte() = Key.Concat(System.Text.Encoding.UTF8.GetBytes(Passwort)).ToArray()
        Using ableitung As New Rfc2898DeriveBytes(material, Salt, 1000), aes As Aes = Aes.Create()
            aes.Key = ableitung.GetBytes(32)
            aes.IV = ableitung.GetBytes(16)
            Using entschlüssler As ICryptoTransform = aes.CreateDecryptor()
                Dim daten As Byte() = Convert.FromBase64String(Text)
                Return System.Text.Encoding.UTF8.GetString(entschlüssler.TransformFinalBlock(daten, 0, daten.Length))
            End Using
        End Using
    End Function
End Class
