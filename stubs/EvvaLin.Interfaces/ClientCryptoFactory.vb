Imports System.Security.Cryptography
Imports System.Text

' Stand-in for the outside library EvvaLin.Interfaces (not available here): decrypts the tray's
' settings. Text is Base64 of AES-256-CBC with PKCS7 padding, a zero IV and, as key, the SHA-256
' of the lower-cased name (the registry key's name; Mono lower-cases key names).
Namespace EvvaLin.Interfaces
    Public Class ClientCryptoFactory
        Implements IClientCryptoFactory

        Public Function CreateClientCryptor(name As String) As IClientCrypto Implements IClientCryptoFactory.CreateClientCryptor
            Return New ClientCrypto(name)
        End Function

        Private Class ClientCrypto
            Implements IClientCrypto

            Private ReadOnly _aes As Aes

            Public Sub New(name As String)
                _aes = Aes.Create()
                Using sha As SHA256 = SHA256.Create()
                    _aes.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(name.ToLowerInvariant()))
                End Using
                _aes.IV = New Byte(15) {}
                _aes.Mode = CipherMode.CBC
                _aes.Padding = PaddingMode.PKCS7
            End Sub

            Public Function Decrypt(text As String) As String Implements IClientCrypto.Decrypt
                Dim data As Byte() = Convert.FromBase64String(text)
                Using decryptor As ICryptoTransform = _aes.CreateDecryptor()
                    Return Encoding.UTF8.GetString(decryptor.TransformFinalBlock(data, 0, data.Length))
                End Using
            End Function

            Public Sub Dispose() Implements IDisposable.Dispose
                _aes.Dispose()
            End Sub
        End Class
    End Class
End Namespace
