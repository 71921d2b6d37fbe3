' Stand-in for the CloudServices cipher: Triple-DES with key and IV taken from the SHA-256 hash
' of the key string; the encrypted side is Base64 text.
Namespace Crypto
    Public Class Simple3Des
        Private ReadOnly m_TripleDes As TripleDES = TripleDES.Create()

        Public Sub New(key As String)
            Dim hash As Byte() = SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes(key))
            m_TripleDes.Key = hash.Take(24).ToArray()
            m_TripleDes.IV = hash.Skip(24).ToArray()
        End Sub

        Public Function EncryptData(plaintext As String) As String
            Dim data As Byte() = Encoding.UTF8.GetBytes(plaintext)
            Return Convert.ToBase64String(m_TripleDes.CreateEncryptor().TransformFinalBlock(data, 0, data.Length))
        End Function

        Public Function DecryptData(encryptedtext As String) As String
            Dim data As Byte() = Convert.FromBase64String(encryptedtext)
            Return Encoding.UTF8.GetString(m_TripleDes.CreateDecryptor().TransformFinalBlock(data, 0, data.Length))
        End Function
    End Class
End Namespace
