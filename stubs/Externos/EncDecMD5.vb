' Stand-in for the maker's decryption of ss.dat. It decodes nothing: every line comes back empty,
' so no licence passes through it.
Public Class EncDecMD5

    Public Function DecryptPassword(ByVal strLinea As String) As Object
        Return ""
    End Function

End Class
