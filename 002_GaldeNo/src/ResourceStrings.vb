''' <summary>
''' Holds five shared strings, each resolved once through StringTable.ResolveString from a fixed
''' integer when the class is first used.
''' </summary>
Public NotInheritable Class ResourceStrings
    Public Shared PrimaryText As String = StringTable.ResolveString(18824998)
    Public Shared SecondaryText As String = StringTable.ResolveString(18825015)
    Public Shared TertiaryText As String = StringTable.ResolveString(18825162)
    Public Shared QuaternaryText As String = StringTable.ResolveString(18825179)
    Public Shared FallbackText As String = StringTable.ResolveString(18812160)
End Class
