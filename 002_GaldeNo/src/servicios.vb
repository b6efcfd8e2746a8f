''' <summary>
''' Form for paying a service bill: on load it shows the customer's balance plus credit, and the
''' charge button validates the reference and amount, fills principal.CurrentTransaction, closes the
''' form and calls principal.iniciarOperaciones.
''' </summary>
Public Class servicios
    Private importeDisponible As Decimal = 0

    Private Sub servicios_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ServiceComboBox.SelectedItem = "CFE"
        importeDisponible = 0
        ' Reads saldo plus credito for the current session's client and shows it in
        ' AvailableBalanceLabel.
        importeDisponible = AppHelpers.obtenerImporteDisponible("SELECT (saldo+credito) FROM clientes WHERE id_cliente=" & variablesGlobales.CurrentSession.id_cliente, 10, "pay")
        Me.AvailableBalanceLabel.Text = importeDisponible
    End Sub

    Private Sub ChargeButton_Click(sender As System.Object, e As System.EventArgs) Handles ChargeButton.Click
        If ReferenceTextBox.Text = String.Empty Then
            MsgBox("Debe de ingresar un valor en el campo de referencia para continuar")
            ReferenceTextBox.Focus()
            Exit Sub
        End If

        If AmountTextBox.Text = String.Empty Then
            MsgBox("Debe ingresar un valor en el campo de importe antes de continuar")
            AmountTextBox.Focus()
            Exit Sub
        End If

        Dim importeValido As Decimal
        ' Checking with TryParse first stops non-numeric text such as "abc" before the
        ' Convert.ToDecimal calls below, which would throw on it.
        If Not Decimal.TryParse(AmountTextBox.Text, importeValido) Then
            MsgBox("Debe ingresar un importe valido antes de continuar")
            AmountTextBox.Focus()
            Exit Sub
        End If

        ' An amount of zero or less is stopped here.
        If Convert.ToDecimal(AmountTextBox.Text) <= 0 Then
            AppHelpers.ShowMessage("0", "importe")
            AmountTextBox.Focus()
            Exit Sub
        End If

        Dim importe As Decimal = Convert.ToDecimal(AmountTextBox.Text)
        ' Runs before any transaction field is assigned.
        AppHelpers.resetear_transaccion()

        Dim referencia As String
        ' Any selection other than "CFE" is stored as "otro".
        Select Case ServiceComboBox.SelectedItem
            Case "CFE"
                principal.CurrentTransaction.proveedor_de_servicio = "CFE"
            Case Else
                principal.CurrentTransaction.proveedor_de_servicio = "otro"
        End Select
        principal.CurrentTransaction.tipoPlan = "ElectroBanco"
        principal.CurrentTransaction.importe = importe
        ' For reference "123", this stores "123 --> " plus today's short date, while referencia2
        ' keeps just "123".
        referencia = ReferenceTextBox.Text + " --> " + System.DateTime.Now.ToString("d")
        principal.CurrentTransaction.referencia = referencia
        principal.CurrentTransaction.referencia2 = ReferenceTextBox.Text
        Me.Close()
        principal.iniciarOperaciones()

    End Sub
End Class
