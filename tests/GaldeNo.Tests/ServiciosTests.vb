Imports System.Data.Odbc
Imports System.Diagnostics
Imports System.Reflection

' Servicios, impresoras y recibos: base "pay", stand-in ServidorPruebas y cola CUPS "PDF".
Public Class ServiciosTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit creates a new instance for each test and disposes it afterwards, so these fields
    ''' snapshot config.ini and name a fresh temporary folder per test.
    ''' </summary>
    Private ReadOnly ini As String = Path.Combine(Application.StartupPath, "config.ini")
    Private ReadOnly iniAntes As String = If(File.Exists(ini), File.ReadAllText(ini), Nothing)
    Private ReadOnly carpeta As String = Path.Combine(Path.GetTempPath(), "srv" + Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Holds the server started by Servidor, at most one per test; Dispose kills it.
    ''' </summary>
    Private proceso As Process

    ' Arranca el stand-in en un puerto libre; devuelve el puerto.
    Private Function Servidor(opciones As String) As Integer
        Directory.CreateDirectory(carpeta)
        ' Binding to port 0 lets the system pick a free port, which is read and then released for
        ' the server to use.
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim puerto = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ServidorPruebas.exe")
        ' The server runs under mono and publishes its own executable as the file, with version 1
        ' plus the given options.
        proceso = Process.Start(New ProcessStartInfo("mono", exe & " " & puerto & " " & exe & " 1 " & opciones) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Reading the first output line waits for the "Escuchando en" message, which is printed
        ' after the listener starts, so requests can follow at once.
        proceso.StandardOutput.ReadLine()
        Return puerto
    End Function

    ''' <summary>
    ''' Unlike Pasa in CobrosTests, this returns Handled, so True means the character was rejected.
    ''' </summary>
    Private Function Tecla(caja As Control, c As Char) As Boolean
        Dim e As New KeyPressEventArgs(c)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(caja, {e})
        Return e.Handled
    End Function

    ' Número del último trabajo de la cola PDF.
    Private Function UltimoTrabajo() As Integer
        Dim p = Process.Start(New ProcessStartInfo("lpstat", "-W all -o PDF") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Each lpstat line starts with the job id, as in PDF-17. Substring(4) drops "PDF-" to
        ' leave 17, and an empty queue gives 0.
        Dim ids = p.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) CInt(l.Split(" "c)(0).Substring(4)))
        p.WaitForExit()
        Return ids.DefaultIfEmpty(0).Max()
    End Function

    ' Una transacción completa: cada campo de texto lleva su propio nombre.
    Private Function Transaccion(folio As Long) As estructuras.TransaccionEstructura
        ' The structure is boxed as ValueType so that SetValue changes this one copy. Every public
        ' String field gets its own name, so nombre holds "nombre", while the folio and the amount
        ' 88.5 are set as given.
        Dim t As ValueType = New estructuras.TransaccionEstructura With {.id_transaccion = folio, .importe = 88.5D}
        For Each c In t.GetType().GetFields().Where(Function(x) x.FieldType Is GetType(String))
            c.SetValue(t, c.Name)
        Next
        Return CType(t, estructuras.TransaccionEstructura)
    End Function

    <Fact>
    Public Sub Promociones_ListaDelServicio()
        Directory.CreateDirectory(carpeta)
        Dim datos = Path.Combine(carpeta, "promociones.xml")
        ' Only the six-month minimum is non-zero (600), so the service's list is expected to
        ' reduce to 6MSIVM.
        File.WriteAllText(datos, "<a><t>" & String.Concat({3, 6, 9, 12, 15, 18, 24}.Select(Function(n) $"<minimo{n}mSIFS>{If(n = 6, 600, 0)}</minimo{n}mSIFS>")) & "</t></a>")
        AppSettings.IniValue("wb_parametro", "http://127.0.0.1:" & Servidor("--promociones=" & datos) & "/promociones?d=")
        Dim f As New promociones()
        f.Show()
        Assert.True(variablesGlobales.IsWebServiceConnected)
        Assert.Equal({"6MSIVM"}, f.PromotionCombo.Items.Cast(Of String)())
        f.Close()
        ' The flag is reset so later tests don't see a connection left over from this one.
        variablesGlobales.IsWebServiceConnected = False
    End Sub

    <Fact>
    Public Sub Servicios_SaldoDeLaBaseYRechazos()
        ' A random client id keeps the inserted row apart from others, and the row is removed in
        ' Finally.
        Dim id = New Random().Next(100000, 999999)
        Using c As New OdbcConnection("DSN=pay")
            c.Open()
            Dim cmd As New OdbcCommand("INSERT INTO clientes (id_cliente, saldo, credito) VALUES (?, ?, ?)", c)
            cmd.Parameters.AddWithValue("id", id)
            cmd.Parameters.AddWithValue("saldo", 100.5D)
            cmd.Parameters.AddWithValue("credito", 20.25D)
            cmd.ExecuteNonQuery()
            Try
                variablesGlobales.CurrentSession.id_cliente = id
                Dim f As New servicios()
                Assert.Empty(Dialogos.Responder(Sub() f.Show()))
                ' The available balance is saldo plus credito: 100.5 + 20.25 = 120.75.
                Assert.Equal(120.75D, CDec(f.AvailableBalanceLabel.Text))
                ' Each case is a reference, an amount and the single box text expected; zero and
                ' negative amounts both give "0". alAbrir marks the transaction closed so any loop
                ' waiting on it ends.
                For Each caso In {({"", "5"}, "Debe de ingresar un valor en el campo de referencia para continuar"),
                                 ({"R1", ""}, "Debe ingresar un valor en el campo de importe antes de continuar"),
                                 ({"R1", "5x"}, "Debe ingresar un importe valido antes de continuar"),
                                 ({"R1", "0.00"}, "0"),
                                 ({"R1", "-5"}, "0")}
                    f.ReferenceTextBox.Text = caso.Item1(0)
                    f.AmountTextBox.Text = caso.Item1(1)
                    Assert.Equal({caso.Item2}, Dialogos.Responder(Sub() f.ChargeButton.PerformClick(), alAbrir:=Sub(d) principal.CurrentTransaction.transaccion_cerrada = True))
                Next
                f.AmountTextBox.Text = "12.50"
                variablesGlobales.PrinterName = "PDF"
                variablesGlobales.CurrentSession.impresion_cat = 2
                ' Sin host ni PIN pad la operación no acaba: al primer aviso se mira la transacción y se cierra el ciclo.
                Dim vista As estructuras.TransaccionEstructura = Nothing
                ' Only the first box takes a copy of the transaction, while vista's tipoPlan is
                ' still Nothing. Each box then closes the transaction so the charge can finish and
                ' the form closes.
                Dialogos.Responder(Sub() f.ChargeButton.PerformClick(), alAbrir:=Sub(d)
                                                                                     If vista.tipoPlan Is Nothing Then vista = principal.CurrentTransaction
                                                                                     principal.CurrentTransaction.transaccion_cerrada = True
                                                                                 End Sub)
                Assert.True(f.IsDisposed)
                ' The copy shows the plan, the provider and the reference the form filled in, plus
                ' the amount 12.50.
                Assert.Equal({"ElectroBanco", "CFE", "R1"}, {vista.tipoPlan, vista.proveedor_de_servicio, vista.referencia2})
                Assert.Equal(12.5D, vista.importe)
            Finally
                ' A new command on the same connection deletes the inserted client even when an
                ' assertion failed.
                cmd = New OdbcCommand("DELETE FROM clientes WHERE id_cliente = ?", c)
                cmd.Parameters.AddWithValue("id", id)
                cmd.ExecuteNonQuery()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Reimpresion_FolioConocidoYDesconocido()
        Dim puerto = Servidor("--tickets=" & carpeta)
        ' The ticket for folio 41 is stored as the serialized transaction, which the server
        ' returns in hex.
        File.WriteAllText(Path.Combine(carpeta, "41.xml"), AppHelpers.SerializeObject(Transaccion(41)))
        AppSettings.IniValue("ConfigTerminal", "http://127.0.0.1:" & puerto & "/ticket?t=")
        variablesGlobales.PrinterName = "PDF"
        variablesGlobales.FontPercent = 100
        variablesGlobales.CurrentSession.impresion_cat = 1
        variablesGlobales.IsOperationRunning = False
        Dim antes = UltimoTrabajo()
        Dim f As New reimprimir_ticket()
        f.Show()
        f.TBfolio.Text = "41"
        ' A known folio prints without any box: the transaction is loaded, the success screen
        ' waits to print, and the PDF queue gains exactly one job.
        Assert.Empty(Dialogos.Responder(Sub() f.Bimprimir.PerformClick()))
        Assert.Equal({41D, 88.5D}, {principal.CurrentTransaction.id_transaccion, principal.CurrentTransaction.importe})
        Assert.Equal("  ESPERANDO IMPRIMIR ", GaldeNo.My.MyProject.Forms.Ticket_exitoso.Lestado.Text)
        Assert.Equal(antes + 1, UltimoTrabajo())
        f = New reimprimir_ticket()
        f.Show()
        f.TBfolio.Text = "999"
        ' For an unknown folio the server answers with an error text, and the box shows it from EL
        ' FOLIO onward. The form stays open for another try.
        Assert.Equal({"EL FOLIO 999 NO EXISTE"}, Dialogos.Responder(Sub() f.Bimprimir.PerformClick()))
        Assert.False(f.IsDisposed)
        ' Sin servicio de tickets la respuesta no es una transacción: el error se anota y se puede volver a pedir.
        AppSettings.IniValue("ConfigTerminal", "http://127.0.0.1:9/ticket?t=")
        ' With no ticket service the request fails without any box, and IsOperationRunning is back
        ' to False.
        f.TBfolio.Text = "41"
        Assert.Empty(Dialogos.Responder(Sub() f.Bimprimir.PerformClick()))
        Assert.False(variablesGlobales.IsOperationRunning)
        f.Dispose()
    End Sub

    ' Como http_proxy en una ejecución: las direcciones de los servicios van al stand-in mientras dura la acción.
    Private Sub ConProxy(puerto As Integer, accion As Action)
        ' Setting the default proxy sends every WebRequest to the test server, which tells the
        ' services apart by the request's host and path. The old proxy is restored in Finally.
        Dim proxy = Net.WebRequest.DefaultWebProxy
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & puerto)
        Try
            accion()
        Finally
            Net.WebRequest.DefaultWebProxy = proxy
        End Try
    End Sub

    ' El plan de ticket web pide el folio al servicio de tickets y solo con su transacción llega a TicketWeb().
    <Fact>
    Public Sub TicketWeb_FolioDelServicio()
        AppSettings.IniValue("ConfigTerminal", "http://127.0.0.1:" & Servidor("--tickets=" & carpeta) & "/ticket?t=")
        File.WriteAllText(Path.Combine(carpeta, "41.xml"), AppHelpers.SerializeObject(Transaccion(41)))
        variablesGlobales.PrinterName = "PDF"
        variablesGlobales.CurrentSession.impresion_cat = 2
        variablesGlobales.IsOperationRunning = False
        Dim f As New ticketWeb()
        Dim enter = Function(respuesta As DialogResult) Dialogos.Responder(Sub() GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.TBfolio, {New KeyEventArgs(Keys.Enter)}), respuesta)
        f.Show()
        ' Letters are rejected and digits pass. Enter with no folio shows the invalid-folio box
        ' and sets the notice label.
        Assert.Equal({True, False}, {Tecla(f.TBfolio, "a"c), Tecla(f.TBfolio, "7"c)})
        Assert.Equal({"El folio de la solicitud es inválido."}, enter(DialogResult.OK))
        Assert.Equal("Verificar folio.", f.Laviso.Text)
        f.TBfolio.Text = "41"
        ' Folio 41 loads the transaction, shows a box with the AID field's text, and then shows
        ' the reprint question. Yes closes the form and counts one printing.
        Assert.Equal({"AID" & vbCrLf, "¿Desea reimprimir el ticket?"}, enter(DialogResult.Yes))
        Assert.True(f.IsDisposed)
        Assert.Equal({41D, 88.5D, 1D}, {principal.CurrentTransaction.id_transaccion, principal.CurrentTransaction.importe, principal.CurrentTransaction.vecesImpreso})
        f = New ticketWeb()
        f.Show()
        f.TBfolio.Text = "999"
        Assert.Equal({"EL FOLIO 999 NO EXISTE"}, enter(DialogResult.Yes))
        ' For an unknown folio the plan and folio are still set on the transaction, and
        ' IsOperationRunning ends False.
        Assert.Equal({"TicketWeb", "999"}, {principal.CurrentTransaction.tipoPlan, CStr(principal.CurrentTransaction.id_transaccion)})
        Assert.False(variablesGlobales.IsOperationRunning)
        AppSettings.IniValue("ConfigTerminal", "http://127.0.0.1:9/ticket?t=")
        f = New ticketWeb()
        f.Show()
        f.TBfolio.Text = "41"
        Assert.Empty(enter(DialogResult.Yes))
        Assert.False(variablesGlobales.IsOperationRunning)
    End Sub

    ' Verificación, No: la transacción va al servicio de órdenes, que la guarda con el folio siguiente; la pantalla muestra la respuesta.
    <Fact>
    Public Sub FormTicket_NoCreaLaOrden()
        Dim puerto = Servidor("--tickets=" & carpeta)
        ' With 41.xml present, the server gives the new order folio 42, one above the largest.
        File.WriteAllText(Path.Combine(carpeta, "41.xml"), "<a/>")
        principal.CurrentTransaction = Transaccion(5)
        Dim f As New FormTicket()
        f.Show()
        Dim textos As List(Of String) = Nothing
        ConProxy(puerto, Sub() textos = Dialogos.Responder(Sub() f.NoButton.PerformClick()))
        Dim orden = File.ReadAllText(Path.Combine(carpeta, "42.xml"))
        ' The single box holds the saved order from its fourth character onward. The stored
        ' transaction keeps the amount and text fields of Transaccion(5), with the new folio.
        Assert.Equal({Mid(orden, 4)}, textos)
        Dim t = CType(New Xml.Serialization.XmlSerializer(GetType(estructuras.TransaccionEstructura)).Deserialize(New StringReader(orden)), estructuras.TransaccionEstructura)
        Assert.Equal({42D, 88.5D}, {t.id_transaccion, t.importe})
        Assert.Equal("nombre", t.nombre)
        Assert.True(f.IsDisposed)
        Assert.Equal(DialogResult.No, variablesGlobales.LastDialogResult)
    End Sub

    <Fact>
    Public Sub DatosComercio_GuardarLlegaAlServicioYOmitirNoCambiaLaSesion()
        Dim puerto = Servidor("--terminal=" & Path.Combine(carpeta, "terminal.txt"))
        ConProxy(puerto, Sub()
            Dim f As New datos_comercio()
            f.Show()
            For Each caja In {f.BranchNameTextBox, f.AddressLine1TextBox, f.AddressLine2TextBox, f.AddressLine3TextBox}
                ' Digits, '-', backspace, letters and space pass, and '*' is rejected. Ctrl+V
                ' leaves the clipboard empty.
                Assert.Equal({False, False, False, False, False, True}, {Tecla(caja, "5"c), Tecla(caja, "-"c), Tecla(caja, ChrW(8)), Tecla(caja, "a"c), Tecla(caja, " "c), Tecla(caja, "*"c)})
                Clipboard.SetText("pegar")
                GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(caja, {New KeyEventArgs(Keys.V Or Keys.Control)})
                Assert.False(Clipboard.ContainsText())
            Next
            f.BranchNameTextBox.Text = "Centro 101"
            f.AddressLine1TextBox.Text = "Av Juarez 1-2"
            f.AddressLine2TextBox.Text = "3.4"
            f.AddressLine3TextBox.Text = "+56"
            ' Saving sends the session to the terminal service, which writes the branch name and
            ' the three address lines, joined by LF, to terminal.txt.
            f.SaveButton.PerformClick()
            Assert.Equal("Centro 101" & vbLf & "Av Juarez 1-2" & vbLf & "3.4" & vbLf & "+56", File.ReadAllText(Path.Combine(carpeta, "terminal.txt")))
            f = New datos_comercio()
            f.Show()
            f.BranchNameTextBox.Text = "999"
            ' Skip leaves the session with the saved branch name, not the "999" typed afterwards.
            f.SkipButton.PerformClick()
            Assert.Equal("Centro 101", variablesGlobales.CurrentSession.descripcion_terminal)
        End Sub)
    End Sub

    <Fact>
    Public Sub ConfigImpresora_ListaLaColaYLaComprueba()
        AppSettings.IniValue("Impresora", "PDF")
        AppSettings.IniValue("AutoCorte", "0")
        Dim f As New configImpresora()
        f.Show()
        ' The printer list comes from the system's queues and selects the saved printer. A name
        ' with no queue fails esImpresoraValida.
        Assert.Contains("PDF", f.PrinterComboBox.Items.Cast(Of String))
        Assert.Equal("PDF", f.PrinterComboBox.SelectedItem)
        f.Dispose()
        Application.DoEvents() ' Mono: sin esto el próximo cuadro modal se cierra solo.
        variablesGlobales.PrinterName = "NoExiste"
        Assert.False(ReceiptPrinter.esImpresoraValida())
    End Sub

    <Fact>
    Public Sub ReceiptPrinter_CentradoYRelleno()
        variablesGlobales.FontPercent = 100
        ' centrarTexto pads only on the left, so removing the text leaves just the padding. The
        ' full version puts half of that padding on each side.
        Dim izq = ReceiptPrinter.centrarTexto("ABCD", 10)
        Dim relleno = izq.Substring(0, izq.Length - 4)
        Assert.Equal(relleno & "ABCD", izq)
        Dim mitad = relleno.Substring(0, relleno.Length \ 2)
        Assert.Equal(mitad & "ABCD" & mitad, ReceiptPrinter.centrarTextoPorCompleto("ABCD", 10))
        ' Text longer than the width comes back unchanged. Line breaks add up by count, and zero
        ' gives an empty string.
        Assert.Equal("ABCDEFGH", ReceiptPrinter.centrarTexto("ABCDEFGH", 4))
        Assert.Equal(ReceiptPrinter.saltoDeLineaSimple(1) & ReceiptPrinter.saltoDeLineaSimple(2), ReceiptPrinter.saltoDeLineaSimple(3))
        Assert.Equal("", ReceiptPrinter.saltoDeLineaSimple(0))
        variablesGlobales.FontPercent = 50
        ' Width and font percent act together: width 5 at 50 matches width 10 at 100.
        Assert.Equal(ReceiptPrinter.centrarTexto("ABCD", 5), izq)
        variablesGlobales.FontPercent = 100
    End Sub

    <Fact>
    Public Sub Recibos_CopiasSegunImpresionCat()
        variablesGlobales.PrinterName = "PDF"
        variablesGlobales.FontPercent = 100
        principal.CurrentTransaction = Transaccion(1)
        ' Each case is impresion_cat, the answer to boxes, and the expected job count. Setting 1
        ' prints without asking, 2 neither asks nor prints, and 3 asks and prints only on Yes.
        For Each caso In {(1, DialogResult.OK, 1), (2, DialogResult.OK, 0), (3, DialogResult.No, 0), (3, DialogResult.Yes, 1)}
            variablesGlobales.CurrentSession.impresion_cat = caso.Item1
            Dim antes = UltimoTrabajo()
            Assert.Equal(If(caso.Item1 = 3, 1, 0), Dialogos.Responder(Sub() ReceiptPrinter.impruebaImpresora(), caso.Item2).Count)
            Assert.Equal(antes + caso.Item3, UltimoTrabajo())
            Dialogos.Responder(Sub() Call New ReceiptGenerator().PrintReceipt(), caso.Item2)
            ' The last job's CUPS spool file is read. Since footerLinea4 has 12 characters, the
            ' length removed by deleting it, divided by 12, counts its copies, and that count must
            ' match the expected one.
            Dim datos = File.ReadAllText("/var/spool/cups/d" & UltimoTrabajo().ToString("00000") & "-001")
            Assert.Equal(caso.Item3, (datos.Length - datos.Replace("footerLinea4", "").Length) \ 12)
        Next
    End Sub

    ''' <summary>
    ''' Runs after each test: stops the server, restores or removes config.ini, and deletes the
    ''' temporary folder.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If proceso IsNot Nothing Then proceso.Kill()
        If iniAntes Is Nothing Then File.Delete(ini) Else File.WriteAllText(ini, iniAntes)
        If Directory.Exists(carpeta) Then Directory.Delete(carpeta, True)
    End Sub
End Class
