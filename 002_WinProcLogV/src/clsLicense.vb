Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Licence check. The key is kept in WinProcLogV.lic beside the exe: the Base64 RSA signature
''' (SHA-256) of the machine name, made with the maker's private key. Only the public key is
''' here, so this code can check a key but cannot make one.
''' </summary>
Public Class clsLicense
    Private Const PublicKey As String = "<RSAKeyValue><Modulus>" &
        "gwAgrUlsAvMVcDIDyGbcWWl5mDRjNaey+EHZdX4A/cqXZ1gT3FAfTaeXrqDt2YixtvWyATmi95hjQI91FtbpfNn4" &
        "xmULKq6YH+5E+UR1jWou0amO89y7yql4MTnTHNVFluD9qUylOrLacWBSd8zI7QLoBxrYVdEiKvM+Ae+y46h7XYz6" &
        "2HZ+IVYGf/AWp7oKW+QJ/fDUATLtSv2+6aDfpyeb2DO0Hu2bIT8QYso8oGZGn8M3xn1vrwVCw35fqrn2ZGSWtN9+" &
        "OG9DAV8e/OeIkqcPdeKSH+5X9fmw30sVPpikXCFCOxa26zrVIcAPYJ411i0F1oA+Vm/FC9rI5l9UtQ==" &
        "</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>"

    ''' <summary>ライセンスキー確認</summary>
    ''' <returns>True: 有効なキー; a missing, unreadable or malformed key gives False.</returns>
    Public Shared Function LicCheck() As Boolean
        Try
            Dim key As String = IO.File.ReadAllText(AppDomain.CurrentDomain.BaseDirectory & clsMain.ProgTitle & ".lic").Trim
            Using rsa As New RSACryptoServiceProvider
                rsa.FromXmlString(PublicKey)
                Return rsa.VerifyData(Encoding.UTF8.GetBytes(Environment.MachineName), "SHA256", Convert.FromBase64String(key))
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
