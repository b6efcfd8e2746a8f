''' <summary>
''' Drives the main menu, printer settings, about box, response window and several start-up windows
''' as a user would, then checks what each screen shows, writes or closes. Screens are created and
''' shown directly, buttons are pressed with PerformClick, and modal boxes are answered through
''' Dialogos.Responder. The printer test deletes config.ini before and after it runs. CerrarTodo
''' closes every open form so later tests start without leftovers.
''' </summary>
Public Class PantallasTests
    Private Shared Sub CerrarTodo()
        ' The list is copied first because closing a form removes it from Application.OpenForms
        ' while the loop would still be reading it.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
    End Sub

    <Fact>
    Public Sub Principal_MenuAbreCadaPantalla()
        Dim p As New principal()
        ' All nine menu items are clicked inside one Responder call that answers Cancel.
        ' configImpresora opens modally and is recorded by Name, while the other eight screens
        ' stay open and visible.
        Dim modales = Dialogos.Responder(Sub()
                                             For Each item In {p.CreditoDebitoMenu, p.PromocionesMenu, p.ServiciosMenu, p.TicketWebMenu, p.ReimprimirMenu, p.VerificacionMenu, p.ImpresoraMenu, p.ComercioMenu, p.AcercaMenu}
                                                 item.PerformClick()
                                             Next
                                         End Sub, DialogResult.Cancel)
        Assert.Contains("configImpresora", modales)
        Dim abiertos = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).Select(Function(f) f.GetType()).ToList()
        For Each t In {GetType(creditodebito), GetType(promociones), GetType(servicios), GetType(ticketWeb), GetType(reimprimir_ticket), GetType(FormTicket), GetType(datos_comercio), GetType(acerca)}
            Assert.Contains(t, abiertos)
        Next
        CerrarTodo()
    End Sub

    <Fact>
    Public Sub ConfigImpresora_ComprobacionesGuardarYCargar()
        Const NoListada = "  (No usare esta por que no aparece en la lista)"
        Dim ini = Path.Combine(Application.StartupPath, "config.ini")
        File.Delete(ini)
        Try
            Dim f As New configImpresora()
            f.Show()
            Assert.Contains("PDF", f.PrinterComboBox.Items.Cast(Of String))
            Assert.Equal("", f.CenterTextBox.Text)
            ' Each pair is a printer name and a percentage: an empty name, a name not in the list,
            ' a name carrying the not-listed suffix, and an empty, non-numeric or zero percentage.
            ' Every one is refused, so config.ini is never created.
            For Each caso In {({"", "90"}), ({"Archivo PDF", "90"}), ({"PDF" & NoListada, "90"}), ({"PDF", ""}), ({"PDF", "9x"}), ({"PDF", "000"})}
                f.PrinterComboBox.Text = caso(0)
                f.PercentageBox.Text = caso(1)
                f.SaveButton.PerformClick()
                Assert.False(File.Exists(ini), caso(0) & "/" & caso(1))
            Next
            Dim cajas = {f.CenterTextBox, f.LeftTextBox, f.RightTextBox, f.CutTextBox, f.StartTextBox, f.EndTextBox}
            For i = 0 To 5
                cajas(i).Text = "c" & i
            Next
            f.PercentageBox.Text = "90"
            f.AutoCutCheckBox.Checked = True
            f.GenericCheckBox.Checked = False
            ' A valid save writes ten key=value lines in this fixed order, with the check boxes as
            ' 1 or 0, and then closes the form.
            f.SaveButton.PerformClick()
            Assert.True(f.IsDisposed)
            Assert.Equal({"Impresora=PDF", "PorFte=90", "AutoCorte=1", "generica=0", "centrar_letra=c0", "iniliza_prn=c1", "der_letra=c2", "cortar_txt=c3", "inic_txt=c4", "cierra_prn=c5"}, File.ReadAllLines(ini))

            ' On load, "SI" in generica ticks the box, and every saved value comes back into its
            ' control.
            AppSettings.IniValue("generica", "SI")
            Dim g As New configImpresora()
            g.Show()
            Assert.Equal("PDF", g.PrinterComboBox.SelectedItem)
            Assert.Equal("90", g.PercentageBox.Text)
            Assert.True(g.AutoCutCheckBox.Checked AndAlso g.GenericCheckBox.Checked)
            Assert.Equal({"c0", "c1", "c2", "c3", "c4", "c5"}, {g.CenterTextBox, g.LeftTextBox, g.RightTextBox, g.CutTextBox, g.StartTextBox, g.EndTextBox}.Select(Function(c) c.Text))
            g.Close()

            ' A saved printer missing from the list is shown with the not-listed suffix. Saving
            ' then keeps the stored name and leaves the form open.
            AppSettings.IniValue("Impresora", "Ninguna")
            Dim h As New configImpresora()
            h.Show()
            Assert.Equal("Ninguna" & NoListada, h.PrinterComboBox.SelectedItem)
            h.SaveButton.PerformClick()
            Assert.Equal("Ninguna", AppSettings.IniValue("Impresora"))
            Assert.False(h.IsDisposed)
            h.Close()
        Finally
            File.Delete(ini)
        End Try
    End Sub

    <Fact>
    Public Sub Acerca_LineaDeVersionTerminaEnLaVersion()
        Dim f As New acerca()
        f.Show()
        Assert.EndsWith("4.003", f.VersionLabel.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub Respuesta_MuestraLosEstados1267YCierraLosDemas()
        principal.CurrentTransaction.causaDenegada = "51"
        ' Each tuple holds the status, the expected text, and the red and green parts of the
        ' colour. Status 1 shows causaDenegada in red, 2 is green, and 6 and 7 are orange. All of
        ' them start a 6000 ms closing timer at full opacity.
        For Each caso In {(1L, "Respuesta: 51", 192, 0), (2L, "Respuesta: petición aceptada.", 0, 192), (6L, "Respuesta: petición recibida, pendiente de procesar.", 255, 128), (7L, "Respuesta: petición en curso, pendiente de resolver.", 255, 128)}
            principal.CurrentTransaction.status = caso.Item1
            Dim f As New respuesta()
            f.Show()
            Assert.Equal(caso.Item2, f.LabelRespuesta.Text)
            Assert.Equal(System.Drawing.Color.FromArgb(caso.Item3, caso.Item4, 0).ToArgb(), f.LabelRespuesta.ForeColor.ToArgb())
            Assert.True(f.TimerCerrar.Enabled AndAlso f.TimerCerrar.Interval = 6000 AndAlso f.Opacity = 1)
            f.Bcerrar.PerformClick()
            Assert.True(f.IsDisposed)
        Next
        ' Any other status, such as 3, hides the window as soon as it is shown.
        principal.CurrentTransaction.status = 3
        Dim otro As New respuesta()
        otro.Show()
        Assert.False(otro.Visible)
    End Sub

    <Fact>
    Public Sub Ventanas_AbrenComoLasPreparaSuCodigo()
        Dim d As New DraroDex()
        d.Show()
        Assert.Equal(New System.Drawing.Size(470, 189), d.ClientSize)
        Assert.Equal("Cargando manifiestos", d.ProgressLabel.Text)
        Assert.False(d.TerminalPicture.Visible)
        For Each c As Control In {d.TitleLabel, d.ProgressLabel, d.InstructionLabel, d.GifPicture}
            ' A control is centred when its left margin equals the right one, so Left*2+Width =
            ' 470; for example, width 200 at Left 135. The range allows one pixel of rounding.
            Assert.InRange(c.Left * 2 + c.Width, 469, 471)
        Next
        Dim b As New buscando()
        b.Show()
        Assert.True(b.Visible AndAlso b.TopMost)
        Dim t As New transparente()
        Assert.Equal(FormWindowState.Maximized, t.WindowState) ' Mono sin gestor de ventanas no maximiza al mostrar
        t.Show()
        Assert.True(t.Visible AndAlso t.TopMost AndAlso t.Opacity < 0.02)
        Dim f As New Form1()
        f.Show()
        Assert.IsAssignableFrom(Of masterInterior)(f)
        Assert.True(f.Visible)
        CerrarTodo()
    End Sub
End Class
