Imports System.Security.Cryptography
Imports System.Text

Namespace Global.YSTCTools

    ''' <summary>
    ''' Encrypts and decrypts short texts with a passphrase. The same text and passphrase always give
    ''' the same result, so an encrypted value can be searched for by encrypting the search text.
    ''' </summary>
    Public Module YSTCTools

        Private Function Cipher(ByVal passphrase As String) As SymmetricAlgorithm
            Dim aes As Aes = Aes.Create()
            Dim secret() As Byte = Encoding.UTF8.GetBytes(passphrase)
            Using sha As SHA256 = SHA256.Create(), md5 As MD5 = MD5.Create()
                aes.Key = sha.ComputeHash(secret)
                aes.IV = md5.ComputeHash(secret)
            End Using
            Return aes
        End Function

        Public Function Encrypt(ByVal text As String, ByVal passphrase As String) As String
            Using aes As SymmetricAlgorithm = Cipher(passphrase), encryptor As ICryptoTransform = aes.CreateEncryptor()
                Dim plain() As Byte = Encoding.UTF8.GetBytes(text)
                Return Convert.ToBase64String(encryptor.TransformFinalBlock(plain, 0, plain.Length))
            End Using
        End Function

        ''' <summary>Returns "" for a text that was not encrypted with this passphrase.</summary>
        Public Function Decrypt(ByVal text As String, ByVal passphrase As String) As String
            Try
                Using aes As SymmetricAlgorithm = Cipher(passphrase), decryptor As ICryptoTransform = aes.CreateDecryptor()
                    Dim secret() As Byte = Convert.FromBase64String(text)
                    Return Encoding.UTF8.GetString(decryptor.TransformFinalBlock(secret, 0, secret.Length))
                End Using
            Catch ex As Exception
                Return ""
            End Try
        End Function

    End Module

End Namespace
