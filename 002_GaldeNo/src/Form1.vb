''' <summary>
''' Declares class Form1 with an empty body, adding no members of its own.
''' </summary>
Public Class Form1

End Class
