Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Principal
Imports System.Text

''' <summary>
''' Symmetric encryption of the stored passwords and SSH settings. The key is derived from the
''' pass phrase and salt with the named hash and iteration count; the cipher is Rijndael (AES
''' block size) in CBC mode with the 16-character init vector as IV. Cipher text is Base64.
''' </summary>
Public Class SHA1
    Public Shared Function Encrypt(ByVal plainText As String, ByVal passPhrase As String, ByVal saltValue As String, ByVal hashAlgorithm As String, ByVal passwordIterations As Integer, ByVal initVector As String, ByVal keySize As Integer) As String
        Dim plainTextBytes As Byte() = Encoding.UTF8.GetBytes(plainText)
        Using encryptor As ICryptoTransform = NewCipher(passPhrase, saltValue, hashAlgorithm, passwordIterations, initVector, keySize).CreateEncryptor()
            Return Convert.ToBase64String(encryptor.TransformFinalBlock(plainTextBytes, 0, plainTextBytes.Length))
        End Using
    End Function

    Public Shared Function Decrypt(ByVal cipherText As String, ByVal passPhrase As String, ByVal saltValue As String, ByVal hashAlgorithm As String, ByVal passwordIterations As Integer, ByVal initVector As String, ByVal keySize As Integer) As String
        Dim cipherTextBytes As Byte() = Convert.FromBase64String(cipherText)
        Using decryptor As ICryptoTransform = NewCipher(passPhrase, saltValue, hashAlgorithm, passwordIterations, initVector, keySize).CreateDecryptor()
            Return Encoding.UTF8.GetString(decryptor.TransformFinalBlock(cipherTextBytes, 0, cipherTextBytes.Length))
        End Using
    End Function

    Private Shared Function NewCipher(ByVal passPhrase As String, ByVal saltValue As String, ByVal hashAlgorithm As String, ByVal passwordIterations As Integer, ByVal initVector As String, ByVal keySize As Integer) As RijndaelManaged
        Dim password As New PasswordDeriveBytes(passPhrase, Encoding.ASCII.GetBytes(saltValue), hashAlgorithm, passwordIterations)
        Dim cipher As New RijndaelManaged()
        cipher.Mode = CipherMode.CBC
        cipher.Key = password.GetBytes(keySize \ 8)
        cipher.IV = Encoding.ASCII.GetBytes(initVector)
        Return cipher
    End Function

    ''' <summary>
    ''' The salt every caller encrypts with: the current user's SID on Windows. Where the runtime
    ''' does not implement it (Mono on Unix, whose token is the uid), the same account's Unix SID
    ''' form "S-1-22-1-uid" is used instead.
    ''' </summary>
    Public Shared Function UserSID() As String
        Dim identity As WindowsIdentity = WindowsIdentity.GetCurrent()
        Try
            Return identity.User.ToString()
        Catch ex As NotImplementedException
            Return "S-1-22-1-" & identity.Token.ToString()
        End Try
    End Function
End Class
