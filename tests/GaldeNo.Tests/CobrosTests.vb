Imports System.Reflection

' Pantallas de cobro y la operación. Las pruebas no llegan a RunTransactionLoop: el cobro con tarjeta
' (creditodebito, promociones, FormTicket "sí") y la cancelación desde el menú siempre acaban en ese bucle
' o en la búsqueda del PIN pad, que no terminan; se observan hasta la última comprobación antes.
Public Class CobrosTests
    ''' <summary>
    ''' Calls the protected On&lt;nombre&gt; method declared on Control, so the form's own handlers
    ''' run as if the user had acted, with no message loop. The lookup is on Control, so any control
    ''' works. An unknown name makes GetMethod return Nothing, and Invoke then fails.
    ''' </summary>
    Private Shared Sub Evento(c As Control, nombre As String, e As EventArgs)
        GetType(Control).GetMethod("On" & nombre, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ' True si el filtro de teclas deja pasar el carácter.
    Private Shared Function Pasa(c As Control, ch As Char) As Boolean
        ' A key filter rejects a character by setting Handled on this same event object, so
        ' reading it after the call shows whether the key got through.
        Dim e As New KeyPressEventArgs(ch)
        Evento(c, "KeyPress", e)
        Return Not e.Handled
    End Function

    ''' <summary>
    ''' The KeyDown runs inside Dialogos.Responder, so each box the handler opens is answered with
    ''' respuesta and its text is returned. Tests count these texts to know how many messages a key
    ''' produced.
    ''' </summary>
    Private Shared Function Tecla(c As Control, k As Keys, Optional respuesta As DialogResult = DialogResult.OK) As List(Of String)
        Return Dialogos.Responder(Sub() Evento(c, "KeyDown", New KeyEventArgs(k)), respuesta)
    End Function

    ' Escribe un ajuste en config.ini mientras dura la acción y deja el archivo como estaba.
    Private Shared Sub ConAjuste(clave As String, valor As String, accion As Action)
        Dim archivo = Path.Combine(Application.StartupPath, "config.ini")
        ' The original bytes are kept, or Nothing when there was no file. The Finally can then
        ' restore the file exactly, or remove it, even when an assertion inside accion fails.
        Dim antes As Byte() = If(File.Exists(archivo), File.ReadAllBytes(archivo), Nothing)
        Try
            AppSettings.IniValue(clave, valor)
            accion()
        Finally
            If antes Is Nothing Then File.Delete(archivo) Else File.WriteAllBytes(archivo, antes)
        End Try
    End Sub

    <Fact>
    Public Sub CreditoDebito_TeclasYFormato()
        Dim f As New creditodebito()
        f.Show()
        ' Letters are filtered out and digits pass. After KeyUp the box reformats the raw digits
        ' as cents, so "1234" becomes "12.34".
        Assert.False(Pasa(f.ImporteTextBox, "a"c))
        Assert.True(Pasa(f.ImporteTextBox, "5"c))
        f.ImporteTextBox.Text = "1234"
        Evento(f.ImporteTextBox, "KeyUp", New KeyEventArgs(Keys.D4))
        Assert.Equal("12.34", f.ImporteTextBox.Text)
        Dim cultura = Application.CurrentCulture
        ' Under es-ES the comma is the decimal separator: a first comma passes and a second is
        ' rejected. The culture is restored in Finally so later tests keep theirs.
        Application.CurrentCulture = New Globalization.CultureInfo("es-ES")
        Try
            f.ImporteTextBox.Text = "12"
            Assert.True(Pasa(f.ImporteTextBox, ","c))
            f.ImporteTextBox.Text = "1,2"
            Assert.False(Pasa(f.ImporteTextBox, ","c))
        Finally
            Application.CurrentCulture = cultura
        End Try
        Dim cajas = {f.NameTextBox, f.ConceptTextBox, f.ReferenceTextBox, f.EmailTextBox}
        Dim teclas = {Keys.F6, Keys.F7, Keys.F11, Keys.F12}
        ' Each of F6, F7, F11 and F12 shows only its own box and hides the other three, so after
        ' key i only index i is visible.
        For i = 0 To 3
            Tecla(f, teclas(i))
            Assert.Equal({i}, Enumerable.Range(0, 4).Where(Function(j) cajas(j).Visible))
        Next
        f.Close()
    End Sub

    <Fact>
    Public Sub CreditoDebito_ComprobacionesYTransaccion()
        variablesGlobales.IsOperationRunning = False
        variablesGlobales.CurrentSession = New estructuras.sesionEstructura With {.id_terminal = 77, .version = 9}
        Dim f As New creditodebito()
        f.Show()
        Dim cobra = Function(importe As String) As String
                        f.ImporteTextBox.Text = importe
                        Return Assert.Single(Tecla(f, Keys.Return))
                    End Function
        ' Blank, a lone point and a space all give the same amount message, and zero gets its own.
        ' Each check shows exactly one box.
        Assert.Equal("Ingresa cantidad correcta", cobra(""))
        Assert.Equal("Ingresa cantidad correcta", cobra("."))
        Assert.Equal("Ingresa cantidad correcta", cobra(" "))
        Assert.Equal("Disculpe, el importe no puede ser 0", cobra("0.00"))
        ' With the service setting pointed at a port where no test server answers, the charge
        ' stops at the update message before the transaction is filled. That is why tipoPlan is
        ' not yet "400".
        ConAjuste("wb_parametro", "http://127.0.0.1:9/", Sub() Assert.Equal("Debes actualizar el sistema para continuar.", cobra("12.34")))
        Assert.NotEqual("400", principal.CurrentTransaction.tipoPlan)
        ' While IsOperationRunning is True, Return opens no box at all.
        variablesGlobales.IsOperationRunning = True
        Assert.Empty(Tecla(f, Keys.Return))
        variablesGlobales.IsOperationRunning = False
        f.NameTextBox.Text = "Ana"
        f.ReferenceTextBox.Text = "R1"
        f.EmailTextBox.Text = "malo"
        ' The e-mail check comes after the transaction is filled: plan "400", the amount, the
        ' name, the reference followed by the date, and terminalPuente taken from the session's
        ' id_terminal 77. The rejection leaves IsOperationRunning False.
        Assert.Equal("Esa dirección de correo no es valida.", cobra("12.34"))
        With principal.CurrentTransaction
            Assert.Equal("400", .tipoPlan)
            Assert.Equal(12.34D, .importe)
            Assert.Equal("Ana", .nombre)
            Assert.StartsWith("R1 " & Now.ToString("dd-MM-yy"), .referencia)
            Assert.Equal(77L, .terminalPuente)
        End With
        Assert.False(variablesGlobales.IsOperationRunning)
        f.Close()
    End Sub

    <Fact>
    Public Sub Promociones_ListaYComprobaciones()
        variablesGlobales.IsOperationRunning = False
        ' The minimums are "300", "0" and "1200". The plan whose minimum is "0" is left out of the
        ' list, so only 3MSIVM and 12MSIVM appear.
        variablesGlobales.CurrentSession = New estructuras.sesionEstructura With {.minimo3MSIVM = "300", .minimo6MSIVM = "0", .minimo12MSIVM = "1200"}
        Dim f As New promociones()
        f.Show()
        Assert.Equal({"3MSIVM", "12MSIVM"}, f.PromotionCombo.Items.Cast(Of String)())
        Dim paga = Function(importe As String) As String
                       f.AmountBox.Text = importe
                       Return Assert.Single(Tecla(f, Keys.Return))
                   End Function
        Assert.Equal("Debe Capturar un Importe ", paga(""))
        Assert.Equal("Debe Capturar un Importe ", paga(" "))
        Assert.Equal("El Importe Debe Ser Mayor a 0 ", paga("0.00"))
        ' A valid amount with no promotion selected is rejected before any e-mail check.
        Assert.Equal("DEBE SELCCIONAR UNA PROMOCION ", paga("500.00"))
        f.PromotionCombo.SelectedItem = "12MSIVM"
        f.EmailBox.Text = "x@"
        ' By the time the e-mail is rejected, the transaction already holds plan "3mSIFS",
        ' parcializacion from the selected item, the amount 500, and a reference starting with " |
        ' " and the date, since no reference was typed.
        Assert.Equal("El Correo No es Válido ", paga("500.00"))
        With principal.CurrentTransaction
            Assert.Equal("3mSIFS", .tipoPlan)
            Assert.Equal("12mSIFS", .parcializacion)
            Assert.Equal(500D, .importe)
            Assert.StartsWith(" | " & Now.ToString("dd/MM/yyyy"), .referencia)
        End With
        f.Close()
    End Sub

    <Fact>
    Public Sub TicketWeb_ReimpresionPideClave()
        ' The session has a reprint key and the ticket was already printed twice. A Yes to the
        ' question opens the Ssr form, which is recorded by its Name because it has no msgbox_text
        ' field. Closing it without the key makes TicketWeb return False and leaves vecesImpreso
        ' at 2.
        variablesGlobales.CurrentSession.claveReimpresion = "77"
        principal.CurrentTransaction = New estructuras.TransaccionEstructura With {.vecesImpreso = 2}
        Dim f As New ticketWeb()
        Dim textos = Dialogos.Responder(Sub() Assert.False(f.TicketWeb()), DialogResult.Yes)
        Assert.Equal({"¿Desea reimprimir el ticket?", "Ssr"}, textos)
        Assert.Equal(2L, principal.CurrentTransaction.vecesImpreso)
    End Sub

    <Fact>
    Public Sub FormTicket_Botones()
        Dim abre = Function() As FormTicket
                       Dim f As New FormTicket()
                       f.Show()
                       Return f
                   End Function
        Dim clic = Function(b As Button) Dialogos.Responder(Sub() b.PerformClick())
        Dim t = abre()
        ' StatusCode decides what the No button records: 0 gives No and closes the form, and 1
        ' gives Yes.
        variablesGlobales.StatusCode = 0
        clic(t.PrintNoButton)
        Assert.True(t.IsDisposed)
        Assert.Equal(DialogResult.No, variablesGlobales.LastDialogResult)
        variablesGlobales.StatusCode = 1
        clic(abre().PrintNoButton)
        Assert.Equal(DialogResult.Yes, variablesGlobales.LastDialogResult)
        ' Subir con el archivo borrado tras elegirlo: se rechaza y la pantalla sigue abierta.
        t = abre()
        ' Setting and then clearing the path leaves a type chosen but no file. Upload answers with
        ' exactly one box and does not close the form.
        t.TypeComboBox.SelectedIndex = 0
        t.FileTextBox.Text = "/tmp/a.pdf"
        t.FileTextBox.Text = String.Empty
        Assert.Single(clic(t.UploadButton))
        Assert.False(t.IsDisposed)
        t.Close()
    End Sub

    <Fact>
    Public Sub Cancelacion_ClaveIncorrectaNoSigue()
        variablesGlobales.CurrentSession.claveCancelacion = "4321"
        principal.CurrentTransaction = New estructuras.TransaccionEstructura()
        Dim sigue As Boolean = True
        ' The typed key "1111" differs from claveCancelacion "4321". The single Ssr box is the
        ' only modal, ProcessCancellation returns False, IsLogged is False, and the transaction
        ' ends concluded with no ticket.
        Dim textos = Dialogos.Responder(Sub() sigue = CancellationHandler.ProcessCancellation(), DialogResult.OK, Sub(d) DirectCast(d, Ssr).TBnip.Text = "1111")
        Assert.Single(textos)
        Assert.False(sigue)
        Assert.False(variablesGlobales.IsLogged)
        Assert.Equal(constante.Status.Concluida, principal.CurrentTransaction.status)
        Assert.False(principal.CurrentTransaction.imprimirTicket)
    End Sub

    ' La respuesta de la tarjeta con las etiquetas EY y EZ extendidas guarda cada token entero.
    <Fact>
    Public Sub Cancelacion_RespuestaDeTarjetaConTokensExtendidos()
        Dim sep = StringTable.ResolveString(18812152)
        principal.CurrentTransaction = New estructuras.TransaccionEstructura With {.numTarjeta = "4111"}
        ' Four fields are joined by sep. The last field is hex and ends with two tokens, each made
        ' of a tag, a letter, a five-digit length and that many characters, so 00004 keeps ABCD
        ' whole and 00002 keeps XY whole.
        principal.CurrentTransaction.respuestaC51 = "00" & sep & "004111" & sep & "00" & AppHelpers.AsciiToHex("ANA") & sep & AppHelpers.AsciiToHex("ES" & New String("0"c, 68) & "EYA 00004 ABCDEZA 00002 XY")
        Assert.True(CancellationHandler.ParseCardResponse())
        Assert.Equal("EYA 00004 ABCD", principal.CurrentTransaction.tokenEY)
        Assert.Equal("EZA 00002 XY", principal.CurrentTransaction.tokenEZ)
    End Sub

    <Fact>
    Public Sub Importe_LimitesDeValidateAmount()
        Dim valida = Function(minimo As String, importe As Decimal) As Boolean
                         ' Each call builds a fresh plan-"400" transaction with maximum 1000 and
                         ' answers any box with OK.
                         principal.CurrentTransaction = New estructuras.TransaccionEstructura With {.tipoPlan = "400", .minimoVM = minimo, .maximoVM = "1000", .importe = importe}
                         Dim r As Boolean
                         Dialogos.Responder(Sub() r = CardPaymentFlow.ValidateAmount())
                         Return r
                     End Function
        ' An amount below a minimum of 10, a minimum of "0", and an amount above the maximum each
        ' fail with their own causaDenegada. Amounts 250 and 250.01 both pass but get different
        ' nivelCAT values, so the CAT level changes between them.
        Assert.False(valida("10", 5D))
        Assert.StartsWith(StringTable.ResolveString(18846194), principal.CurrentTransaction.causaDenegada)
        Assert.False(valida("0", 5D))
        Assert.Equal(StringTable.ResolveString(18845770), principal.CurrentTransaction.causaDenegada)
        Assert.False(valida("10", 1000.01D))
        Assert.Equal(StringTable.ResolveString(18845719), principal.CurrentTransaction.causaDenegada)
        Assert.True(valida("10", 250D))
        Assert.Equal(StringTable.ResolveString(18812028), principal.CurrentTransaction.nivelCAT)
        Assert.True(valida("10", 250.01D))
        Assert.Equal(StringTable.ResolveString(18811908), principal.CurrentTransaction.nivelCAT)
    End Sub
End Class
