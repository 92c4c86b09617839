Imports System.Security.Cryptography
Imports System.IO
Public Class zzzzzz
    Public Shared Function Encrypt(ByVal clearText As String) As String
        Dim EncryptionKey As String = "ENCRYPTION_KEY_PLACEHOLDER"
        ' Text becomes UTF-16 bytes, so Decrypt must use the same Unicode encoding to rebuild the
        ' string.
        Dim clearBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(clearText)

        Using encryptor As Aes = Aes.Create()
            ' Both methods derive key and IV from the same passphrase and salt, so Decrypt
            ' reproduces the values used here.
            Dim pdb As Rfc2898DeriveBytes = New Rfc2898DeriveBytes(EncryptionKey, New [Byte]() {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
                &H0, &H0, &H0, &H0, &H0})
            ' GetBytes continues one derived stream: the first 32 bytes form the AES-256 key and
            ' the next 16 the IV, so this call order must match Decrypt.
            encryptor.Key = pdb.GetBytes(32)
            encryptor.IV = pdb.GetBytes(16)

            Using ms As New MemoryStream()

                Using cs As New CryptoStream(ms, encryptor.CreateEncryptor(), CryptoStreamMode.Write)
                    cs.Write(clearBytes, 0, clearBytes.Length)
                    ' Closing flushes the final padded block into ms before it is read below.
                    cs.Close()
                End Using

                ' Base64 lets the ciphertext travel as a string, the form Decrypt expects.
                clearText = Convert.ToBase64String(ms.ToArray())
            End Using
        End Using

        Return clearText
    End Function
    Public Shared Function Decrypt(ByVal cipherText As String) As String
        Try
            Dim EncryptionKey As String = "ENCRYPTION_KEY_PLACEHOLDER"
            ' Malformed Base64 throws here and is handled by the catch.
            Dim cipherBytes As Byte() = Convert.FromBase64String(cipherText)
            Using encryptor As Aes = Aes.Create()
                Dim pdb As Rfc2898DeriveBytes = New Rfc2898DeriveBytes(EncryptionKey, New [Byte]() {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
                    &H0, &H0, &H0, &H0, &H0})
                encryptor.Key = pdb.GetBytes(32)
                encryptor.IV = pdb.GetBytes(16)

                Using ms As New MemoryStream()
                    Using cs As New CryptoStream(ms, encryptor.CreateDecryptor(), CryptoStreamMode.Write)
                        cs.Write(cipherBytes, 0, cipherBytes.Length)
                        ' Closing flushes the last block; mismatched key or corrupt input can
                        ' throw here.
                        cs.Close()
                    End Using

                    cipherText = System.Text.Encoding.Unicode.GetString(ms.ToArray())
                End Using
            End Using

            Return cipherText

        Catch ex As System.Exception

            ' Errors are shown to the user rather than rethrown, and the caller gets Nothing, so
            ' callers must check for it.
            MsgBox(ex.Message, MsgBoxStyle.Information, "Messages")
            Return Nothing

        End Try
    End Function


End Class
