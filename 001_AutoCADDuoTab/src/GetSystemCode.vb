' Builds an identifier tied to this machine and user. The computer name is joined with the
' upper-cased user name, hashed with SHA-1 and Base64-encoded.
Imports System.Security.Cryptography

Class GetSystemCode

    Public Shared Function f() As String
        ' Only the user name is upper-cased, so "bob" and "BOB" give the same code, but the
        ' computer name's letter case still matters.
        Dim info = My.Computer.Name + UCase(System.Environment.UserName)
        ' SHA-1 gives 20 bytes, so the returned string is always 28 Base64 characters.
        Return ByteTo64Base(GetMD5Hash(info))
    End Function

    Public Shared Function GetMD5Hash(ByVal Str As String) As Byte()
        Try
            Dim buffer As Byte() = System.Text.Encoding.UTF8.GetBytes(Str)
            Dim sha1I As New SHA1CryptoServiceProvider()
            Return sha1I.ComputeHash(buffer)
        Catch ex As Exception
            ' A Nothing returned here makes ByteTo64Base throw, because Convert.ToBase64String
            ' rejects a null array.
            Return Nothing
        End Try
    End Function

    Public Shared Function GetMD5Hash(ByVal Buffer As Byte()) As Byte()
        Try
            Dim sha1I As New SHA1CryptoServiceProvider()
            Return sha1I.ComputeHash(Buffer)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function ByteTo64Base(ByVal bt() As Byte) As String
        '将HASH算法得到的Byte数组转成64编码
        Return Convert.ToBase64String(bt)
    End Function

End Class
