' Collects an amount and an installment promotion for the current transaction, plus an optional
' name, concept, reference and email, then hands off to principal.iniciarOperaciones. On load,
' llenar_CBPromocion fills PromotionCombo with only the promotions whose minimum is above zero,
' taking those minimums either from the session or from a web service reply. Function keys in
' promociones_KeyDown open the combo, focus the amount, or click the buttons that choose which
' optional field is visible. Enter either closes the open combo or submits through pagarPromocion,
' which validates the input, writes it into principal.CurrentTransaction, closes the form and
' starts the operation.
Imports System.IO

Public Class promociones

#Region " EVENTOS/DELEGADOS"
#Region " METODO PARA DENEGAR COPIA, CORTE O PEGADO DEL TEXTBOX POR TECLADO"
    ''' <summary>
    ''' Empties the system clipboard on every key down in the amount box, so a Ctrl+V finds nothing
    ''' to paste. Together with the empty ContextMenu set in promociones_Load, this means only
    ''' characters accepted by AmountBox_KeyPress reach the box.
    ''' </summary>
    Private Sub AmountBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles AmountBox.KeyDown
        Clipboard.Clear()
    End Sub
#End Region

#Region "METODO PARA BTN PROCESAR"
    Private Sub pagarPromocion(ByVal sender As Object, ByVal e As EventArgs) Handles PayPromoButton.Click
        ' IsOperationRunning works as a re-entry guard for this button: while it is True, further clicks
        ' and Enter presses do nothing, so every early exit below must set it back to False.
        If variablesGlobales.IsOperationRunning Then Exit Sub
        variablesGlobales.IsOperationRunning = True
        ' Text such as "abc" fails the parse and gets the capture message. Text such as "0.00"
        ' parses, so it goes on to the zero check in the next branch.
        If AmountBox.Text = String.Empty Or Not Decimal.TryParse(AmountBox.Text, Nothing) Then
            AppHelpers.ShowMessage("Debe Capturar un Importe ", String.Empty)
            AmountBox.Focus()
            variablesGlobales.IsOperationRunning = False
            Exit Sub
        ElseIf Convert.ToDecimal(AmountBox.Text) = 0 Then
            AppHelpers.ShowMessage("El Importe Debe Ser Mayor a 0 ", String.Empty)
            AmountBox.Focus()
            variablesGlobales.IsOperationRunning = False
            Exit Sub
        Else
            ' Maps the combo label to the parcializacion code. With nothing selected, SelectedItem
            ' is Nothing and matches no Case. A rejected attempt still leaves parcializacion set
            ' to "00".
            Select Case Me.PromotionCombo.SelectedItem
                Case "3MSIVM"
                    principal.CurrentTransaction.parcializacion = "3mSIFS"
                Case "6MSIVM"
                    principal.CurrentTransaction.parcializacion = "6mSIFS"
                Case "9MSIVM"
                    principal.CurrentTransaction.parcializacion = "9mSIFS"
                Case "12MSIVM"
                    principal.CurrentTransaction.parcializacion = "12mSIFS"
                Case "15MSIVM"
                    principal.CurrentTransaction.parcializacion = "15mSIFS"
                Case "18MSIVM"
                    principal.CurrentTransaction.parcializacion = "18mSIFS"
                Case "24MSIVM"
                    principal.CurrentTransaction.parcializacion = "24mSIFS"
                Case Else
                    principal.CurrentTransaction.parcializacion = "00"
                    AppHelpers.ShowMessage("DEBE SELCCIONAR UNA PROMOCION ", String.Empty)
                    PromotionCombo.Focus()
                    variablesGlobales.IsOperationRunning = False
                    Exit Sub
            End Select
            principal.CurrentTransaction.tipoPlan = "3mSIFS"
            ' This conversion cannot fail here, because TryParse above already accepted the same
            ' text.
            principal.CurrentTransaction.importe = Convert.ToDecimal(AmountBox.Text)
            principal.CurrentTransaction.concepto = ConceptBox.Text
            ' A " | " and the current time (day/month/year, 24-hour hour:minute) are appended even
            ' when ReferenceBox is empty. In that case the reference is just " | " followed by the
            ' timestamp.
            Dim cs_referencia = ReferenceBox.Text + " | " + DateTime.Now.ToString("dd/MM/yyyy HH:mm")
            principal.CurrentTransaction.referencia = cs_referencia
            principal.CurrentTransaction.correo = EmailBox.Text  'CORREO DEL PARTNER
            ' The terminal id comes from the session, not from anything typed on this form.
            principal.CurrentTransaction.terminalPuente = variablesGlobales.CurrentSession.id_terminal

            principal.CurrentTransaction.nombre = NameBox.Text
            principal.CurrentTransaction.correo = EmailBox.Text
            ' The address is checked only when one was typed. An empty email passes straight
            ' through to the close and the hand-off.
            If principal.CurrentTransaction.correo <> String.Empty And Not IsNothing(principal.CurrentTransaction.correo) Then
                If Not AppHelpers.ValidarCorreo(principal.CurrentTransaction.correo) Then
                    AppHelpers.ShowMessage("El Correo No es Válido ", String.Empty)
                    EmailBox.Focus()
                    variablesGlobales.IsOperationRunning = False
                    Exit Sub
                End If
            End If
            '-------------------------------------------------------------------------
            Me.Close()

            ' The form is closed first, so the operation starts after this form is gone. On this
            ' path IsOperationRunning stays True, and nothing in this method sets it back.
            principal.iniciarOperaciones()
            '------------------------------------------------------------------------------------------
        End If
    End Sub

#End Region

#Region "METODO PARA REFERENCIA"
    ''' <summary>
    ''' Shows ConceptBox under the label "REFERENCIA DE TRX" and hides the other three input boxes.
    ''' The four Add buttons share MessageLabel and DataPictureBox, so only one optional field is
    ''' visible at a time. Hidden boxes keep their text, and pagarPromocion reads all of them.
    ''' </summary>
    Private Sub AddConceptButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddConceptButton.Click
        MessageLabel.Text = "REFERENCIA DE TRX"
        MessageLabel.Visible = True
        ConceptBox.Visible = True
        DataPictureBox.Visible = True
        NameBox.Visible = False
        EmailBox.Visible = False
        ReferenceBox.Visible = False
        AppHelpers.Wait(0.01)
        ConceptBox.Focus() ' Focus
    End Sub

