''' <summary>
''' Talks to a pinpad over a serial port, sending frames written as hex text and collecting the
''' device's replies through the port's DataReceived event. OpenPort finds a port where the device
''' answers (WaitForPinpadPort, FindPinpadPort, SendAndReadResponse), opens it with ConfigurePort
''' and attaches ReadIncomingBytes. Shared state holds it together: ResponseBuffer collects the text
''' of received bytes, and variablesGlobales.CurrentFolio with FolioDescriptions forms a numbered
''' log that gives each sent request and each received chunk the next number; the wait loops poll
''' the newest entry. ExchangeMessage and SendTransactionData first call EnsurePortReady, and
''' ProcessCardPayment builds a payment frame and maps the reply status onto the current
''' transaction.
''' </summary>
Public NotInheritable Class PinpadSerialLink

    ''' <summary>
    ''' Receives each read byte as text, formatted with a string-table format, and is cleared before
    ''' each new request. It is also the lock object that guards itself, CurrentFolio and
    ''' FolioDescriptions across the event thread and the polling callers.
    ''' </summary>
    Public Shared ResponseBuffer As New System.Text.StringBuilder
    ''' <summary>
    ''' Nothing on an Integer is 0. WaitForPinpadPort resets it and counts each failed scan, and
    ''' SendAndReadResponse drains stale input before a probe only when it is 1 or more.
    ''' </summary>
    Public Shared PortScanAttempts As Integer = Nothing
    ''' <summary>
    ''' Habre puerto serial
    ''' </summary>
    ''' <returns>bool</returns>
    Public Shared Function OpenPort() As Boolean
        ' The steps run in order: an optional command to a port that is already in use, a scan
        ' that blocks until some port answers, a reopen with the saved port name, and then the
        ' subscription. The handler is attached only after ConfigurePort so that it listens on the
        ' newly opened port. Each call adds one subscription and ClosePort removes one, so
        ' EnsurePortReady pairs them.
        Try

            'Si hay un puerto abierto se envia un comando al pinpad
            If variablesGlobales.CurrentFolio > 0 And variablesGlobales.PinPadPort.IsOpen Then WriteRequest(StringTable.ResolveString(18812160))

            'Verificando puertos activos
            WaitForPinpadPort()

            'Habre puerto serial
            If ConfigurePort() = False Then Return False

            'Evento de lectura
            AddHandler variablesGlobales.PinPadPort.DataReceived, AddressOf ReadIncomingBytes

            ' This is the only path that returns True, and it is reached only after ConfigurePort
            ' has opened the port.
            Return True
        Catch ex As Exception
            ' If an exception is thrown before AddHandler, the port may be open with no reader
            ' attached.
            AppHelpers.ShowError(String.Empty, ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' registra la trama y la envia al pinpad
    ''' </summary>
    ''' <param name="trama">trama a enviar</param>
    ''' <returns>bool</returns>
    Public Shared Function WriteRequest(trama As String) As Boolean
        ' The folio counter, the log entry and the buffer clear change together under the lock, so
        ' ReadIncomingBytes never logs a reply between them. The buffer is cleared before the
        ' write, which keeps a fast reply from being wiped out.
        Try
            SyncLock ResponseBuffer
                variablesGlobales.CurrentFolio = variablesGlobales.CurrentFolio + 1
                ' The entry is the request marker followed by the frame. SendTransactionData
                ' relies on this prefix to tell a request entry from a reply entry.
                variablesGlobales.FolioDescriptions.Add(variablesGlobales.CurrentFolio, StringTable.ResolveString(18839729) & trama)
                ResponseBuffer.Clear()
            End SyncLock
            ' The hex text becomes characters for the port. Any failure here, such as a closed
            ' port or a WriteTimeout, is shown and the method returns False.
            variablesGlobales.PinPadPort.Write(AppHelpers.HexToAscii(trama))
            Return True
        Catch ex As Exception
            AppHelpers.ShowError(String.Empty, ex.ToString)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Cerrar Puerto, y evanto de los datos seriales
    ''' </summary>
    ''' <returns>bool</returns>
    Public Shared Function ClosePort() As Boolean
        Try

            ' The handler is detached before Close so no read event runs while the port shuts
            ' down. Removing a handler that is not attached does nothing.
            RemoveHandler variablesGlobales.PinPadPort.DataReceived, AddressOf ReadIncomingBytes
            If variablesGlobales.PinPadPort.IsOpen Then
                variablesGlobales.PinPadPort.Close()
            End If

            Return True
        Catch ex As Exception
            AppHelpers.ShowError(String.Empty, ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' verifica el status del pinpad
    ''' </summary>
    ''' <returns>True or False</returns>
    Public Shared Function EnsurePortReady() As Boolean
        ' Sends a status command and polls every 0.02 s for up to 3 s until the newest log entry
        ' equals one fixed reply entry. Each received chunk becomes its own entry, so the match
        ' succeeds only when a single chunk carries exactly that reply.
        WriteRequest(StringTable.ResolveString(18814338))
        Dim limite As DateTime = DateTime.Now.AddSeconds(3)
        While LatestFolioDescription() <> StringTable.ResolveString(18839742) And (DateTime.Now < limite)
            AppHelpers.Wait(0.02)
        End While

        ' The check is made again because the loop also ends when the deadline passes.
        If LatestFolioDescription() = StringTable.ResolveString(18839742) Then
            'ack del pinpad
            Return True
        End If

        'Cerramos el puerto serial
        ClosePort()
        'se habre de nuevo
        Return OpenPort()

    End Function

    ''' <summary>
    ''' envia mensaje al pinpad esperando un ack
    ''' </summary>
    ''' <param name="trama">mensaje a enviar</param>
    Public Shared Function ExchangeMessage(ByVal trama As String) As String
        ' Holds a copy of the buffer taken after the reply has settled, because the next
        ' WriteRequest clears ResponseBuffer.
        Dim respuestaPinpad As String
        If EnsurePortReady() = False Then
            ' On a failed readiness check a fixed string-table text is returned in place of a
            ' device reply.
            Return StringTable.ResolveString(18835269)

        End If

        ' The leading marker is added only when missing, so frames that are already marked, as
        ' SendTransactionData and ValidateToken build them, are not marked twice.
        If trama.StartsWith(StringTable.ResolveString(18814330)) = False Then trama = StringTable.ResolveString(18814330) & trama
        Call WriteRequest(trama)
        While BufferedResponse() = String.Empty Or BufferedResponse() = StringTable.ResolveString(18830114)
            AppHelpers.Wait(0.05)
        End While

        ' The extra 0.1 s lets further chunks of a reply split across several DataReceived events
        ' be appended before the copy is taken.
        AppHelpers.Wait(0.1)
        respuestaPinpad = BufferedResponse()
        ' The fixed frame is sent back only for replies longer than 2 characters. WriteRequest
        ' clears the buffer, but the reply is already held in respuestaPinpad.
        If respuestaPinpad.Length > 2 Then WriteRequest(StringTable.ResolveString(18830114))
        ' Mid is 1-based, so Mid(s, 3) drops the first two characters. For example, "AB1234" with
        ' marker "AB" becomes "1234".
        If respuestaPinpad.StartsWith(StringTable.ResolveString(18835282)) Then respuestaPinpad = Mid(respuestaPinpad, 3)
        Return respuestaPinpad
    End Function

    ''' <summary>
    ''' envia los datos al pinpad en varias tramas, esperando confirmacion de cada una
    ''' </summary>
    ''' <param name="datos">datos a enviar</param>
    ''' <returns>bool o false</returns>
    Public Shared Function SendTransactionData(ByVal datos As String) As Boolean
        ' This is a three-step handshake: an opening command, a data frame and a closing frame.
        ' Each step must be followed by the fixed acknowledgement entry, or the method returns
        ' False at once.
        If EnsurePortReady() = False Then Return False

        WriteRequest(ResourceStrings.QuaternaryText)

        ' Request log entries start with the same text WriteRequest adds. Each loop waits up to
        ' 3 s, as EnsurePortReady does, for a reply entry to follow the request.
        Dim limite As DateTime = DateTime.Now.AddSeconds(3)
        While LatestFolioDescription().StartsWith(StringTable.ResolveString(18839729)) And (DateTime.Now < limite)
            AppHelpers.Wait(0.05)
        End While

        ' False results both from a different reply and from a timeout in which the newest entry
        ' is still this request.
        If LatestFolioDescription() <> StringTable.ResolveString(18839742) Then
            Return False
        End If

        ' The checksum covers the frame without the leading marker. The marker is then put in
        ' front and the checksum after it, the same layout that ComputeXorChecksum callers and
        ' VerifyFrameChecksum use.
        Dim tramaDatos As String = StringTable.ResolveString(18835289) & AppHelpers.AsciiToHex(datos) & StringTable.ResolveString(18814233)
        tramaDatos = StringTable.ResolveString(18814330) & tramaDatos & ComputeXorChecksum(tramaDatos)

        'enviamos a pinpad
        Call WriteRequest(tramaDatos)

        ' Each step gets its own 3 s deadline rather than sharing one for the whole exchange.
        limite = DateTime.Now.AddSeconds(3)
        While LatestFolioDescription().StartsWith(StringTable.ResolveString(18839729)) And (DateTime.Now < limite)
            AppHelpers.Wait(0.05)
        End While

        If LatestFolioDescription() <> StringTable.ResolveString(18839742) Then
            Return False
        End If

        ' The closing frame is built like the data frame, but from fixed text encoded with
        ' AsciiToHex.
        Dim tramaFinal As String = StringTable.ResolveString(18835306) & AppHelpers.AsciiToHex(StringTable.ResolveString(18835313)) & StringTable.ResolveString(18814233)
        tramaFinal = StringTable.ResolveString(18814330) & tramaFinal & ComputeXorChecksum(tramaFinal)

        Call WriteRequest(tramaFinal)

        limite = DateTime.Now.AddSeconds(3)
        While LatestFolioDescription().StartsWith(StringTable.ResolveString(18839729)) And (DateTime.Now < limite)
            AppHelpers.Wait(0.05)
        End While

        If LatestFolioDescription() <> StringTable.ResolveString(18839742) Then
            Return False
        End If

        ' True is returned only after all three frames have been acknowledged in order.
        Return True

    End Function

    ''' <summary>
    ''' lee la pila bajo el candado de ReadIncomingBytes
    ''' </summary>
    Private Shared Function BufferedResponse() As String
        ' Returns a snapshot taken under the lock, so pollers never see the StringBuilder while
        ' the event thread is appending to it.
        SyncLock ResponseBuffer
            Return ResponseBuffer.ToString()
        End SyncLock
    End Function

    ''' <summary>
    ''' lee el registro del folio actual bajo el candado de ReadIncomingBytes
    ''' </summary>
    Private Shared Function LatestFolioDescription() As String
        SyncLock ResponseBuffer
            ' CurrentFolio and its entry are written together under this lock, so the text
            ' returned belongs to the newest number.
            Return variablesGlobales.FolioDescriptions(variablesGlobales.CurrentFolio)
        End SyncLock
    End Function

    ''' <summary>
    '''  carga la pila con bytes y cadenas enviadas por el pinpad
    ''' </summary>
    Public Shared Sub ReadIncomingBytes()

        ' This runs on the port's event thread while the handler is attached. SendAndReadResponse
        ' also calls it directly to drain leftover bytes.
        Dim lectura As String

        ' Reads every byte available at the moment of the call, formats each one and concatenates
        ' them in arrival order.
        Try

            'setiamos a entero la cadena 
            lectura = String.Empty

            'si el puerto esta configurado entonces
            While variablesGlobales.PinPadPort.BytesToRead > 0

                'le pasamos al acumulador Temporal los bytes leidos por el puerto serial para convertirlos 
                'a string
                lectura = lectura + variablesGlobales.PinPadPort.ReadByte().ToString(StringTable.ResolveString(18830405))


            End While

            ' This runs on the port's event thread: the buffer, the counter and the log change
            ' under the same lock that WriteRequest and the waiting loops take.
            SyncLock ResponseBuffer
                'Añade a la pila la conversion de los bytes
                ResponseBuffer.Append(lectura)

                ' An event that finds nothing to read, for example because the bytes were already
                ' drained, logs nothing and leaves the counter unchanged.
                If lectura <> String.Empty Then

                    ' Each non-empty chunk takes its own number. A reply split over two events
                    ' therefore leaves only its last chunk as the newest entry, which is what
                    ' EnsurePortReady and SendTransactionData compare against.
                    variablesGlobales.CurrentFolio = variablesGlobales.CurrentFolio + 1
                    ' Only the logged copy loses the two leading marker characters. ResponseBuffer
                    ' keeps the chunk as it was received.
                    If lectura.StartsWith(StringTable.ResolveString(18835282)) Then
                        lectura = Mid(lectura, 3)
                    End If
                    variablesGlobales.FolioDescriptions.Add(variablesGlobales.CurrentFolio, StringTable.ResolveString(18835200) & lectura)

                End If
            End SyncLock


        Catch ex As Exception
            ' A failure while reading is shown with a string-table title. Bytes that were read
            ' before the error are neither appended nor logged.
            AppHelpers.ShowError(StringTable.ResolveString(18835209), (StringTable.ResolveString(18835252) & ex.ToString))
        End Try
    End Sub


    ''' <summary>
    ''' verifica si hay un puerto activo de tipo serial
    ''' </summary>
    Public Shared Function WaitForPinpadPort() As Boolean
        ' The scan repeats with an error message after every failed pass until a port answers, so
        ' this method never returns False and can block indefinitely.
        PortScanAttempts = 0

        While FindPinpadPort() = False
            AppHelpers.ShowError(StringTable.ResolveString(18825253), String.Empty)
            PortScanAttempts = PortScanAttempts + 1
        End While
        Return True
    End Function


    ''' <summary>
    ''' busca el puerto serial en el que responde el pinpad
    ''' </summary>
    Public Shared Function FindPinpadPort() As Boolean


        ' Ports are tried in the order SerialPortNames lists them. Each name is saved to settings
        ' first, because ConfigurePort (called from SendAndReadResponse) reads the port name from
        ' there.
        For Each puerto As String In My.Computer.Ports.SerialPortNames
            AppSettings.IniValue(StringTable.ResolveString(18835430), puerto)
            ' Each probe opens the port, sends the command and closes the port again, so the port
            ' is closed when this method returns.
            Dim respuestaPinpad As String = SendAndReadResponse(ResourceStrings.PrimaryText)
            Dim datos As String = String.Empty
            If respuestaPinpad.StartsWith(StringTable.ResolveString(18835444)) Then
                ' For one particular reply prefix, the method waits 1 s before decoding the reply.
                If respuestaPinpad.StartsWith(StringTable.ResolveString(18835351)) Then
                    AppHelpers.Wait(1)
                End If

                ' The hex reply is decoded to text so that the session's serie_pinpad can be
                ' searched for in it.
                datos = AppHelpers.HexToAscii(respuestaPinpad)

                If datos.Contains(variablesGlobales.CurrentSession.serie_pinpad) = False Then

                    ' The two branches differ only in their alert texts and in the error shown,
                    ' and only this branch calls Application.Exit.
                    If variablesGlobales.CurrentSession.id_terminal > variablesGlobales.CurrentSession.terminal_serie_Q8 Then

                        If datos.Contains(StringTable.ResolveString(18835008)) Then

                            ' Mid(datos, 43, 11) takes characters 43–53, and the next branch's
                            ' Mid(datos, 44, 10) takes 44–53, so both end at the same position.
                            ' When neither marker is present, the whole decoded reply goes into
                            ' the alert.
                            AppHelpers.SendAlert(StringTable.ResolveString(18835017) & Mid(datos, 43, 11) & StringTable.ResolveString(18835061) & variablesGlobales.CurrentSession.serie_pinpad, StringTable.ResolveString(18822864), StringTable.ResolveString(18822884), StringTable.ResolveString(18818222), StringTable.ResolveString(18811711))
                        ElseIf datos.Contains(StringTable.ResolveString(18835200)) Then

                            AppHelpers.SendAlert(StringTable.ResolveString(18835017) & Mid(datos, 44, 10) & StringTable.ResolveString(18835061) & variablesGlobales.CurrentSession.serie_pinpad, StringTable.ResolveString(18822864), StringTable.ResolveString(18822884), StringTable.ResolveString(18818222), StringTable.ResolveString(18811711))

                        Else
                            AppHelpers.SendAlert(StringTable.ResolveString(18835017) & datos & StringTable.ResolveString(18835061) & variablesGlobales.CurrentSession.serie_pinpad, StringTable.ResolveString(18822864), StringTable.ResolveString(18822884), StringTable.ResolveString(18818222), StringTable.ResolveString(18811711))


                        End If
                        AppHelpers.ShowError(StringTable.ResolveString(18834960), String.Empty)

                        ' Application.Exit asks the forms to close but does not stop this method,
                        ' so execution still reaches Return True.
                        Application.Exit()
                    Else
                        If datos.Contains(StringTable.ResolveString(18835008)) Then

                            AppHelpers.SendAlert(StringTable.ResolveString(18834761) & Mid(datos, 43, 11) & StringTable.ResolveString(18835061) & variablesGlobales.CurrentSession.serie_pinpad, StringTable.ResolveString(18822864), StringTable.ResolveString(18818204), StringTable.ResolveString(18818222), StringTable.ResolveString(18811711))
                        ElseIf datos.Contains(StringTable.ResolveString(18835200)) Then

                            AppHelpers.SendAlert(StringTable.ResolveString(18834761) & Mid(datos, 44, 10) & StringTable.ResolveString(18835061) & variablesGlobales.CurrentSession.serie_pinpad, StringTable.ResolveString(18822864), StringTable.ResolveString(18818204), StringTable.ResolveString(18818222), StringTable.ResolveString(18811711))

                        Else
                            AppHelpers.SendAlert(StringTable.ResolveString(18834761) & datos & StringTable.ResolveString(18835061) & variablesGlobales.CurrentSession.serie_pinpad, StringTable.ResolveString(18822864), StringTable.ResolveString(18818204), StringTable.ResolveString(18818222), StringTable.ResolveString(18811711))


                        End If
                        AppHelpers.ShowError(StringTable.ResolveString(18834703), String.Empty)

                    End If
                End If
                Return True
            End If

        Next
        ' When no port answers, 0 is stored as the port name. WaitForPinpadPort then scans again.
        AppSettings.IniValue(StringTable.ResolveString(18835430), 0)
        Return False

    End Function
    ''' <summary>
    ''' envia comandos al pinpad y devuelve su respuesta
    ''' </summary>
    ''' <param name="comando">comando a enviar</param>
    Public Shared Function SendAndReadResponse(ByVal comando As Object) As String
        ' The buffer is cleared before ConfigurePort, so an earlier reply cannot be mistaken for
        ' the answer to this probe.
        Try
            ResponseBuffer.Clear()

            'Checamos el puerto
            If ConfigurePort() = False Then
                Return String.Empty
            End If
            'Adicionamos los eventos
            If PortScanAttempts >= 1 Then
                If variablesGlobales.PinPadPort.IsOpen Then
                    'Limpiamos buffer
                    ReadIncomingBytes()
                    ResponseBuffer.Clear()
                End If

            End If
            AddHandler variablesGlobales.PinPadPort.DataReceived, AddressOf ReadIncomingBytes

            'Enviarmos el texto
            variablesGlobales.PinPadPort.Write(AppHelpers.HexToAscii(comando))

            'Esperamos respuesta
            Dim outTime As Date = DateTime.Now.AddSeconds(3)
            ' Polls every 0.2 s for up to 3 s until the buffer starts with either of two expected
            ' prefixes.
            While Not BufferedResponse().StartsWith(StringTable.ResolveString(18834850)) And Not BufferedResponse().StartsWith(StringTable.ResolveString(18834861)) And DateTime.Now < outTime
                AppHelpers.Wait(0.2)
            End While
            ' Determine whether the condv event was received
            If BufferedResponse().StartsWith(StringTable.ResolveString(18834850)) Or BufferedResponse().StartsWith(StringTable.ResolveString(18834861)) Then
                ' Only a recognised reply receives the fixed frame in return, written straight to
                ' the port without a log entry.
                variablesGlobales.PinPadPort.Write(AppHelpers.HexToAscii(StringTable.ResolveString(18830114)))

            End If
            'Desconectar eventos
            RemoveHandler variablesGlobales.PinPadPort.DataReceived, AddressOf ReadIncomingBytes

            ' The port is always closed after a probe, and OpenPort later reopens it through
            ' ConfigurePort.
            If variablesGlobales.PinPadPort.IsOpen Then variablesGlobales.PinPadPort.Close()


            If BufferedResponse().StartsWith(StringTable.ResolveString(18835282)) Then
                Return Mid(BufferedResponse(), 3)
            End If

            ' After a timeout the result is whatever partial data arrived, or empty text if
            ' nothing came.
            Return BufferedResponse()

        Catch ex As Exception
            AppHelpers.ShowError(String.Empty, ex.ToString)
            ' Errors, including a failed write, give empty text, which FindPinpadPort treats as no
            ' answer on that port.
            Return String.Empty
        End Try

    End Function
    ''' <summary>
    ''' Configura e inicializa el puerto
    ''' </summary>
    Public Shared Function ConfigurePort() As Boolean
        'Configuraciones iniciales para manipulacion pinpad
        Try
            With variablesGlobales.PinPadPort
                ' The port is closed first because SerialPort does not allow PortName to change
                ' while the port is open.
                If .IsOpen Then .Close()
                ' Uses the name that FindPinpadPort last saved.
                .PortName = AppSettings.IniValue(StringTable.ResolveString(18835430))
                ' The port runs at 19200 baud with 8 data bits, 1 stop bit, no parity, no
                ' handshake and DTR off.
                .BaudRate = 19200
                .DataBits = 8
                .StopBits = IO.Ports.StopBits.One
                .Parity = IO.Ports.Parity.None
                .DtrEnable = False
                .Handshake = IO.Ports.Handshake.None
                .ReadBufferSize = 2048
                .WriteBufferSize = 1024
                ' A write that blocks for more than 500 ms throws a TimeoutException, which the
                ' callers' Try blocks catch and show.
                .WriteTimeout = 500
                ' This encoding turns the characters produced by HexToAscii into bytes, so byte
                ' values above 127 depend on the system's default encoding.
                .Encoding = System.Text.Encoding.Default
                .Open()
            End With
            Return True
        Catch ex As Exception
            ' Any failure here, such as a missing or busy port, is logged and returns False instead
            ' of throwing.
            AppHelpers.ShowError(String.Empty, ex.ToString)
            ' Assigning to the function name sets the return value, so the method falls through to
            ' End Function and returns False.
            ConfigurePort = False
        End Try
    End Function


    ''' <summary>
    ''' Sends a fixed command through ExchangeMessage. When the reply starts with the expected
    ''' prefix, characters 17–32 (Mid start 17, length 16) are returned; any other reply gives empty
    ''' text.
    ''' </summary>
    Public Shared Function ReadCardSerial() As String
        ReadCardSerial = (ExchangeMessage(ResourceStrings.TertiaryText))
        If ReadCardSerial.StartsWith(StringTable.ResolveString(18834878)) Then Return Mid(ReadCardSerial, 17, 16)
        Return String.Empty
    End Function
    ''' <summary>
    ''' Finds the first occurrence of the tag and reads the two characters just before it as a
    ''' length, using the same string-table prefix as HexToDecimalString. The length is doubled into
    ''' a character count, and the token is taken starting at the tag itself. For example, a tag at
    ''' position 11 whose preceding characters give 20 yields 40 characters from position 11. The
    ''' tag must be at position 3 or later, because Mid throws on a start below 1.
    ''' </summary>
    Public Shared Function ExtractTokenE2(ByVal buffer As String) As Boolean
        Dim pos, longitud As Integer
        If buffer.Contains(StringTable.ResolveString(18834509)) Then
            pos = InStr(buffer, StringTable.ResolveString(18834509))
            longitud = CInt(StringTable.ResolveString(18834530) & Mid(buffer, pos - 2, 2)) * 2
            principal.CurrentTransaction.tokenE2 = Mid(buffer, pos, longitud)

            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Runs exactly the same steps as ExtractTokenE2, with the same tag, and writes the same
    ''' tokenE2 field.
    ''' </summary>
    Public Shared Function ExtractTokenE2Fallback(ByVal buffer As String) As Boolean
        Dim pos, longitud As Integer
        If buffer.Contains(StringTable.ResolveString(18834509)) Then
            pos = InStr(buffer, StringTable.ResolveString(18834509))
            longitud = CInt(StringTable.ResolveString(18834530) & Mid(buffer, pos - 2, 2)) * 2
            principal.CurrentTransaction.tokenE2 = Mid(buffer, pos, longitud)

            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' pide al pinpad siguientes lecturas a realizar 
    ''' </summary>
    Public Shared Function ProcessCardPayment() As Boolean
        My.Forms.DraroDex.ProgressLabel.Text = StringTable.ResolveString(18817805)

        ' The form is resized and the reader image shown only when the session's cat flag is
        ' False.
        If variablesGlobales.CurrentSession.cat = False Then
            My.Forms.DraroDex.ClientSize = New Size(485, 278)
            My.Forms.DraroDex.ProgressLabel.Left = (My.Forms.DraroDex.ClientSize.Width / 2) - (My.Forms.DraroDex.ProgressLabel.Width / 2)
            My.Forms.DraroDex.TerminalPicture.Image = ImageResources.CardReaderImage()
            My.Forms.DraroDex.TerminalPicture.TabStop = False
            My.Forms.DraroDex.GifPicture.TabStop = True
            My.Forms.DraroDex.TerminalPicture.Size = New Size(164, 119)
            My.Forms.DraroDex.TerminalPicture.Location = New System.Drawing.Point(156, 152)
            My.Forms.DraroDex.TerminalPicture.Visible = True
        End If

        AppHelpers.Wait(0.02)

        ' The frame fields are a fixed part, the transaction date formatted in two ways (each
        ' behind the same prefix), the plan type and the amount.
        Dim espares As String = StringTable.ResolveString(18834539)
        Dim dia As String = StringTable.ResolveString(18810974) & principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18810981))
        Dim fec As String = StringTable.ResolveString(18810974) & principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18811847))
        ' The amount is converted to cents and written as 8 padded hex digits. For example, 125.50
        ' becomes 12550, which is 3106 in hex and gives "00003106". Convert.ToInt64 rounds to the
        ' nearest whole number, with ties going to the even one.
        Dim monto As String = StringTable.ResolveString(18834548) & Hex(System.Convert.ToInt64(principal.CurrentTransaction.importe * 100)).PadLeft(8, "0"c)
        Dim tipo_pago As String = StringTable.ResolveString(18834435)

        ' Two plan codes map to each of the two suffixes. An unknown plan shows an error, but the
        ' frame is still sent with no suffix.
        Select Case principal.CurrentTransaction.tipoPlan
            Case StringTable.ResolveString(18814644)
                tipo_pago &= StringTable.ResolveString(18814233)
            Case StringTable.ResolveString(18814233)
                tipo_pago &= StringTable.ResolveString(18814233)
            Case StringTable.ResolveString(18821890)
                tipo_pago &= StringTable.ResolveString(18814052)
            Case StringTable.ResolveString(18811871)
                tipo_pago &= StringTable.ResolveString(18814052)
            Case Else
                AppHelpers.ShowError(StringTable.ResolveString(18834446), String.Empty)

        End Select

        Dim comando As String = StringTable.ResolveString(18834495) & espares & dia & fec & tipo_pago & monto & StringTable.ResolveString(18834636)
        ' The checksum covers the whole command. ExchangeMessage later adds the leading marker
        ' outside the checksum.
        comando &= ComputeXorChecksum(comando)
        Dim horaInicio As Date = DateTime.Now
        ' If IntentosLectura is 0 or less, no attempt is made and the method goes straight to the
        ' fallback cause at the end.
        For intento As Integer = 1 To variablesGlobales.CurrentSession.IntentosLectura
            principal.CurrentTransaction.respuestaC51 = ExchangeMessage(comando)
            ' Hex characters 9–12 of the reply are decoded into the status text. A reply shorter
            ' than 12 characters makes Substring throw, and this method has no handler for that.
            principal.CurrentTransaction.statusRespuestaC51 = AppHelpers.HexToAscii(principal.CurrentTransaction.respuestaC51.Substring(8, 4))

            'Si a los 5 minutos no ha habido respuesta, abortar
            If DateDiff(DateInterval.Minute, horaInicio, DateTime.Now) >= 5 Then
                principal.CurrentTransaction.statusRespuestaC51 = StringTable.ResolveString(18830114)
            End If
            ' Cases that return end the attempts. Cases without a Return record a cause and let
            ' the loop send the command again.
            Select Case principal.CurrentTransaction.statusRespuestaC51
                Case StringTable.ResolveString(18814644)
                    'Aprobado
                    principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18811466)

                    ' The issuer length is two hex characters 4 positions after the tag, doubled
                    ' into a character count, and the issuer text starts 6 positions after the
                    ' tag. If the tag is missing, InStr gives 0, so positions 4–5 and 6 onward are
                    ' read instead.
                    Dim longitudEmisor As Integer = HexToDecimalString(Mid(principal.CurrentTransaction.respuestaC51, InStr(principal.CurrentTransaction.respuestaC51, StringTable.ResolveString(18834621)) + 4, 2)) * 2
                    Dim emisorHex As String = Mid(principal.CurrentTransaction.respuestaC51, InStr(principal.CurrentTransaction.respuestaC51, StringTable.ResolveString(18834621)) + 6, longitudEmisor)
                    ' The hex is empty when the length is zero or lies beyond the end of the
                    ' reply. The alternative tag is then used, with offsets 8 and 10.
                    If emisorHex <> String.Empty Then
                        principal.CurrentTransaction.emisor = AppHelpers.HexToAscii(emisorHex)

                    Else
                        Dim longitudEmisorAlterno As Integer = HexToDecimalString(Mid(principal.CurrentTransaction.respuestaC51, InStr(principal.CurrentTransaction.respuestaC51, StringTable.ResolveString(18834248)) + 8, 2)) * 2
                        Dim emisorHexAlterno As String = Mid(principal.CurrentTransaction.respuestaC51, InStr(principal.CurrentTransaction.respuestaC51, StringTable.ResolveString(18834248)) + 10, longitudEmisorAlterno)
                        principal.CurrentTransaction.emisor = AppHelpers.HexToAscii(emisorHexAlterno)

                    End If
                    principal.CurrentTransaction.causaDenegada = String.Empty
                    Return True

                Case StringTable.ResolveString(18814289)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18834267)
                    Return False

                ' Only the cause is recorded here, so the next attempt runs with this cause kept.
                Case StringTable.ResolveString(18814330)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18834294)

                    'Al dar TIMEOUT, el pinpad parece regresar en modo comando
                Case StringTable.ResolveString(18830114)
                    principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18834207)

                    My.Forms.DraroDex.InstructionLabel.Text = StringTable.ResolveString(18834222)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18834397)

                    ' Before failing, a command is sent and then fixed data through the three-step
                    ' SendTransactionData handshake. The results of both calls are ignored.
                    ExchangeMessage(StringTable.ResolveString(18812160))
                    SendTransactionData(StringTable.ResolveString(18812393))
                    Return False

                Case StringTable.ResolveString(18834314)
                    principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18834323)
                    My.Forms.DraroDex.InstructionLabel.Text = StringTable.ResolveString(18834358)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18834358)
                    ' Retries until the last attempt, then sends a command and stores its reply in
                    ' C54FinalPinPad.
                    If intento = variablesGlobales.CurrentSession.IntentosLectura Then
                        principal.CurrentTransaction.C54FinalPinPad = ExchangeMessage(StringTable.ResolveString(18812160))
                        Return False
                    End If

                Case StringTable.ResolveString(18839226)
                    principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18811433)
                    principal.CurrentTransaction.emisor = String.Empty
                    Return True

                Case StringTable.ResolveString(18838869)
                    principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18834009)
                    principal.CurrentTransaction.emisor = String.Empty
                    ' A card read that succeeds with the issuer left empty; the read mode changes
                    ' when the reply contains a fixed marker.
                    If principal.CurrentTransaction.respuestaC51.Contains(StringTable.ResolveString(18834021)) Then
                        principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18811408)

                    End If

                    Return True

                ' The read mode and cause are set and the loop retries.
                Case StringTable.ResolveString(18838838)
                    principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18834042)
                    My.Forms.DraroDex.InstructionLabel.Text = StringTable.ResolveString(18833933)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18834042)

                Case StringTable.ResolveString(18823207)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18833972)
                    Return False

                Case StringTable.ResolveString(18838993)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18834131)
                    Return False

                Case StringTable.ResolveString(18838916)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18834153)
                    Return False

                Case StringTable.ResolveString(18834057)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18834070)
                    Return False

                ' The message is shown and the command is sent again on the next attempt.
                Case StringTable.ResolveString(18813970)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18834103)
                    My.Forms.DraroDex.InstructionLabel.Text = StringTable.ResolveString(18833736)
                    AppHelpers.ShowError(StringTable.ResolveString(18833736), String.Empty)

                Case StringTable.ResolveString(18813731)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18833768)
                    Return False

                Case StringTable.ResolveString(18813934)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18833666)
                    Return False

                Case StringTable.ResolveString(18833695)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18833700)
                    Return False

                Case StringTable.ResolveString(18813943)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18833724)
                    Return False

                Case StringTable.ResolveString(18813859)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18833886)
                    Return False

                Case StringTable.ResolveString(18813513)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18833805)
                    Return False

                Case StringTable.ResolveString(18833828)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18833837)
                    Return False

                Case StringTable.ResolveString(18813478)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18833487)
                    Return False

                Case StringTable.ResolveString(18813487)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18833533)
                    AppHelpers.ShowError(StringTable.ResolveString(18833459), String.Empty)
                    Return False

                Case StringTable.ResolveString(18833630)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18833639)
                    Return False

                Case StringTable.ResolveString(18833662)
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18830580)
                    Return False

                ' Any status not listed becomes the denial cause word for word.
                Case Else
                    principal.CurrentTransaction.causaDenegada = principal.CurrentTransaction.statusRespuestaC51
                    Return False

            End Select
        Next

        'Cancelar, time out del pinpad
        If principal.CurrentTransaction.causaDenegada = String.Empty Then
            principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18833543)
        End If
        Return False

    End Function

    Public Shared Function ValidateToken() As String
        ' VB treats a Nothing string as equal to empty text, so each check catches both, and Or
        ' evaluates both sides without failing.
        If (IsNothing(principal.CurrentTransaction.tokenET) Or principal.CurrentTransaction.tokenET = String.Empty) Then
            Return StringTable.ResolveString(18833573)
        End If

        ' The frame is built like SendTransactionData's data frame: prefix, hex of the token,
        ' suffix, marker in front and checksum at the end.
        Dim trama As String = StringTable.ResolveString(18837332) & AppHelpers.AsciiToHex(principal.CurrentTransaction.tokenET) & StringTable.ResolveString(18814233)
        trama = StringTable.ResolveString(18814330) & trama & ComputeXorChecksum(trama)

        Dim lect_pinpad As String = ExchangeMessage(trama)
        ' One of two fixed results is returned, depending on whether the reply contains a fixed
        ' substring.
        If lect_pinpad.Contains(StringTable.ResolveString(18837345)) Then
            Return StringTable.ResolveString(18837366)

        End If
        Return StringTable.ResolveString(18837266)

    End Function


    ''' <summary>
    ''' determina si la trama es valida, comparando los bytes de validacion LRC
    ''' </summary>
    ''' <param name="Lectura_pinpad">trama leida del pinpad</param>
    Public Shared Function VerifyFrameChecksum(ByVal Lectura_pinpad As String) As Boolean
        ' Handles two frame layouts. The first skips 4 leading characters and the second skips 2;
        ' in both, the last two characters are the received checksum. For a 16-character frame,
        ' the first layout checks characters 5–14 against 15–16, and the second checks 3–14.
        If Lectura_pinpad.Trim.StartsWith(StringTable.ResolveString(18835282)) Then
            Dim texto, checksumRecibido, checksumCalculado As String
            texto = Mid(Lectura_pinpad.Trim, 5, Lectura_pinpad.Length - 6)
            checksumRecibido = Mid(Lectura_pinpad.Trim, Lectura_pinpad.Length - 1, 2)
            checksumCalculado = ComputeXorChecksum(texto)
            If checksumRecibido = checksumCalculado Then
                Return True
            Else
                Return False
            End If

        ElseIf Lectura_pinpad.Trim.StartsWith(StringTable.ResolveString(18814330)) Then
            Dim texto, checksumRecibido, checksumCalculado As String
            texto = Mid(Lectura_pinpad.Trim, 3, Lectura_pinpad.Length - 4)
            checksumRecibido = Mid(Lectura_pinpad.Trim, Lectura_pinpad.Length - 1, 2)
            checksumCalculado = ComputeXorChecksum(texto)
            If checksumRecibido = checksumCalculado Then
                Return True
            Else
                Return False
            End If
        Else
            ' A frame that starts with neither marker is rejected without a checksum test.
            Return False
        End If

    End Function

    ''' <summary>
    ''' aplica la funcion xor
    ''' </summary>
    ''' <param name="tramaHex">cadena a validar</param>
    Public Shared Function ComputeXorChecksum(ByVal tramaHex As String) As String
        ' Removes a string-table substring from the hex text, turns each pair of hex digits into a
        ' character, XORs all the byte values and formats the result with the same format used for
        ' received bytes. For example, "4142" gives 0x41 XOR 0x42 = 0x03. Input of odd length
        ' makes the last Substring throw.
        Dim validador As Integer = 0
        Dim digitos As String = tramaHex
        If tramaHex <> String.Empty Then digitos = tramaHex.Replace(StringTable.ResolveString(18823757), String.Empty)
        Dim caracteres As String
        'get ascci code of tramaHex
        For i As Integer = 0 To digitos.Length - 1 Step 2
            caracteres += Convert.ToChar(Integer.Parse(digitos.Substring(i, 2), System.Globalization.NumberStyles.HexNumber))

        Next

        For Each c As Char In caracteres
            ' Each character came from two hex digits, so its value is at most 255 and fits
            ' Convert.ToByte.
            validador = validador Xor Convert.ToByte(c)

        Next

        Return validador.ToString(StringTable.ResolveString(18830405))
    End Function


    ''' <summary>
    ''' Parses the hex text with the string-table prefix through CInt and returns the value as
    ''' decimal text. Callers such as ProcessCardPayment multiply this result, which depends on VB's
    ''' implicit string-to-number conversion. Empty input returns empty text.
    ''' </summary>
    Public Shared Function HexToDecimalString(ByVal hexTexto As String) As String

        If hexTexto.Length > 0 Then
            Return CStr(CInt(StringTable.ResolveString(18834530) & hexTexto))
        Else
            Return String.Empty
        End If
    End Function

End Class
