''' <summary>
''' Declares an empty class that has no fields, methods or event handlers.
''' </summary>
Public Class transparente

End Class
