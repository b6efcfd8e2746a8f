''' <summary>
''' Serves as the main window: its menus open the other forms, and on start it loads the printer
''' settings and the session. Every operation works on the one transaction kept in the shared
''' CurrentTransaction field. iniciarOperaciones runs a card sale or a web ticket according to
''' tipoPlan, and the cancellation menu runs its own flow; both show DraroDex while they work. Each
''' operation ends in terminarOperacion, which hides DraroDex, shows respuesta and clears the
''' running flag. Puntos turns typed text into an amount with a fixed number of decimals.
''' </summary>
Public Class principal
    Public Shared CurrentTransaction As estructuras.TransaccionEstructura

    ''' <summary>
    ''' Quita los puntos y los vuelve a poner: las cifras tecleadas son el importe y las últimas
    ''' "decimales" cifras son los decimales, así "5" da "0.05" y "0.052" da "0.52".
    ''' </summary>
    Public Shared Function Puntos(ByVal texto As String, ByVal decimales As Integer) As String
        Dim cifras As String = String.Empty
        For Each c As Char In texto
            If Char.IsDigit(c) Then cifras &= c
        Next
        ' With no digits the result is zero, so "" with 2 decimals gives "0.00".
        If cifras = String.Empty Then cifras = "0"
        ' For 2 decimals the digits are divided by 100, and invariant culture always writes a dot,
        ' so "1234" gives "12.34".
        Return (Decimal.Parse(cifras) / CDec(10 ^ decimales)).ToString("F" & decimales, Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Sub iniciarOperaciones()
        DraroDex.Show()
        ' Any other plan shows DraroDex and goes straight to terminarOperacion.
        Select Case CurrentTransaction.tipoPlan
            Case "400", "3mSIFS", "ElectroBanco", "3"
                AppHelpers.datosDeSesion()
                ' The three card steps run in this order, and the ticket prints only when the flow
                ' has set imprimirTicket.
                CardPaymentFlow.ProcessSale()
                CardPaymentFlow.ShowFinalStatus()
                CardPaymentFlow.RunTransactionLoop()
                If CurrentTransaction.imprimirTicket Then ReceiptPrinter.impruebaImpresora()
            Case MovimientosVelraren.TicketWeb
                ' Primero el folio pedido al servicio de tickets, como lo pide reimprimir_ticket.
                Dim mensaje As String = AppHelpers.pedirTicket()
                ' A failed request returns "" and not "ERROR", so it reaches the deserializer,
                ' which throws, and the Catch logs it; Mid from position 8 drops the first seven
                ' characters, so "ERROR: sin folio" shows "sin folio".
                If mensaje.StartsWith("ERROR") Then
                    AppHelpers.ShowMessage(Mid(mensaje, 8), mensaje)
                Else
                    Try
                        ' The reply replaces the shared transaction as a whole before
                        ' ticketWeb.TicketWeb reads it.
                        CurrentTransaction = New Xml.Serialization.XmlSerializer(GetType(estructuras.TransaccionEstructura)).Deserialize(New IO.StringReader(mensaje))
                        ticketWeb.TicketWeb()
                    Catch ex As Exception
                        AppHelpers.ShowError(String.Empty, ex.ToString)
                    End Try
                End If
        End Select
        ' This runs after every branch that returns normally.
        terminarOperacion()
    End Sub

    Private Sub terminarOperacion()
        DraroDex.Hide()
        respuesta.Show()
        variablesGlobales.IsOperationRunning = False
    End Sub

    Public Function enviarComando(ByVal comando As String, ByVal segundos As Integer) As String
        ' The command is the whole URL; a failure gives "", which decodes to "".
        Return AppHelpers.HexToAscii(AppHelpers.SendRequest(comando, segundos, String.Empty))
    End Function

    Private Sub CargarImpresora(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' La impresora y el porcentaje de la fuente que guarda configImpresora.
        variablesGlobales.PrinterName = AppSettings.IniValue("Impresora")
        ' Val reads the leading number and gives 0 when the setting is missing.
        variablesGlobales.FontPercent = Val(AppSettings.IniValue("PorFte"))
    End Sub

    Private Sub principal_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' ReportTerminalStatus reads id_terminal and clave from the session that InitializeSession loads.
        If SessionInitializer.InitializeSession() Then SessionInitializer.ReportTerminalStatus()
    End Sub

    Private Sub CancelacionMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CancelacionMenu.Click
        ' The cancellation date is set on the current transaction before the cancellation flow
        ' starts.
        CurrentTransaction.fechaCancelacion = Now
        DraroDex.Show()
        CancellationHandler.ProcessCancellation()
        CancellationHandler.SendEcrResponseToPinPad()
        CancellationHandler.RunTransactionLoop()
        If CurrentTransaction.imprimirTicket Then ReceiptPrinter.impruebaImpresora()
        terminarOperacion()
    End Sub

    Private Sub CreditoDebitoMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CreditoDebitoMenu.Click
        creditodebito.Show()
    End Sub
    Private Sub PromocionesMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PromocionesMenu.Click
        promociones.Show()
    End Sub
    Private Sub ServiciosMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ServiciosMenu.Click
        servicios.Show()
    End Sub
    Private Sub TicketWebMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TicketWebMenu.Click
        ticketWeb.Show()
    End Sub
    Private Sub ReimprimirMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ReimprimirMenu.Click
        reimprimir_ticket.Show()
    End Sub
    Private Sub VerificacionMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles VerificacionMenu.Click
        FormTicket.Show()
    End Sub
    Private Sub ImpresoraMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ImpresoraMenu.Click
        ' ShowDialog blocks until the printer dialog closes; this form reads the saved values in
        ' CargarImpresora when it loads.
        configImpresora.ShowDialog()
    End Sub
    Private Sub ComercioMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ComercioMenu.Click
        datos_comercio.Show()
    End Sub
    Private Sub AcercaMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AcercaMenu.Click
        acerca.Show()
    End Sub
End Class
