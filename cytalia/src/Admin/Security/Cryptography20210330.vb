' Encrypts and decrypts strings with Rijndael, deriving the key and IV from a password and an
' ASCII salt with Rfc2898DeriveBytes at 3 iterations. Encrypt returns Base64 text, and Decrypt
' takes that Base64 back, so both calls must receive the same key and salt.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Namespace Admin.Security
Friend Class Cryptography20210330

    Public Shared Function Encrypt(ByVal Source As String, ByVal Key As String, ByVal Salt As String) As String
        Dim saltValueBytes As Byte() = Encoding.ASCII.GetBytes(Salt)
        Dim rfc As Rfc2898DeriveBytes = New Rfc2898DeriveBytes(Key, saltValueBytes, 3)
        ' Successive GetBytes calls continue one derived stream, so the key is the first 32 bytes
        ' and the IV the next 16. Decrypt must request them in the same order to match.
        Return GetEncrypt(Source, rfc.GetBytes(32), rfc.GetBytes(16))
    End Function

    Public Shared Function Decrypt(ByVal Source As String, ByVal Key As String, ByVal Salt As String) As String
        Dim saltValueBytes As Byte() = Encoding.ASCII.GetBytes(Salt)
        Dim rfc As Rfc2898DeriveBytes = New Rfc2898DeriveBytes(Key, saltValueBytes, 3)
        ' Source must be valid Base64, or FromBase64String throws before any decryption.
        Return GetDecrypt(Convert.FromBase64String(Source), rfc.GetBytes(32), rfc.GetBytes(16))
    End Function

    Private Shared Function GetEncrypt(ByVal Source As String, ByVal Key As Byte(), ByVal IV As Byte()) As String
        ' Empty input is rejected with ArgumentNullException just like Nothing, so an empty string
        ' cannot be encrypted.
        If Source Is Nothing OrElse Source.Length <= 0 Then Throw New ArgumentNullException(NameOf(Source))
        If Key Is Nothing OrElse Key.Length <= 0 Then Throw New ArgumentNullException(NameOf(Key))
        If IV Is Nothing OrElse IV.Length <= 0 Then Throw New ArgumentNullException(NameOf(IV))

        ' With RijndaelManaged's default 128-bit block, CBC mode and PKCS7 padding, the 32-byte
        ' key gives 256-bit AES, and the 16-byte IV fills one block.
        Using alg As New RijndaelManaged()
            alg.Key = Key
            alg.IV = IV

            Dim enc = alg.CreateEncryptor(alg.Key, alg.IV)

            Using ms As New MemoryStream()
                Using cs As New CryptoStream(ms, enc, CryptoStreamMode.Write)
                    Using sw As New StreamWriter(cs)
                        sw.Write(Source)
                    End Using

                    ' The array is read only after the writer is disposed. Disposing it closes the
                    ' CryptoStream, which writes the final padded block, and MemoryStream.ToArray
                    ' still works on the closed stream.
                    Return Convert.ToBase64String(ms.ToArray())
                End Using
            End Using
        End Using
    End Function

    Private Shared Function GetDecrypt(ByVal Source As Byte(), ByVal Key As Byte(), ByVal IV As Byte()) As String
        If Source Is Nothing OrElse Source.Length <= 0 Then Throw New ArgumentNullException(NameOf(Source))
        If Key Is Nothing OrElse Key.Length <= 0 Then Throw New ArgumentNullException(NameOf(Key))
        If IV Is Nothing OrElse IV.Length <= 0 Then Throw New ArgumentNullException(NameOf(IV))

        Using alg As New RijndaelManaged()
            alg.Key = Key
            alg.IV = IV

            Dim d As ICryptoTransform = alg.CreateDecryptor(alg.Key, alg.IV)

            Using ms As New MemoryStream(Source)
                Using cs As New CryptoStream(ms, d, CryptoStreamMode.Read)
                    Using sr As New StreamReader(cs)
                        ' A wrong key or salt, or altered data, normally fails the padding check
                        ' and throws CryptographicException.
                        Return sr.ReadToEnd()
                    End Using
                End Using
            End Using
        End Using
    End Function

End Class
End Namespace
