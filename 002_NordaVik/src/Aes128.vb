Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' AES-128 字符串加解密（ECB/PKCS7，密文为 Base64）
''' </summary>
Public Class Aes128
    Public Const ServerAesKey As String = "NordaVik#Key2024"

    ''' <summary>
    ''' The plaintext is UTF-8 encoded, encrypted, and returned as Base64. DecryptStr reverses these
    ''' steps in the opposite order.
    ''' </summary>
    Public Shared Function EncryptStr(plainText As String, key As String) As String
        Return Convert.ToBase64String(Transform(Encoding.UTF8.GetBytes(plainText), key, True))
    End Function

    Public Shared Function DecryptStr(cipherText As String, key As String) As String
        Return Encoding.UTF8.GetString(Transform(Convert.FromBase64String(cipherText), key, False))
    End Function

    Private Shared Function Transform(data As Byte(), key As String, encrypt As Boolean) As Byte()
        Using alg As Aes = Aes.Create()
            alg.Mode = CipherMode.ECB
            alg.Padding = PaddingMode.PKCS7
            ' The key is the UTF-8 bytes of the string, so it must encode to a valid AES key size,
            ' for example 16 ASCII characters for 128 bits. Other lengths throw here.
            alg.Key = Encoding.UTF8.GetBytes(key)
            Using t As ICryptoTransform = If(encrypt, alg.CreateEncryptor(), alg.CreateDecryptor())
                ' The whole input goes through one final-block call, which adds PKCS7 padding when
                ' encrypting and strips it when decrypting.
                Return t.TransformFinalBlock(data, 0, data.Length)
            End Using
        End Using
    End Function
End Class
