' Stands in for the maker's licence check: the strings it is given are never read, and every check is refused.
Friend NotInheritable Class Crypto
    Public Shared Function Validate(ByVal License As String) As Boolean
        Return False
    End Function
End Class
