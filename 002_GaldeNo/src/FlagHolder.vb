''' <summary>
''' Holds one process-wide Boolean switch, shared by all callers, starting False.
''' </summary>
Public NotInheritable Class FlagHolder
    Public Shared IsEnabled As Boolean = False
End Class
