''' <summary>
''' Lets the operator enter a numeric request folio, stores it as the current transaction's id with
''' plan type TicketWeb, closes the form and runs principal.iniciarOperaciones. TicketWeb handles
''' reprints: it shows the last transaction's AID, asks rePrintVelraren, and requires the reprint
''' password on repeat prints. It then shows Ssr and calls conectarWS, desconectar and
''' salvarReimpresion in that order. The shared IsOperationRunning flag blocks re-entry, and
''' LastDialogResult carries each answer to the next step.
''' </summary>
Public Class ticketWeb

    Private Sub ticketWeb_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TBfolio.Text = String.Empty
        Me.Laviso.Text = String.Empty
        Me.TBfolio.Focus()
        ReceiptText = "ticketWeb"
        anularSolicitud()
    End Sub

    Function solicitarTicketWeb()
        ' Re-entry guard: a call made while the flag is set does nothing. In this class the flag
        ' is cleared only on the invalid-folio path.
        If IsOperationRunning Then : Exit Function : Else : IsOperationRunning = True : End If
        ' Rejects a non-numeric folio, such as an empty box, then clears the input and resets the
        ' flag so the user can retry.
        If Not IsNumeric(Me.TBfolio.Text) Then : ShowMessage("El folio de la solicitud es inválido.", String.Empty) : Me.TBfolio.Text = String.Empty : Me.Laviso.Text = "Verificar folio." : IsOperationRunning = False : Return False : End If
        Me.Laviso.Text = String.Empty
        VerificationCard = String.Empty
        principal.CurrentTransaction.tipoPlan = MovimientosVelraren.TicketWeb
        principal.CurrentTransaction.id_transaccion = CLng(Me.TBfolio.Text)
        Me.Close()
        conectarWS(0.01)
        principal.iniciarOperaciones()
        Return True
    End Function
    Function TicketWeb() As Boolean
        Try
            Try : creditodebito.Close() : servicios.Close() : Catch ex As Exception : End Try
            ' When no AID is recorded the question is skipped and treated as Yes, so the reprint
            ' prompt still appears.
            If principal.CurrentTransaction.AID <> String.Empty Then : AskQuestion("Datos de la última transacción", principal.CurrentTransaction.AID & vbCrLf) : Else : LastDialogResult = DialogResult.Yes : End If
            If LastDialogResult = DialogResult.Yes Then
                LastDialogResult = rePrintVelraren()
                If LastDialogResult = DialogResult.Yes Then
                    ' A vecesImpreso of 2 or more needs the password: 1 gives 0 and prints freely,
                    ' while 2 gives 1 and asks. A wrong password leaves with the default False.
                    If (principal.CurrentTransaction.vecesImpreso - 1) >= 1 Then If Not AskPassword(CurrentSession.claveReimpresion) Then Exit Function
                    If LastDialogResult = DialogResult.Yes Or LastDialogResult = DialogResult.OK Then
                        Ssr.Show()
                        Ssr.Ltitulo.Text = "Imprimiendo..."
                        Ssr.TBnip.Text = String.Empty
                        Ssr.Lmensaje.Text = "Detenga la impresión..."
                        conectarWS(0.01)
                        desconectar()
                        salvarReimpresion()
                    End If
                    Return True
                End If
            End If
            Try : DraroDex.Close() : Me.Finalize() : Me.Close() : Catch ex As Exception : End Try
        Catch ex As Exception : ShowMessage(String.Empty, ex.ToString) : End Try
    End Function

    Private Sub TBfolio_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TBfolio.KeyDown
        If e.KeyCode = Keys.Enter Then
            If solicitarTicketWeb() Then : Me.Close() : End If
        End If
        If e.KeyCode = Keys.Escape Then : Me.Close() : End If
    End Sub

    Private Sub TBfolio_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TBfolio.KeyPress
        ' Blocks every key except digits and control keys such as Backspace, so only numbers can
        ' be typed.
        If Not Char.IsNumber(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
End Class
