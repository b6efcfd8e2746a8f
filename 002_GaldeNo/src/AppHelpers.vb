' Módulo de ayuda: mensajes, pausas, codificación, servicios web, base de datos y transacción.
Public Module AppHelpers
    ''' <summary>
    ''' This connection is shared by every call of obtenerImporteDisponible, which sets its
    ''' connection string, opens it on each call and closes it in Finally.
    ''' </summary>
    Public conexion As New Data.Odbc.OdbcConnection()
    ''' <summary>
    ''' This reader is the reader of the most recent query; obtenerImporteDisponible closes it in
    ''' Finally but leaves the closed reader in the field.
    ''' </summary>
    Public lector As Data.Odbc.OdbcDataReader

    '--- Mensajes al operador (el detalle va al log) y preguntas
    Private Sub Aviso(texto As String, detalle As String, icono As MsgBoxStyle)
        ' The log line is written before the box is shown, so it is logged even when texto is
        ' empty and no box appears.
        WriteLog(texto, detalle)
        If texto <> String.Empty Then MsgBox(texto, icono)
    End Sub
    Public Sub ShowMessage(texto As String, detalle As String)
        Aviso(texto, detalle, MsgBoxStyle.OkOnly)
    End Sub
    Public Sub ShowWarning(texto As String, detalle As String)
        Aviso(texto, detalle, MsgBoxStyle.Exclamation)
    End Sub
    Public Sub ShowError(texto As String, detalle As String)
        Aviso(texto, detalle, MsgBoxStyle.Critical)
    End Sub

    Public Sub WriteLog(texto As String, detalle As String)
        ' Appends one timestamped line per call to Drarodex.log beside the executable and creates
        ' the file on first use; an exception text in detalle spreads the entry over several
        ' lines.
        IO.File.AppendAllText(IO.Path.Combine(Application.StartupPath, "Drarodex.log"), Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & texto & " " & detalle & vbCrLf)
    End Sub

    Public Function AskQuestion(titulo As String, texto As String) As DialogResult
        ' MsgBoxResult Yes and No have the same numeric values as DialogResult Yes and No, so the
        ' cast keeps the answer, which is also stored in LastDialogResult.
        LastDialogResult = CType(MsgBox(texto, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, titulo), DialogResult)
        Return LastDialogResult
    End Function

    ' Pide la contraseña en un Ssr nuevo (el de siempre puede estar a la vista como aviso) y la compara con la esperada.
    Public Function AskPassword(clave As String) As Boolean
        ' Using disposes the form once ShowDialog returns; Ssr closes with OK on Enter and with
        ' Cancel on Escape.
        Using f As New Ssr()
            f.Ltitulo.Text = "Contraseña"
            f.Lmensaje.Text = String.Empty
            LastDialogResult = f.ShowDialog()
            ' The result needs both an OK close and an exact, case-sensitive match, so Escape or a
            ' closed window gives False.
            Return LastDialogResult = DialogResult.OK AndAlso f.TBnip.Text = clave
        End Using
    End Function

    '--- Pausa que deja pintar los formularios
    Public Sub Wait(segundos As Double)
        ' The loop runs at least once, pumping messages and sleeping 5 ms, until the clock passes
        ' fin, so zero or negative seconds still pump once; events handled meanwhile can run other
        ' code of the program.
        Dim fin As Date = Now.AddSeconds(segundos)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While Now < fin
    End Sub

    '--- XML, hex, MD5
    Public Function SerializeObject(objeto As Object) As String
        Dim escritor As New IO.StringWriter()
        ' The serializer is built from the runtime type, so a subclass is written with its own
        ' members; Nothing throws at GetType.
        Dim xs As New System.Xml.Serialization.XmlSerializer(objeto.GetType())
        xs.Serialize(escritor, objeto)
        Return escritor.ToString()
    End Function

    Public Function AsciiToHex(texto As String) As String
        Dim sb As New Text.StringBuilder()
        ' Each UTF-8 byte becomes two uppercase hex digits, so "Añ" gives "41C3B1"; Nothing is
        ' treated as empty.
        For Each b As Byte In Text.Encoding.UTF8.GetBytes(If(texto, String.Empty))
            sb.Append(b.ToString("X2"))
        Next
        Return sb.ToString()
    End Function

    Public Function HexToAscii(hex As String) As String
        ' An empty string gives bytes(-1), an empty array; an odd length drops the last digit, so
        ' "41C3B" decodes only 41 and C3.
        Dim bytes(Len(hex) \ 2 - 1) As Byte
        For i As Integer = 0 To bytes.Length - 1
            ' Base-16 parsing accepts either letter case and throws on any pair that is not hex.
            bytes(i) = Convert.ToByte(hex.Substring(i * 2, 2), 16)
        Next
        Return Text.Encoding.UTF8.GetString(bytes)
    End Function

    Public Function HexToNumber(hex As String) As Long
        ' Sixteen digits that start with 8 to F parse as a negative number, for example
        ' "FFFFFFFFFFFFFFFF" gives -1; more than sixteen digits overflow.
        Return Convert.ToInt64(hex, 16)
    End Function

    Public Function calcularMD5(texto As String) As String
        Using md5 As Security.Cryptography.MD5 = Security.Cryptography.MD5.Create()
            ' The hash prints as dash-separated pairs such as "AB-CD"; removing the dashes and
            ' lowering the case leaves 32 lowercase hex characters.
            Return BitConverter.ToString(md5.ComputeHash(Text.Encoding.UTF8.GetBytes(texto))).Replace("-", String.Empty).ToLower()
        End Using
    End Function

    '--- Servicios web y envío al host
    Public Function SendRequest(url As String, segundos As Double, operacion As String) As String
        ' Nothing as the data selects a plain GET; operacion only labels the log entry if the
        ' request fails.
        Return Solicitar(url, segundos, operacion, Nothing)
    End Function
    ' Envío de formulario: los datos van en el cuerpo de un POST a la dirección.
    Public Function enviar(datos As String, segundos As Double, direccion As String) As String
        ' The address is also the log label, so a failure is logged under the address and not
        ' under the posted data.
        Return Solicitar(direccion, segundos, direccion, datos)
    End Function
    Private Function Solicitar(url As String, segundos As Double, operacion As String, datos As String) As String
        Try
            Dim solicitud As Net.WebRequest = Net.WebRequest.Create(url)
            ' The timeout is set in milliseconds, so 10 seconds gives 10000.
            solicitud.Timeout = CInt(segundos * 1000)
            ' Only Nothing skips the body; an empty string still sends a POST with an empty body.
            If datos IsNot Nothing Then
                solicitud.Method = "POST"
                solicitud.ContentType = "application/x-www-form-urlencoded"
                Dim cuerpo As Byte() = Text.Encoding.UTF8.GetBytes(datos)
                Using flujo As IO.Stream = solicitud.GetRequestStream()
                    flujo.Write(cuerpo, 0, cuerpo.Length)
                End Using
            End If
            Using respuesta As Net.WebResponse = solicitud.GetResponse(), lectorWeb As New IO.StreamReader(respuesta.GetResponseStream(), Text.Encoding.UTF8)
                Return lectorWeb.ReadToEnd()
            End Using
        Catch ex As Exception
            ' Any failure, including a timeout, an HTTP error status or a bad URL, is logged with
            ' its stack trace and turns into an empty string for the caller.
            WriteLog(operacion, ex.ToString)
            Return String.Empty
        End Try
    End Function
    ' Pide al servicio de tickets la transacción de principal.CurrentTransaction (su plan e id_transaccion)
    ' y devuelve la respuesta decodificada: la transacción en XML o un texto "ERROR...".
    Public Function pedirTicket() As String
        Dim Str As String
        Dim cadenaLeida As String = String.Empty
        ' The signature covers plan, terminal, transaction id and terminal id in this order,
        ' lowercased, so id_transaccion must be set before this call.
        principal.CurrentTransaction.cadenaEncriptada = calcularMD5(principal.CurrentTransaction.tipoPlan & principal.CurrentTransaction.terminal & principal.CurrentTransaction.id_transaccion & TerminalId).ToString.ToLower()
        ' The whole transaction, signature included, is written as XML, hex-encoded and appended
        ' to the ConfigTerminal address, so the data travels inside the URL.
        cadenaLeida = SerializeObject(principal.CurrentTransaction)
        Dim mensajeEncriptado As String = AsciiToHex(cadenaLeida)
        Str = ConfigTerminal + mensajeEncriptado
        ' The hex text also labels a failure in the log; a failed request returns "", which
        ' HexToAscii turns into "" and not into an "ERROR" text.
        cadenaLeida = SendRequest(Str, 10, mensajeEncriptado)
        Return HexToAscii(cadenaLeida)
    End Function

    Public Function SendToHost(mensaje As String, servicio As String) As String
        ' The message is the whole URL, the timeout comes from the session and servicio only
        ' labels failures.
        Return SendRequest(mensaje, variablesGlobales.CurrentSession.timeoutMensajes, servicio)
    End Function

    '--- Aviso en la bandeja y alertas (al log)
    Public Sub ShowNotification(texto As String, titulo As String, icono As ToolTipIcon, segundos As Integer)
        ' The icon and the timer live until the first Tick, which disposes both so the icon leaves
        ' the tray after segundos seconds; the icon is always the information icon, and icono
        ' affects only the balloon.
        Dim aviso As New NotifyIcon With {.Icon = SystemIcons.Information, .Visible = True}
        Dim reloj As New System.Windows.Forms.Timer With {.Interval = segundos * 1000}
        AddHandler reloj.Tick, Sub()
                                   reloj.Dispose()
                                   aviso.Dispose()
                               End Sub
        aviso.ShowBalloonTip(segundos * 1000, titulo, texto, icono)
        reloj.Start()
    End Sub

    Public Sub SendAlert(texto As String, a As String, b As String, c As String, d As String)
        ' Nothing is sent anywhere: the four parts are joined into a single log detail such as "a
        ' | b | c | d".
        WriteLog(texto, String.Join(" | ", a, b, c, d))
    End Sub

    ' Nombre de un código (proveedor o estado); sin nombre conocido, el propio código.
    Public Function GetCodeName(codigo As Integer) As String
        Dim nombre As String = Nothing
        ' A code missing from StatusMessages returns its own digits, so 7 gives "7".
        If StatusMessages.TryGetValue(codigo, nombre) Then Return nombre
        Return CStr(codigo)
    End Function

    '--- Transacción
    Public Sub resetear_transaccion()
        ' Only the client id and the seven minimums are copied here; datosDeSesion then adds the
        ' terminal, date, limits and ticket header.
        Dim t As New estructuras.TransaccionEstructura()
        With variablesGlobales.CurrentSession
            t.id_cliente = .id_cliente
            t.minimo3MSIVM = .minimo3MSIVM
            t.minimo6MSIVM = .minimo6MSIVM
            t.minimo9MSIVM = .minimo9MSIVM
            t.minimo12MSIVM = .minimo12MSIVM
            t.minimo15MSIVM = .minimo15MSIVM
            t.minimo18MSIVM = .minimo18MSIVM
            t.minimo24MSIVM = .minimo24MSIVM
        End With
        ' The shared transaction has to be replaced before datosDeSesion runs, because that method
        ' writes into principal.CurrentTransaction.
        principal.CurrentTransaction = t
        datosDeSesion()
    End Sub

    ' Terminal, fecha, límites de importe y encabezado del ticket, tomados de la sesión.
    Public Sub datosDeSesion()
        With variablesGlobales.CurrentSession
            principal.CurrentTransaction.terminal = .id_terminal
            ' fecha records when this method runs; iniciarOperaciones calls it again for card
            ' plans, which refreshes the date.
            principal.CurrentTransaction.fecha = Now
            principal.CurrentTransaction.minimoVM = .minimoVM
            principal.CurrentTransaction.maximoVM = .maximoVM
            principal.CurrentTransaction.maximoPromocionesVM = .maximoPromocionesVM
            principal.CurrentTransaction.importeMaxDeslizadas = .importeMaxDeslizadas
            principal.CurrentTransaction.importeMaxDigitadas = .importeMaxDigitadas
        End With
        PrepareReceiptData()
    End Sub
    Public Sub Inicio()
        resetear_transaccion()
        ' ConectarsuWS makes no request; it only marks the service as connected when the
        ' wb_parametro setting is not empty.
        ConectarsuWS()
    End Sub

    ' Datos del encabezado del ticket, tomados de la sesión.
    Public Sub PrepareReceiptData()
        principal.CurrentTransaction.nombreComercial = variablesGlobales.CurrentSession.nombreComercial_sesion
        principal.CurrentTransaction.direccionLinea1 = variablesGlobales.CurrentSession.direccionLinea1
        principal.CurrentTransaction.direccionLinea2 = variablesGlobales.CurrentSession.direccionLinea2
        principal.CurrentTransaction.direccionLinea3 = variablesGlobales.CurrentSession.direccionLinea3
    End Sub

    Public Sub StoreCardData()
        ' Entries are keyed by card number, so a later operation with the same card overwrites the
        ' earlier folio.
        FolioByCard(principal.CurrentTransaction.numTarjeta) = principal.CurrentTransaction.id_transaccion
    End Sub

    Public Sub ClearPendingTransaction()
        ' Only the running flag is cleared and the transaction is left as it is, so
        ' anularSolicitud resets the transaction afterwards.
        IsOperationRunning = False
    End Sub

    Public Sub anularSolicitud()
        ClearPendingTransaction()
        resetear_transaccion()
    End Sub

    Public Sub SetAffiliation()
        principal.CurrentTransaction.numAfiliacion = VerificationAffiliationNumber
        principal.CurrentTransaction.nombreAfiliacion = VerificationAffiliationName
    End Sub

    ' Token E2 de la respuesta final del PIN pad.
    Public Function GetTokenE2() As String
        ' tokenE2 is read after ExtractTokenE2Fallback has run on the final PIN pad response.
        PinpadSerialLink.ExtractTokenE2Fallback(principal.CurrentTransaction.C54FinalPinPad)
        Return principal.CurrentTransaction.tokenE2
    End Function

    Public Function rePrintVelraren() As DialogResult
        Return AskQuestion("Reimpresión", "¿Desea reimprimir el ticket?")
    End Function
    Public Sub salvarReimpresion()
        ' The count goes up before printing, so it includes this reprint even if printing then
        ' fails.
        principal.CurrentTransaction.vecesImpreso += 1
        ReceiptPrinter.impruebaImpresora()
        ' Hide acts on the default Ssr instance, not on a form created by AskPassword.
        Ssr.Hide()
    End Sub

    '--- Estado del servicio web
    Public Sub ConectarsuWS()
        ' Connected only means that the setting is not empty; Nothing from a missing key compares
        ' equal to "" here.
        IsWebServiceConnected = wb_parametro <> String.Empty
    End Sub
    Public Sub conectarWS(segundos As Double)
        ConectarsuWS()
        Wait(segundos)
    End Sub
    Public Sub desconectar()
        IsWebServiceConnected = False
    End Sub
    Public Function WebServiceConnected() As Boolean
        Return IsWebServiceConnected
    End Function
    Public Function versiones(mensaje As String) As Boolean
        ' A session version above ProgramVersion shows the message and returns False; an equal or
        ' lower version returns True.
        If variablesGlobales.CurrentSession.version > ProgramVersion Then
            ShowMessage(mensaje, String.Empty)
            Return False
        End If
        Return True
    End Function
    Public Function bloquear_Cmd(comando As String) As Boolean
        ' The command text is ignored, and every command is refused while an operation is running.
        Return Not IsOperationRunning
    End Function

    '--- Comprobaciones
    Public Function ValidarCorreo(correo As String) As Boolean
        Return Text.RegularExpressions.Regex.IsMatch(correo, "^[^@\s]+@[^@\s]+\.[^@\s]+$")
    End Function
    Public Function es_nulo(valor As Object) As Boolean
        ' OrElse stops at the first true test, so CStr never receives Nothing or DBNull; 0 becomes
        ' "0" and so is not treated as empty.
        Return IsNothing(valor) OrElse IsDBNull(valor) OrElse CStr(valor) = String.Empty
    End Function
    Public Function ApplyFormat(formato As String, texto As String) As String
        ' The format is ignored; only leading and trailing spaces are removed.
        Return Trim(texto)
    End Function

    '--- Base de datos
    Public Function obtenerImporteDisponible(sql As String, segundos As Integer, origen As String) As Decimal
        Try
            ' The connection string can only be set while the shared connection is closed, so
            ' calls to this method must not overlap.
            conexion.ConnectionString = "DSN=" & origen
            conexion.Open()
            ' CommandTimeout is in seconds, and 0 means no limit.
            Dim comando As New Data.Odbc.OdbcCommand(sql, conexion) With {.CommandTimeout = segundos}
            lector = comando.ExecuteReader()
            ' Only the first column of the first row counts: no rows or a NULL value give 0, and
            ' any other value is converted with CDec.
            If lector.Read() AndAlso Not lector.IsDBNull(0) Then Return CDec(lector(0))
            Return 0
        Catch ex As Exception
            ' A connection or SQL failure shows the message and returns 0, the same result as an
            ' empty query.
            ShowError(ex.Message, ex.ToString)
            Return 0
        Finally
            ' Finally also runs after the Return statements above, so the reader and the
            ' connection are closed on every path.
            If lector IsNot Nothing Then lector.Close()
            conexion.Close()
        End Try
    End Function
End Module
