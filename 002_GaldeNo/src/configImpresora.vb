' Printer setup form that shows the printer settings stored in the INI file and writes them back
' on save. On load it fills the combo with the installed printers. It then restores the stored
' printer, font percentage, auto-cut and generic flags, and six text fields. Save checks the
' printer choice and the percentage before storing each value and updating the shared PrinterName
' and FontPercent.
Imports System.Drawing.Printing
Public Class configImpresora

    Private Sub configImpresora_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        PrinterComboBox.Items.Clear()
        For Each nombreImpresora As String In PrinterSettings.InstalledPrinters
            PrinterComboBox.Items.Add(nombreImpresora)
        Next
        If AppSettings.IniValue("Impresora") <> String.Empty Then
            variablesGlobales.PrinterName = AppSettings.IniValue("Impresora")
            ' A stored printer that fails ReceiptPrinter.esImpresoraValida is still shown, with a
            ' suffix added, so the user can see it; Save refuses that tagged entry until another
            ' printer is picked.
            If ReceiptPrinter.esImpresoraValida() Then
                PrinterComboBox.SelectedItem = variablesGlobales.PrinterName
            Else
                PrinterComboBox.Items.Add(variablesGlobales.PrinterName & "  (No usare esta por que no aparece en la lista)")
                PrinterComboBox.SelectedItem = variablesGlobales.PrinterName & "  (No usare esta por que no aparece en la lista)"
            End If
        End If
        PercentageBox.Text = AppSettings.IniValue("PorFte")

        ' Save writes AutoCorte as 1 or 0, so only a stored 1 ticks the box.
        If AppSettings.IniValue("AutoCorte") = 1 Then
            AutoCutCheckBox.Checked = True
        Else
            AutoCutCheckBox.Checked = False
        End If


        ' Either "SI" or "1" ticks the box, though Save itself only ever writes 1 or 0.
        If AppSettings.IniValue("generica") = "SI" Or AppSettings.IniValue("generica") = "1" Then
            GenericCheckBox.Checked = True
        Else
            GenericCheckBox.Checked = False
        End If

        CenterTextBox.Text = AppSettings.IniValue("centrar_letra")
        RightTextBox.Text = AppSettings.IniValue("der_letra")
        LeftTextBox.Text = AppSettings.IniValue("iniliza_prn")
        CutTextBox.Text = AppSettings.IniValue("cortar_txt")
        StartTextBox.Text = AppSettings.IniValue("inic_txt")
        EndTextBox.Text = AppSettings.IniValue("cierra_prn")
    End Sub

    Private Sub CloseButton_Click(sender As System.Object, e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub PercentageBox_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles PercentageBox.KeyPress
        ' Digits and control keys such as Backspace get through; any other key is dropped by
        ' marking it handled.
        If Not (Char.IsNumber(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub SaveButton_Click(sender As System.Object, e As System.EventArgs) Handles SaveButton.Click
        ' Rejects an empty choice, any entry starting with "Archivo", and the tagged unlisted
        ' printer added in Load, so the saved printer comes from the list.
        If PrinterComboBox.Text.Length = 0 Or PrinterComboBox.Text.StartsWith("Archivo") Or PrinterComboBox.Text.Contains("  (No usare esta por que no aparece en la lista)") Then
            AppHelpers.ShowNotification("Debes de seleccionar una impresora para configurar lo demas", "Debes elegir una impresora", ToolTipIcon.Info, 3)
            Exit Sub
        End If

        If PercentageBox.Text = String.Empty Then
            AppHelpers.ShowNotification("Debes de seleccionar una impresora para configurar lo demas", "Debes elegir un porcentaje a la fuente", ToolTipIcon.Info, 3)
            Exit Sub
        End If
        Dim porcentaje As Integer
        ' TryParse turns away text that is not a valid Integer, for example "99999999999", before
        ' the later conversions run; the zero check below then rejects "0" or "000".
        If Not Integer.TryParse(PercentageBox.Text, porcentaje) Then
            AppHelpers.ShowNotification("Debes de seleccionar una impresora para configurar lo demas", "Debes elegir un porcentaje a la fuente", ToolTipIcon.Info, 3)
            Exit Sub
        End If
        If Convert.ToInt64(PercentageBox.Text) = 0 Then
            AppHelpers.ShowNotification("Debes de seleccionar una impresora para configurar lo demas", "Debes elegir un porcentaje a la fuente", ToolTipIcon.Info, 3)
            Exit Sub
        End If

        ' The shared variable and the INI key both get the new printer, so the running session and
        ' the next start use the same printer.
        variablesGlobales.PrinterName = PrinterComboBox.Text.Trim
        AppSettings.IniValue("Impresora", variablesGlobales.PrinterName)
        variablesGlobales.FontPercent = CInt(PercentageBox.Text)
        AppSettings.IniValue("PorFte", CStr(variablesGlobales.FontPercent))

        If AutoCutCheckBox.Checked Then
            AppSettings.IniValue("AutoCorte", 1)
        Else
            AppSettings.IniValue("AutoCorte", 0)
        End If

        If GenericCheckBox.Checked Then
            AppSettings.IniValue("generica", 1)
        Else
            AppSettings.IniValue("generica", 0)
        End If

        ' Each text box is saved to the same key that Load read it from, e.g. LeftTextBox goes to
        ' iniliza_prn.
        AppSettings.IniValue("centrar_letra", CenterTextBox.Text)
        AppSettings.IniValue("iniliza_prn", LeftTextBox.Text)
        AppSettings.IniValue("der_letra", RightTextBox.Text)
        AppSettings.IniValue("cortar_txt", CutTextBox.Text)
        AppSettings.IniValue("inic_txt", StartTextBox.Text)
        AppSettings.IniValue("cierra_prn", EndTextBox.Text)

        AppHelpers.ShowNotification("Debes de seleccionar una impresora para configurar lo demas", "Configuraciones aplicadas", ToolTipIcon.Info, 5)
        ' The form closes only after every key has been written.
        Me.Close()

    End Sub

End Class
