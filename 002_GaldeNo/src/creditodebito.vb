''' <summary>
''' Collects the amount and optional details for a charge, then hands them to principal. The amount
''' box filters keystrokes on KeyPress, blocks pasting through KeyDown and the empty context menu,
''' and is reformatted by principal.Puntos on KeyUp. ChargeButton validates the input, fills
''' principal.CurrentTransaction, closes the form and calls principal.iniciarOperaciones. Function
''' keys and Enter on the form reach the same buttons. The shared
''' variablesGlobales.IsOperationRunning flag is the guard that stops a second charge from starting
''' while one is running.
''' </summary>
Public Class creditodebito

#Region "**************Variables**************"
#End Region

#Region "Event KeyDown ImporteTextBox"
    Private Sub ImporteTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ImporteTextBox.KeyDown
        ' Clearing the clipboard on every key down leaves a Ctrl+V paste with nothing to insert,
        ' so text enters the box only through the KeyPress filter.
        System.Windows.Forms.Clipboard.Clear()
    End Sub

    ''' <summary>
    ''' Either the regional separator or "." counts as a decimal point. For example, with "12.5"
    ''' already typed, a further point is dropped, while digits, Backspace and space still pass.
    ''' </summary>
    Private Sub ImporteTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ImporteTextBox.KeyPress
        ' Captura punto decimal de la configuración regional de Windows
        Dim separadorDecimal As String = System.Windows.Forms.Application.CurrentCulture.NumberFormat.NumberDecimalSeparator
        ' tambien acepta el punto al ser pulsado
        If (e.KeyChar = separadorDecimal Or e.KeyChar = ".") And (ImporteTextBox.Text.Contains(separadorDecimal) Or ImporteTextBox.Text.Contains(".")) Then
            ' Handled = True drops the key, so a second decimal point never reaches the text once
            ' the regional separator or a point is present.
            e.Handled = True
            Return
        End If

        ' Digitos permitidos
        If Char.IsDigit(e.KeyChar) Or e.KeyChar = separadorDecimal Or e.KeyChar = "." Then
            ' Acepta Digitos
            e.Handled = False
        ElseIf Char.IsControl(e.KeyChar) Then
            ' Acepta teclas de control
            e.Handled = False
        ElseIf Char.IsSeparator(e.KeyChar) Then
            ' Acepta separadores
            e.Handled = False
        Else
            ' Rechaza todo lo demas
            e.Handled = True
        End If

    End Sub
#End Region

#Region "Event Click Aceptar"
    ''' <summary>
    ''' IsOperationRunning works as a guard against a second charge while one is running, since Enter also
    ''' clicks this button. Every early exit below must reset it, or later clicks are ignored.
    ''' </summary>
    Private Sub ChargeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChargeButton.Click

        'SISTEMA TRATANDO DE RECUPERAR
        If variablesGlobales.IsOperationRunning Then
            Exit Sub
        End If
        variablesGlobales.IsOperationRunning = True


        'VALIDACIONES
        If ImporteTextBox.Text = String.Empty Or Not Decimal.TryParse(ImporteTextBox.Text, Nothing) Then
            AppHelpers.ShowWarning("Ingresa cantidad correcta", String.Empty)
            ImporteTextBox.Focus()
            variablesGlobales.IsOperationRunning = False
            Exit Sub
        End If
        ' Text that parses to zero, such as "0.00", passes TryParse and so needs this separate
        ' check.
        If Convert.ToDecimal(ImporteTextBox.Text) = 0 Then
            AppHelpers.ShowWarning("Disculpe, el importe no puede ser 0", String.Empty)
            ImporteTextBox.Focus()
            variablesGlobales.IsOperationRunning = False
            Exit Sub
        End If

        'VALIDAMOS VERSIONES
        AppHelpers.ConectarsuWS()
        ' The version check runs only when IsWebServiceConnected is set.
        If variablesGlobales.IsWebServiceConnected Then
            ' If versiones returns False the charge stops, focus goes back to the amount and the
            ' flag is cleared.
            If Not AppHelpers.versiones("Debes actualizar el sistema para continuar.") Then
                ImporteTextBox.Focus()
                variablesGlobales.IsOperationRunning = False
                Exit Sub
            End If
        End If

        principal.CurrentTransaction.tipoPlan = "400"

        principal.CurrentTransaction.importe = Convert.ToDecimal(ImporteTextBox.Text)
        principal.CurrentTransaction.concepto = ConceptTextBox.Text
        principal.CurrentTransaction.nombre = NameTextBox.Text
        Dim referencia As String = ""

        ' The current time is always appended, so an empty reference still becomes a space
        ' followed by the "dd-MM-yy HHmmss" timestamp. "ABC" becomes "ABC " plus that timestamp.
        referencia = ReferenceTextBox.Text + " " + DateTime.Now.ToString("dd-MM-yy HHmmss")
        principal.CurrentTransaction.referencia = referencia
        principal.CurrentTransaction.terminalPuente = variablesGlobales.CurrentSession.id_terminal

        principal.CurrentTransaction.correo = EmailTextBox.Text
        ' An empty email is allowed and skips validation. Only a non-empty address must pass
        ' ValidarCorreo.
        If principal.CurrentTransaction.correo <> String.Empty And Not IsNothing(principal.CurrentTransaction.correo) Then
            If Not AppHelpers.ValidarCorreo(principal.CurrentTransaction.correo) Then
                AppHelpers.ShowWarning("Esa dirección de correo no es valida.", String.Empty)
                EmailTextBox.Focus()
                variablesGlobales.IsOperationRunning = False
                Exit Sub
            End If
        End If

        'CIERRA FORM
        Me.Close()

        'INICIA OPERACIONES
        principal.iniciarOperaciones()

    End Sub
#End Region

#Region "Event Click Botones Agr Datos"

    ' Concepto
    Private Sub AddConceptButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddConceptButton.Click
        ' Each add button shows only its own text box and hides the other three. Text in hidden
        ' boxes is kept and is still read by ChargeButton.
        StatusLabel.Text = "Concepto"
        StatusLabel.Visible = True
        ConceptTextBox.Visible = True
        DataPictureBox.Visible = True
        EmailTextBox.Visible = False
        ReferenceTextBox.Visible = False
        NameTextBox.Visible = False
        AppHelpers.Wait(0.01)
        ConceptTextBox.Focus()
    End Sub

    ' Referencia
    Private Sub AddReferenceButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddReferenceButton.Click
        StatusLabel.Text = "Referencia"
        StatusLabel.Visible = True
        ReferenceTextBox.Visible = True
        DataPictureBox.Visible = True
        EmailTextBox.Visible = False
        ConceptTextBox.Visible = False
        NameTextBox.Visible = False
        AppHelpers.Wait(0.01)
        ReferenceTextBox.Focus()
    End Sub

    ' Correo
    Private Sub AddEmailButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddEmailButton.Click
        StatusLabel.Text = "Correo"
        StatusLabel.Visible = True
        EmailTextBox.Visible = True
        DataPictureBox.Visible = True
        ReferenceTextBox.Visible = False
        NameTextBox.Visible = False
        ConceptTextBox.Visible = False
        AppHelpers.Wait(0.01)
        EmailTextBox.Focus()
    End Sub

    ' Nombre
    Private Sub NameButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NameButton.Click
        StatusLabel.Text = "Nombre"
        StatusLabel.Visible = True
        NameTextBox.Visible = True
        DataPictureBox.Visible = True
        ReferenceTextBox.Visible = False
        EmailTextBox.Visible = False
        ConceptTextBox.Visible = False
        AppHelpers.Wait(0.01)
        NameTextBox.Focus()
    End Sub

#End Region

#Region "Event KeyDown Form"
    Private Sub creditodebito_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Any key pressed with Ctrl is ignored, so Ctrl plus a function key or Enter triggers
        ' nothing.
        If e.Modifiers = Keys.Control Then
            Exit Sub
        End If

        ' F5 returns to the amount, and F6, F7, F11 and F12 open the name, concept, reference and
        ' email boxes.
        If e.KeyCode = Keys.F5 Then
            ImporteTextBox.Focus()
        ElseIf e.KeyCode = Keys.F6 Then
            NameButton.PerformClick()
        ElseIf e.KeyCode = Keys.F7 Then
            AddConceptButton.PerformClick()
        ElseIf e.KeyCode = Keys.F11 Then
            AddReferenceButton.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            AddEmailButton.PerformClick()
        ElseIf e.KeyCode = Keys.Return Then
            ' Enter starts a charge from any control on the form. Repeated presses are stopped by
            ' the guard flag in ChargeButton_Click.
            ChargeButton.PerformClick()
        End If
    End Sub
#End Region

    Private Sub creditodebito_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' An empty ContextMenu replaces the default right-click menu, removing its paste option.
        ImporteTextBox.ContextMenu = New ContextMenu
    End Sub

#Region "Event Format Keyup ImporteTextBox"
    Private Sub ImporteTextBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ImporteTextBox.KeyUp
        Try

            If ImporteTextBox.Text = String.Empty Then Exit Sub

            ' The text is rewritten by principal.Puntos with argument 2 on every key release,
            ' after KeyPress has filtered the input.
            ImporteTextBox.Text = principal.Puntos(ImporteTextBox.Text, 2)

            ' Rewriting Text resets the caret, so it is moved back to the end and typing continues
            ' on the right.
            ImporteTextBox.Select(ImporteTextBox.TextLength, 0)
            ' A zero result is fully selected so the next digit replaces it instead of being
            ' appended.
            If ImporteTextBox.Text = "0.00" Then
                ImporteTextBox.SelectAll()
                Exit Sub
            End If
            ' Longer texts that still convert to zero are selected the same way. Conversion errors
            ' fall into the empty Catch, which leaves the text as it stands.
            If ImporteTextBox.Text.Length > 4 And Convert.ToDecimal(ImporteTextBox.Text) = 0.0 Then
                ImporteTextBox.SelectAll()
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
