''' <summary>
''' Base form of Form1, acerca, creditodebito and promociones.
''' </summary>
Public Class masterInterior
    Inherits System.Windows.Forms.Form

End Class
