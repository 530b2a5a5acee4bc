' TEMPORARY compile skeleton: replace with the real class.
Public Class SHA1
    Public Shared Function Encrypt(text As String, passPhrase As String, saltValue As String, hashAlgorithm As String, passwordIterations As Integer, initVector As String, keySize As Integer) As String
        Return text
    End Function
    Public Shared Function Decrypt(text As String, passPhrase As String, saltValue As String, hashAlgorithm As String, passwordIterations As Integer, initVector As String, keySize As Integer) As String
        Return text
    End Function
End Class
