''' <summary>
''' Addresses of the promotions and ticket services, read from the settings.
''' </summary>
Public Module DireccionesServicio
    Public ReadOnly Property wb_parametro As String
        Get
            Return AppSettings.IniValue("wb_parametro")
        End Get
    End Property

    Public ReadOnly Property ConfigTerminal As String
        Get
            Return AppSettings.IniValue("ConfigTerminal")
        End Get
    End Property
End Module
