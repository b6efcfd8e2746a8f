Public Class datos_comercio

    Private Sub datos_comercio_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' An empty ContextMenu replaces the built-in right-click menu, so Paste cannot be reached
        ' with the mouse. The same is done for each field below.
        BranchNameTextBox.ContextMenu = New ContextMenu()
        ' The description always starts empty, while the address lines are filled from the
        ' session.
        BranchNameTextBox.Text = String.Empty
        AddressLine1TextBox.ContextMenu = New ContextMenu()
        AddressLine1TextBox.Text = variablesGlobales.CurrentSession.direccionLinea1
        AddressLine2TextBox.ContextMenu = New ContextMenu()
        AddressLine2TextBox.Text = variablesGlobales.CurrentSession.direccionLinea2
        AddressLine3TextBox.ContextMenu = New ContextMenu()
        AddressLine3TextBox.Text = variablesGlobales.CurrentSession.direccionLinea3
    End Sub

    Private Sub SaveButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveButton.Click
        Try
            ' The session is updated before the server call, so the log in the Catch block records
            ' what the merchant typed even when sending fails.
            variablesGlobales.CurrentSession.descripcion_terminal = BranchNameTextBox.Text
            variablesGlobales.CurrentSession.direccionLinea1 = AddressLine1TextBox.Text
            variablesGlobales.CurrentSession.direccionLinea2 = AddressLine2TextBox.Text
            variablesGlobales.CurrentSession.direccionLinea3 = AddressLine3TextBox.Text

            variablesGlobales.CurrentSession.cadenaEncriptada = AppHelpers.calcularMD5(variablesGlobales.CurrentSession.usuario & AppSettings.IniValue("Md9"))

            Dim xmlSesion = AppHelpers.SerializeObject(variablesGlobales.CurrentSession)
            Dim sesionHex = AppHelpers.AsciiToHex(xmlSesion)

            Dim respuestaHex = AppHelpers.SendRequest("http://terminales.example/tr/xmlterminal.aspx?xml=" & sesionHex, 10, True)
            Dim xmlRespuesta = AppHelpers.HexToAscii(respuestaHex)

            If xmlRespuesta.StartsWith("<T_terminal>") Then
            End If
            Me.Dispose()
            Me.Close()

        Catch ex As Exception
            ' A failure is only logged here, and the dialog closes as it does on success.
            AppHelpers.SendAlert("Identificacion del terminal:  " & variablesGlobales.CurrentSession.id_terminal & " | Descripcion Local: " & variablesGlobales.CurrentSession.descripcion_terminal & "-" & variablesGlobales.CurrentSession.direccionLinea1 & "-" & variablesGlobales.CurrentSession.direccionLinea2 & "-" & variablesGlobales.CurrentSession.direccionLinea3, StringTable.ResolveString(18818195), StringTable.ResolveString(18818204), StringTable.ResolveString(18818222), StringTable.ResolveString(18811711))
            Me.Dispose()
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Skipping leaves the session unchanged.
    ''' </summary>
    Private Sub SkipButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SkipButton.Click
        Me.Dispose()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Clearing the clipboard on every key press in this field leaves Ctrl+V nothing to paste. It
    ''' also empties the clipboard for every other program.
    ''' </summary>
    Private Sub BranchNameTextBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BranchNameTextBox.KeyDown ' Añadido desde la pagina
        Clipboard.Clear() ' Borra el contenido del portapapeles
    End Sub
    Private Sub BranchNameTextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles BranchNameTextBox.KeyPress ' Añadido desde la pagina
        Dim charsPermitidos As String = "+-.0123456789"

        ' InStr returns the 1-based position or 0, and a nonzero result counts as True. For "5" it
        ' returns 9 and the key passes; letters and spaces pass too, and for "*" the key is dropped.
        If InStr(charsPermitidos, e.KeyChar) Or Char.IsLetter(e.KeyChar) Or Char.IsSeparator(e.KeyChar) Then
            ' Si esta incluido en los permitidos lo dejaremos pasar
            e.Handled = False
        Else

            ' Control characters such as Backspace must pass, or the field could not be edited.
            If [Char].IsControl(e.KeyChar) Then
                ' Si es un caracter de control devuelve False
                e.Handled = False
            Else
                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same clipboard clearing as for the branch field.
    ''' </summary>
    Private Sub AddressLine1TextBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles AddressLine1TextBox.KeyDown ' Añadido desde la pagina
        Clipboard.Clear() ' Borra el contenido del portapapeles
    End Sub
    ''' <summary>
    ''' Same key filter as for the branch field.
    ''' </summary>
    Private Sub AddressLine1TextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles AddressLine1TextBox.KeyPress ' Añadido desde la pagina
        Dim charsPermitidos As String = "+-.0123456789"

        If InStr(charsPermitidos, e.KeyChar) Or Char.IsLetter(e.KeyChar) Or Char.IsSeparator(e.KeyChar) Then
            ' Si esta incluido en los permitidos lo dejaremos pasar
            e.Handled = False
        Else

            If [Char].IsControl(e.KeyChar) Then
                ' Si es un caracter de control devuelve False
                e.Handled = False
            Else
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub AddressLine3TextBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles AddressLine3TextBox.KeyDown ' Añadido desde la pagina
        Clipboard.Clear() ' Borra el contenido del portapapeles
    End Sub
    Private Sub AddressLine3TextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles AddressLine3TextBox.KeyPress ' Añadido desde la pagina
        Dim charsPermitidos As String = "+-.0123456789"

        If InStr(charsPermitidos, e.KeyChar) Or Char.IsLetter(e.KeyChar) Or Char.IsSeparator(e.KeyChar) Then
            ' Si esta incluido en los permitidos lo dejaremos pasar
            e.Handled = False
        Else

            If [Char].IsControl(e.KeyChar) Then
                ' Si es un caracter de control devuelve False
                e.Handled = False
            Else
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub AddressLine2TextBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles AddressLine2TextBox.KeyDown ' Añadido desde la pagina
        Clipboard.Clear() ' Borra el contenido del portapapeles
    End Sub
    Private Sub AddressLine2TextBox_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles AddressLine2TextBox.KeyPress ' Añadido desde la pagina
        Dim charsPermitidos As String = "+-.0123456789"

        If InStr(charsPermitidos, e.KeyChar) Or Char.IsLetter(e.KeyChar) Or Char.IsSeparator(e.KeyChar) Then
            ' Si esta incluido en los permitidos lo dejaremos pasar
            e.Handled = False
        Else

            If [Char].IsControl(e.KeyChar) Then
                ' Si es un caracter de control devuelve False
                e.Handled = False
            Else
                e.Handled = True
            End If
        End If
    End Sub
End Class
