Imports System.IO
Imports System.Security.Cryptography

Namespace TimeSnapper
    ''' <summary>
    ''' AES (CBC) with a 256-bit key derived from the password (PBKDF2, random salt). The output is
    ''' salt (16 bytes), IV (16 bytes), then the cipher text. Strings travel as Base64. The stream
    ''' overloads read the input from its current position to its end and return a new
    ''' MemoryStream at position 0.
    ''' </summary>
    Friend Class Crypto
        Public Shared Function Encrypt(ByVal plain As String, ByVal key As String) As String
            Return Convert.ToBase64String(Transform(Text.Encoding.UTF8.GetBytes(plain), key, True))
        End Function

        Public Shared Function Decrypt(ByVal cipher As String, ByVal key As String) As String
            If cipher = "" Then Return ""
            Return Text.Encoding.UTF8.GetString(Transform(Convert.FromBase64String(cipher), key, False))
        End Function

        Public Shared Function Encrypt(ByVal s As Stream, ByVal password As String) As Stream
            Return New MemoryStream(Transform(ReadAll(s), password, True))
        End Function

        Public Shared Function Decrypt(ByVal s As Stream, ByVal password As String) As Stream
            Return New MemoryStream(Transform(ReadAll(s), password, False))
        End Function

        Private Shared Function ReadAll(ByVal s As Stream) As Byte()
            Dim ms As New MemoryStream
            s.CopyTo(ms)
            Return ms.ToArray()
        End Function

        Private Shared Function Transform(ByVal data As Byte(), ByVal password As String, ByVal encrypt As Boolean) As Byte()
            Dim salt(15) As Byte, iv(15) As Byte
            If encrypt Then
                Dim rng As RandomNumberGenerator = RandomNumberGenerator.Create()
                rng.GetBytes(salt)
                rng.GetBytes(iv)
            Else
                Buffer.BlockCopy(data, 0, salt, 0, 16)
                Buffer.BlockCopy(data, 16, iv, 0, 16)
            End If
            Using alg As Aes = Aes.Create()
                alg.Key = New Rfc2898DeriveBytes(password, salt, 1000).GetBytes(32)
                alg.IV = iv
                Dim ms As New MemoryStream
                Dim offset As Integer = If(encrypt, 0, 32)
                If encrypt Then
                    ms.Write(salt, 0, 16)
                    ms.Write(iv, 0, 16)
                End If
                Using cs As New CryptoStream(ms, If(encrypt, alg.CreateEncryptor(), alg.CreateDecryptor()), CryptoStreamMode.Write)
                    cs.Write(data, offset, data.Length - offset)
                End Using
                Return ms.ToArray()
            End Using
        End Function
    End Class
End Namespace
