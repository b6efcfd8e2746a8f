Public NotInheritable Class ResourceLoader
    ''' <summary>Background of respuesta.</summary>
    Public Shared Function ij() As Image
        Return CType(ImageResources.Imagenes.GetObject("fondo"), Image)
    End Function
End Class
