Imports System.IO
Imports System.Xml.Serialization
Public Class reimprimir_ticket

    Private Sub reimprimir_ticket_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub reimprimir_ticket_Load(sender As Object, e As EventArgs) Handles Me.Load
        TBfolio.Text = String.Empty
        TBfolio.Focus()
        AppHelpers.anularSolicitud()
    End Sub

    Private Sub TBfolio_KeyDown(sender As Object, e As KeyEventArgs) Handles TBfolio.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Not IsNumeric(TBfolio.Text) Or TBfolio.Text = String.Empty Then
                AppHelpers.ShowMessage("DEBE CAPTURAR UN FOLIO VALIDO", String.Empty)
                TBfolio.Text = String.Empty
                TBfolio.Focus()
                Me.Lsalir.Visible = True
            Else
                VerificationCard = String.Empty
                principal.CurrentTransaction.id_transaccion = TBfolio.Text
                If solicitarTicket() Then
                    Me.Close()
                End If
            End If
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only after a receipt was fetched and printed. Returns False on a server error
    ''' or a reply that is not a transaction, and Nothing, which callers read as False, while a
    ''' request is in progress.
    ''' </summary>
    Public Function solicitarTicket()
        ' IsOperationRunning acts as a busy flag here. It is set before the request and cleared on every
        ' return path, so a repeated Enter or click does not send a second request.
        If IsOperationRunning Then
            Exit Function
        End If
        IsOperationRunning = True
        Dim serializador As Xml.Serialization.XmlSerializer
        Dim lectorXml As StringReader
        principal.CurrentTransaction.tipoPlan = "SOLICITAR_TICKET"
        creditodebito.Close()
        AppHelpers.Wait(0.01)
        Dim mensaje As String = AppHelpers.pedirTicket()
        If mensaje.StartsWith("ERROR") Then
            If mensaje = "ERROR: BONO NO EXISTE EN LA BASE DE DATOS" Then
                AppHelpers.ShowMessage(Mid(mensaje, 8) + " NO SE PUEDE CAPTURAR CUENTA", mensaje)
            Else
                AppHelpers.ShowMessage(Mid(mensaje, 8), mensaje)
            End If
            TBfolio.Text = String.Empty
            IsOperationRunning = False
            Return False
        Else
            serializador = New XmlSerializer(GetType(estructuras.TransaccionEstructura))
            lectorXml = New StringReader(mensaje)
            ' The server reply replaces the whole session, so importe and the later fields come
            ' from it. A reply that is not a transaction is shown as an error and clears the flag.
            Try
                principal.CurrentTransaction = serializador.Deserialize(lectorXml)
            Catch ex As Exception
                AppHelpers.ShowError(String.Empty, ex.ToString)
                IsOperationRunning = False
                Return False
            End Try
            Ticket_exitoso.Show()
            Ticket_exitoso.Lmonto.Text = String.Format("TOTAL: ${0:n2}", principal.CurrentTransaction.importe) + " "
            Ticket_exitoso.Ltitulo.Text = "DISPUESTOS"
            Ticket_exitoso.Lmonto.Text = String.Empty
            Ticket_exitoso.Lestado.Text = "  ESPERANDO IMPRIMIR "
            AppHelpers.Wait(0.01)
            ReceiptPrinter.impruebaImpresora()
            Ticket_exitoso.Hide()
            IsOperationRunning = False
            Return True
        End If
    End Function

    Private Sub TBfolio_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TBfolio.KeyPress
        ' Control characters pass so Backspace works. Pasted text skips this filter, hence the
        ' IsNumeric checks.
        If Not (Char.IsNumber(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' An empty box fails IsNumeric.
    ''' </summary>
    Private Sub Bimprimir_Click(sender As Object, e As EventArgs) Handles Bimprimir.Click
        If Not IsNumeric(TBfolio.Text) Then
            AppHelpers.ShowMessage("DEBE CAPTURAR UN FOLIO VALIDO", String.Empty)
            TBfolio.Text = String.Empty
            TBfolio.Focus()
            Me.Lsalir.Visible = True
        Else
            VerificationCard = String.Empty
            principal.CurrentTransaction.id_transaccion = TBfolio.Text
            If solicitarTicket() Then
                Me.Close()
            End If
        End If
    End Sub

    Private Sub B_imp_Click(sender As Object, e As EventArgs) Handles B_imp.Click
        ' Id zero asks for the last transaction instead of a typed folio.
        principal.CurrentTransaction.id_transaccion = 0
        If solicitarTicket() Then
            Me.Close()
        End If
    End Sub

End Class
