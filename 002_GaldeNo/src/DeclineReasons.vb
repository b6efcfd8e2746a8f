''' <summary>
''' Decline cause for an ISO 8583 response code (field 39).
''' </summary>
Public NotInheritable Class DeclineReasons
    ''' <summary>
    ''' The code must match the exact two-character text, so "5" or " 05" fall to Case Else; Nothing
    ''' also falls there and gives the text with nothing after "código ".
    ''' </summary>
    Public Shared Function ForResponseCode(ByVal codigo As String) As String
        Select Case codigo
            ' One text can serve several codes, as here for 01 and 02 and for 04 and 07.
            Case "01", "02" : Return "Consultar al emisor"
            Case "03" : Return "Comercio inválido"
            Case "04", "07" : Return "Retener tarjeta"
            Case "05" : Return "No honrar"
            Case "12" : Return "Transacción inválida"
            Case "13" : Return "Monto inválido"
            Case "14" : Return "Número de tarjeta inválido"
            Case "15" : Return "Emisor inexistente"
            Case "30" : Return "Error de formato"
            Case "41" : Return "Tarjeta extraviada"
            Case "43" : Return "Tarjeta robada"
            Case "51" : Return "Fondos insuficientes"
            Case "54" : Return "Tarjeta expirada"
            Case "55" : Return "NIP incorrecto"
            Case "57" : Return "Transacción no permitida al tarjetahabiente"
            Case "58" : Return "Transacción no permitida a la terminal"
            Case "61" : Return "Excede el límite de monto"
            Case "62" : Return "Tarjeta restringida"
            Case "65" : Return "Excede el límite de operaciones"
            Case "75" : Return "Excede los intentos de NIP"
            Case "91" : Return "Emisor no disponible"
            Case "94" : Return "Transacción duplicada"
            Case "96" : Return "Falla del sistema"
            ' An unknown code keeps its digits in the text, so "99" gives "Transacción declinada,
            ' código 99".
            Case Else : Return "Transacción declinada, código " & codigo
        End Select
    End Function
End Class
