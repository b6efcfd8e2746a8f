''' <summary>
''' STAND-IN. The shipped build keeps its own strings in a store that this source does not hold.
''' This stand-in decodes nothing and holds no table: every id resolves to its own digits.
''' </summary>
Public NotInheritable Class StringTable
    Public Shared Function ResolveString(ByVal id As Integer) As String
        Return CStr(id)
    End Function
End Class
