Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports SKGL

Public Module MdlVerschluesseln


    ''' <summary>
    ''' An empty input is returned unchanged. Otherwise the text is encoded as UTF-16 and
    ''' AES-encrypted with a key and IV from one PBKDF2 stream, and the ciphertext is returned as
    ''' Base64. Key and IV are identical on every call, so the same input always gives the same
    ''' output.
    ''' </summary>
    Public Function Encrypt(ByVal clearText As String) As String
        If Len(clearText) > 0 Then
            Dim EncryptionKey As String = "<ENCRYPTION_KEY>"
            Dim clearBytes As Byte() = Encoding.Unicode.GetBytes(clearText)
            Using encryptor As Aes = Aes.Create()
                Dim pdb As New Rfc2898DeriveBytes(EncryptionKey, New Byte() {&H0, &H0, &H0, &H0, &H0, _
                 &H0, &H0, &H0, &H0, &H0, _
                 &H0, &H0, &H0})
                ' GetBytes continues the same derived stream: the first 32 bytes form the key
                ' (AES-256) and the next 16 form the IV. Decrypt must take them in this same
                ' order.
                encryptor.Key = pdb.GetBytes(32)
                encryptor.IV = pdb.GetBytes(16)
                Using ms As New MemoryStream()
                    Using cs As New CryptoStream(ms, encryptor.CreateEncryptor(), CryptoStreamMode.Write)
                        cs.Write(clearBytes, 0, clearBytes.Length)
                        ' Closing the CryptoStream writes the final padded block. ms.ToArray must
                        ' come after it, or the output would be cut short.
                        cs.Close()
                    End Using
                    clearText = Convert.ToBase64String(ms.ToArray())
                End Using
            End Using
        End If
        Return clearText
    End Function

    ''' <summary>
    ''' Reverses Encrypt. Input that is not Base64 throws FormatException, and data that was not
    ''' made by Encrypt fails the padding check with a CryptographicException. Neither is caught
    ''' here.
    ''' </summary>
    Public Function Decrypt(ByVal cipherText As String) As String
        If Len(cipherText) > 0 Then
            Dim EncryptionKey As String = "<ENCRYPTION_KEY>"
            Dim cipherBytes As Byte() = Convert.FromBase64String(cipherText)
            Using encryptor As Aes = Aes.Create()
                Dim pdb As New Rfc2898DeriveBytes(EncryptionKey, New Byte() {&H0, &H0, &H0, &H0, &H0, _
                 &H0, &H0, &H0, &H0, &H0, _
                 &H0, &H0, &H0})
                encryptor.Key = pdb.GetBytes(32)
                encryptor.IV = pdb.GetBytes(16)
                Using ms As New MemoryStream()
                    Using cs As New CryptoStream(ms, encryptor.CreateDecryptor(), CryptoStreamMode.Write)
                        cs.Write(cipherBytes, 0, cipherBytes.Length)
                        cs.Close()
                    End Using
                    ' Decoded as UTF-16 to match Encoding.Unicode in Encrypt.
                    cipherText = Encoding.Unicode.GetString(ms.ToArray())
                End Using
            End Using
        End If
        Return cipherText
    End Function


End Module
