' Stand-in for the maker's licence scheme, which is not to be had. It always refuses: each call
' answers a new random value, which no stored serial number can equal.
Namespace QQBackup
Module Licence
    Public Function sysIsRegPer(ByVal strQQ As String) As String
        Return Guid.NewGuid().ToString
    End Function

    Public Function sysIsRegBusi(ByVal strJiqima As String) As String
        Return Guid.NewGuid().ToString
    End Function
End Module
End Namespace
