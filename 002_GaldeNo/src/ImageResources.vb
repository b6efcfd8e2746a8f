''' <summary>
''' Images of the program, from the Imagenes resources (blank placeholders: the art is missing).
''' </summary>
Public NotInheritable Class ImageResources
    Private Shared ReadOnly Imagenes As New System.Resources.ResourceManager("GaldeNo.Imagenes", GetType(ImageResources).Assembly)

    ''' <summary>Receipt logo.</summary>
    Public Shared Function ReceiptLogo() As Image
        Return CType(Imagenes.GetObject("logo"), Image)
    End Function

    Public Shared Function TerminalImage() As Image
        Return CType(Imagenes.GetObject("terminal"), Image)
    End Function

    Public Shared Function CardReaderImage() As Image
        Return CType(Imagenes.GetObject("lector"), Image)
    End Function

    ''' <summary>Background of respuesta.</summary>
    Public Shared Function ResponseBackground() As Image
        Return CType(Imagenes.GetObject("fondo"), Image)
    End Function
End Class
