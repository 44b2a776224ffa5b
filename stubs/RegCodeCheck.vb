' Stand-in for the maker's registration code check. It always refuses: no name, code, key, setting,
' date or switch makes this copy registered.
Public Class RegCodeCheck
    Public Shared Function IsValid(ByVal UserName As String, ByVal RegCode As String) As Boolean
        Return False
    End Function
End Class
