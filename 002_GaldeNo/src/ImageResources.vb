''' <summary>
''' Images of the program, from the Imagenes resources (blank placeholders: the art is missing).
''' </summary>
Public NotInheritable Class ImageResources
    Friend Shared ReadOnly Imagenes As New System.Resources.ResourceManager("GaldeNo.Imagenes", GetType(ImageResources).Assembly)

    ''' <summary>Receipt logo.</summary>
    Public Shared Function ia() As Image
        Return CType(Imagenes.GetObject("logo"), Image)
    End Function

    Public Shared Function ii() As Image
        Return CType(Imagenes.GetObject("terminal"), Image)
    End Function

    Public Shared Function CardReaderImage() As Image
        Return CType(Imagenes.GetObject("lector"), Image)
    End Function
End Class
