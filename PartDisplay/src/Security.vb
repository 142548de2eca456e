Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' One-way hash of the station password, as upper-case hex of the UTF-8 text's digest.
''' </summary>
Public NotInheritable Class Security

    Public Shared Function EncryptStringSHA256(ByVal Value As String) As String
        Using algorithm As SHA256 = SHA256.Create()
            Return ToHex(algorithm.ComputeHash(Encoding.UTF8.GetBytes(If(Value, String.Empty))))
        End Using
    End Function

    Private Shared Function ToHex(ByVal Digest As Byte()) As String
        Return String.Concat(Digest.Select(Function(b) b.ToString("X2")))
    End Function

End Class