#End Region

#Region "METODO PARA CONCEPTO DE PAGO"
    ''' <summary>
    ''' Shows ReferenceBox and hides NameBox, EmailBox and ConceptBox. Its text becomes the first
    ''' part of the timestamped referencia.
    ''' </summary>
    Private Sub AddReferenceButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddReferenceButton.Click
        MessageLabel.Text = "REFERENCIA"
        MessageLabel.Visible = True
        ReferenceBox.Visible = True
        DataPictureBox.Visible = True
        NameBox.Visible = False
        EmailBox.Visible = False
        ConceptBox.Visible = False

        AppHelpers.Wait(0.01)
        ReferenceBox.Focus() ' Focus
    End Sub
#End Region

#Region "METODO AL DAR CLICK EN AGREGAR CORREO"
    ''' <summary>
    ''' Shows EmailBox alone. Its value is checked with ValidarCorreo only when the user submits.
    ''' </summary>
    Private Sub Agregar_Correo(ByVal sender As Object, ByVal e As EventArgs) Handles AddEmailButton.Click
        MessageLabel.Text = "CORREO DEL PARTNER"
        MessageLabel.Visible = True
        EmailBox.Visible = True
        DataPictureBox.Visible = True
        NameBox.Visible = False
        ConceptBox.Visible = False
        ReferenceBox.Visible = False

        AppHelpers.Wait(0.01)
        EmailBox.Focus() ' Focus
    End Sub
#End Region

    ''' <summary>
    ''' Called from promociones_Load. It only appends items, always in ascending order of months. If
    ''' the web service reply is an error, it returns with the combo left empty.
    ''' </summary>
    Public Sub llenar_CBPromocion()
        ' When IsWebServiceConnected is False the minimums are copied from the current session; otherwise they
        ' are fetched by posting the hex-encoded, serialized transaction to the web service.
        If Not variablesGlobales.IsWebServiceConnected Then
            principal.CurrentTransaction.minimo3MSIVM = variablesGlobales.CurrentSession.minimo3MSIVM  'solo se utiliza para limitar los cobros NO PARA TRANSACCIONAR CON PROMOCIONES, LAS PROMOCIONES VIAJAN EN EL MAPEO
            principal.CurrentTransaction.minimo6MSIVM = variablesGlobales.CurrentSession.minimo6MSIVM
            principal.CurrentTransaction.minimo9MSIVM = variablesGlobales.CurrentSession.minimo9MSIVM
            principal.CurrentTransaction.minimo12MSIVM = variablesGlobales.CurrentSession.minimo12MSIVM
            principal.CurrentTransaction.minimo15MSIVM = variablesGlobales.CurrentSession.minimo15MSIVM
            principal.CurrentTransaction.minimo18MSIVM = variablesGlobales.CurrentSession.minimo18MSIVM
            principal.CurrentTransaction.minimo24MSIVM = variablesGlobales.CurrentSession.minimo24MSIVM
        Else
            Dim cs_serializado As String
            Dim cs_hex As String
            Dim respuestaServicio As String
            Dim datosMinimos As DataSet
            Dim lectorXml As StringReader
            Dim dt As DataTable

            ' The whole current transaction is serialized and hex-encoded, then sent after
            ' wb_parametro. The reply comes back hex-encoded and is turned back into text.
            cs_serializado = AppHelpers.SerializeObject(principal.CurrentTransaction)

            cs_hex = AppHelpers.AsciiToHex(cs_serializado)

            respuestaServicio = AppHelpers.SendRequest(wb_parametro + cs_hex, 10, "0")
            respuestaServicio = AppHelpers.HexToAscii(respuestaServicio)
            ' A reply starting with "10-" is an error text, and Mid(respuestaServicio, 4) drops that prefix, so
            ' "10-abc" shows "abc"; both branches exit before the combo is filled, leaving it
            ' empty.
            If respuestaServicio.StartsWith("10-") Then
                ' This one exact reply gets an extra affiliation note added to the shown text.
                ' Every other "10-" reply is shown as-is after the prefix.
                If respuestaServicio = "10-Código de oper" Then
                    AppHelpers.ShowMessage(Mid(respuestaServicio, 4) & ". No afiliado a Banco Ejemplo", respuestaServicio)
                    Exit Sub
                Else
                    AppHelpers.ShowMessage(Mid(respuestaServicio, 4), respuestaServicio)
                    Exit Sub
                End If
            Else
                ' A reply without the "10-" prefix is read as XML. The first table must have the
                ' columns minimo3mSIFS through minimo24mSIFS. Each row overwrites all seven
                ' minimums, so with several rows the last row wins. With no rows, the minimums
                ' keep whatever CurrentTransaction already held. A missing table or column, or a
                ' value that is not a number, throws, and nothing here catches it.
                datosMinimos = New DataSet()
                lectorXml = New StringReader(respuestaServicio)
                datosMinimos.ReadXml(lectorXml)
                dt = datosMinimos.Tables(0)
                For index = 0 To dt.Rows.Count - 1
                    principal.CurrentTransaction.minimo3MSIVM = Convert.ToDecimal(dt.Rows(index).Item("minimo3mSIFS").ToString())  'solo se utiliza para limitar los cobros NO PARA TRANSACCIONAR CON PROMOCIONES, LAS PROMOCIONES VIAJAN EN EL MAPEO
                    principal.CurrentTransaction.minimo6MSIVM = Convert.ToDecimal(dt.Rows(index).Item("minimo6mSIFS").ToString())
                    principal.CurrentTransaction.minimo9MSIVM = Convert.ToDecimal(dt.Rows(index).Item("minimo9mSIFS").ToString())
                    principal.CurrentTransaction.minimo12MSIVM = Convert.ToDecimal(dt.Rows(index).Item("minimo12mSIFS").ToString())
                    principal.CurrentTransaction.minimo15MSIVM = Convert.ToDecimal(dt.Rows(index).Item("minimo15mSIFS").ToString())
                    principal.CurrentTransaction.minimo18MSIVM = Convert.ToDecimal(dt.Rows(index).Item("minimo18mSIFS").ToString())
                    principal.CurrentTransaction.minimo24MSIVM = Convert.ToDecimal(dt.Rows(index).Item("minimo24mSIFS").ToString())
                Next
            End If
        End If

        ' A minimum of 0 hides that option. For example, minimums of 500 for 3, 0 for 6 and 1000
        ' for 12 months give only the items 3MSIVM and 12MSIVM.
        If principal.CurrentTransaction.minimo3MSIVM > 0 Then PromotionCombo.Items.Add("3MSIVM")
        If principal.CurrentTransaction.minimo6MSIVM > 0 Then PromotionCombo.Items.Add("6MSIVM")
        If principal.CurrentTransaction.minimo9MSIVM > 0 Then PromotionCombo.Items.Add("9MSIVM")
        If principal.CurrentTransaction.minimo12MSIVM > 0 Then PromotionCombo.Items.Add("12MSIVM")
        If principal.CurrentTransaction.minimo15MSIVM > 0 Then PromotionCombo.Items.Add("15MSIVM")
        If principal.CurrentTransaction.minimo18MSIVM > 0 Then PromotionCombo.Items.Add("18MSIVM")
        If principal.CurrentTransaction.minimo24MSIVM > 0 Then PromotionCombo.Items.Add("24MSIVM")

    End Sub

    ''' <summary>
    ''' Shows NameBox alone. Its text is copied to nombre on submit, with no validation.
    ''' </summary>
    Private Sub promociones_Agregar_Nombre(ByVal sender As Object, ByVal e As EventArgs) Handles AddNameButton.Click
        MessageLabel.Text = "NOMBRE DEL PARTNER (MOSTRARA EL TICKET)"
        MessageLabel.Visible = True
        NameBox.Visible = True
        DataPictureBox.Visible = True
        EmailBox.Visible = False
        ConceptBox.Visible = False
        ReferenceBox.Visible = False

        AppHelpers.Wait(0.01)
        NameBox.Focus() ' Focus
    End Sub
    ''' <summary>
    ''' When the web service is connected and bloquear_Cmd("F1") returns False, loading stops early.
    ''' The combo then stays empty and the amount box keeps its default context menu. The empty
    ''' ContextMenu removes the right-click copy, cut and paste entries.
    ''' </summary>
    Private Sub promociones_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        AppHelpers.Inicio()
        If variablesGlobales.IsWebServiceConnected AndAlso Not AppHelpers.bloquear_Cmd("F1") Then Exit Sub
        llenar_CBPromocion()
        Me.AmountBox.ContextMenu = New ContextMenu()
    End Sub

    ''' <summary>
    ''' Ctrl combinations are ignored entirely. Each handled key exits right away, so at most one
    ''' action runs per key press.
    ''' </summary>
    Private Sub promociones_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        'No se capturan las Combinaciones de Teclas
        If e.Modifiers = Keys.Control Then Exit Sub

        If e.KeyCode = Keys.F9 Then
            PromotionCombo.Focus()
            ' F9 toggles the list: it opens the list if closed and closes it if open.
            If PromotionCombo.DroppedDown Then PromotionCombo.DroppedDown = False Else PromotionCombo.DroppedDown = True
            Exit Sub
        ElseIf e.KeyCode = Keys.F5 Then
            AmountBox.Focus()
            Exit Sub
        ElseIf e.KeyCode = Keys.F6 Then
            AddNameButton.PerformClick()
            Exit Sub
        ElseIf e.KeyCode = Keys.F7 Then
            AddConceptButton.PerformClick()
            Exit Sub
        ElseIf e.KeyCode = Keys.F11 Then
            AddReferenceButton.PerformClick()
            Exit Sub
        ElseIf e.KeyCode = Keys.F12 Then
            AddEmailButton.PerformClick()
            Exit Sub
        ElseIf PromotionCombo.DroppedDown And e.KeyCode = Keys.Return Then
            PromotionCombo.DroppedDown = False
            AmountBox.Focus()
            Exit Sub
        ElseIf Not PromotionCombo.DroppedDown And e.KeyCode = Keys.Return Then
            PayPromoButton.PerformClick()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Runs after each key, once KeyPress has already filtered the character. Any exception, for
    ''' example from Convert.ToDecimal, is swallowed, and the text stays as principal.Puntos
    ''' returned it.
    ''' </summary>
    Private Sub AmountBox_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles AmountBox.KeyUp
        Const cs_inicio As String = "0.00"
        Try
            If AmountBox.Text = String.Empty Then Exit Sub

            'quita los puntos y los vuelve a poner
            AmountBox.Text = principal.Puntos(AmountBox.Text, 2)

            'Regresa el cursor hasta el final del texto.
            AmountBox.Select(AmountBox.TextLength, 0)

            ' When the value is back to "0.00", the whole text is selected, so the next digit
            ' replaces it instead of being appended.
            If AmountBox.Text = cs_inicio Then
                AmountBox.SelectAll()
                Exit Sub
            End If

            ' Longer zero values also get fully selected. For example, "00.00" has length 5 and is
            ' worth 0, so it is selected like "0.00".
            If (AmountBox.Text.Length > 4) And Convert.ToDecimal(AmountBox.Text) = 0 Then
                AmountBox.SelectAll()
            End If

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "VALIDACIONES SOBRE EL SOLO NUMEROS"

    ''' <summary>
    ''' Accepts digits, the culture's decimal separator, ".", control keys such as Backspace, and
    ''' separator characters such as space. Anything else is blocked.
    ''' </summary>
    Private Sub AmountBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles AmountBox.KeyPress
        'Verificar si es un punto decimal y si existe previamente un punto decimal que ya este en el textbox
        Dim separadorDecimal As String = Application.CurrentCulture.NumberFormat.NumberDecimalSeparator
        ' A second decimal mark is rejected whichever form is already present. For example, "12.5"
        ' followed by "." or by the culture separator is refused.
        If (e.KeyChar = separadorDecimal Or e.KeyChar = ".") And (AmountBox.Text.Contains(separadorDecimal) Or AmountBox.Text.Contains(".")) Then
            e.Handled = True
            Exit Sub

        ElseIf Char.IsDigit(e.KeyChar) Or e.KeyChar = separadorDecimal Or e.KeyChar = "." Then 'permite solo digitos, separador decimal y punto decimal
            e.Handled = False
        ElseIf Char.IsControl(e.KeyChar) Then
            e.Handled = False
        ElseIf Char.IsSeparator(e.KeyChar) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

#End Region

End Class
