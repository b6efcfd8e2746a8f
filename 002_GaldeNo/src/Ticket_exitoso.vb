''' <summary>
''' Declares the Ticket_exitoso class; this file gives it no members.
''' </summary>
Public Class Ticket_exitoso

End Class
