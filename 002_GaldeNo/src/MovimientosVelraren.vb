''' <summary>
''' Plan codes of the movements.
''' </summary>
Public NotInheritable Class MovimientosVelraren
    Public Const TicketWeb As String = "TicketWeb"
End Class
