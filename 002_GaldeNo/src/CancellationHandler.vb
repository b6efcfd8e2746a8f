''' <summary>
''' Runs a card cancellation for the transaction in principal.CurrentTransaction, which every method
''' here reads and writes as shared state instead of passing values along. ProcessCancellation sets
''' the order: operator login, pinpad card read, parsing and card-number check, building the ISO
''' message, sending it to the host, then turning the host reply into the C54FinalECR string for the
''' ECR. Every failing step sets status to Concluida and returns False, and only the full path sets
''' imprimirTicket. BuildIsoReversal relies on GetEntryModeCode, BuildTerminalDataField and
''' BuildTerminalInfo, while ProcessReversalResponse relies on ParseAuthorizationReply,
''' SendPinPadQuery and BuildEcrResponse. RunTransactionLoop resends the serialized transaction to a
''' server until the reply carries a closing prefix.
''' </summary>
Public NotInheritable Class CancellationHandler
    ''' <summary>
    ''' Set only in ParseCardResponse and read by ProcessCancellation. If ParseCardResponse fails
    ''' before setting it, the value left from an earlier card remains, but ProcessCancellation has
    ''' already returned by then.
    ''' </summary>
    Public Shared CardNumberMatches As Boolean = False

    ''' <summary>
    ''' Returns True only when every step succeeds and the host reply is parsed. Each earlier exit
    ''' leaves causaDenegada as set by the step that failed.
    ''' </summary>
    Public Shared Function ProcessCancellation() As Boolean
        ' These defaults come before any step, so an early exit leaves imprimirTicket False and
        ' C54FinalECR at the PosML value. The send-failure branch below is the only path that
        ' changes C54FinalECR to a different fixed value.
        DraroDex.ProgressLabel.Text = StringTable.ResolveString(18817805)
        principal.CurrentTransaction.imprimirTicket = False
        principal.CurrentTransaction.C54FinalECR = constante.SetC54_5000.AutorizadoBandaOchipPosML

        If Not (ConfirmTransaction()) Then
            principal.CurrentTransaction.status = constante.Status.Concluida
            Return False
        End If

        ' When the pinpad read fails, a fixed table message is sent to the pinpad before the
        ' transaction is concluded. The parse-failure branch below sends the same message.
        If Not (PinpadSerialLink.ProcessCardPayment()) Then
            PinpadSerialLink.SendTransactionData(StringTable.ResolveString(18812393))
            principal.CurrentTransaction.status = constante.Status.Concluida
            Return False
        End If

        If Not (ParseCardResponse()) Then
            principal.CurrentTransaction.status = constante.Status.Concluida
            PinpadSerialLink.SendTransactionData(StringTable.ResolveString(18812393))
            Return False
        End If

        ' ParseCardResponse has just set this flag for the current card, so a leftover value is
        ' never read here.
        If CardNumberMatches Then
            ' BuildIsoReversal returns the String "True", which CBool converts. It has no Try
            ' block, so an exception inside it leaves this method as an exception and no status is
            ' set.
            If Not CBool(BuildIsoReversal()) Then
                principal.CurrentTransaction.status = constante.Status.Concluida
                Return False
            End If

            ' Only this failure path switches C54FinalECR to the AutorizadoBandaOchipPOS value
            ' after logging.
            If Not (SendIsoReversal()) Then
                AppHelpers.WriteLog(StringTable.ResolveString(18817852), String.Empty)
                principal.CurrentTransaction.status = constante.Status.Concluida
                principal.CurrentTransaction.C54FinalECR = constante.SetC54_5000.AutorizadoBandaOchipPOS
                Return False
            End If

            ' If ProcessReversalResponse reached BuildEcrResponse, C54FinalECR already holds the
            ' built answer when this branch runs.
            If Not (ProcessReversalResponse()) Then
                AppHelpers.WriteLog(StringTable.ResolveString(18817852), String.Empty)
                principal.CurrentTransaction.status = constante.Status.Concluida
                Return False
            End If

            principal.CurrentTransaction.imprimirTicket = True
            Return True
        Else
            ' On a card-number mismatch, ParseCardResponse has already written the denial cause.
            ' This branch only concludes the transaction and falls through to Return False.
            principal.CurrentTransaction.status = constante.Status.Concluida
            principal.CurrentTransaction.C54FinalECR = constante.SetC54_5000.AutorizadoBandaOchipPosML
        End If

        Return False
    End Function

    ''' <summary>
    ''' Parses the pinpad reply in respuestaC51 into card number, holder name, tokens and CAT level.
    ''' A mismatched card still returns True; ProcessCancellation reads CardNumberMatches to decide.
    ''' Any exception becomes a fixed denial cause and False.
    ''' </summary>
    Public Shared Function ParseCardResponse() As Boolean
        Try
            DraroDex.ProgressLabel.Text = StringTable.ResolveString(18811916)

            DraroDex.InstructionLabel.Text = String.Empty

            ' A reply starting with "9002" is treated as a rejection. Characters 9–12 only choose
            ' whether a specific denial cause is written. CardNumberMatches is left unchanged.
            If (principal.CurrentTransaction.respuestaC51.StartsWith("9002")) Then
                If Mid(principal.CurrentTransaction.respuestaC51, 9, 4) = StringTable.ResolveString(18812098) Then
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18817975)
                End If
                Return False
            End If

            Dim respuestaSplit() As String
            ' At least three parts are needed: part 1 from its third character is the card number,
            ' and part 2 from its third character is the hex holder name. A shorter split throws
            ' IndexOutOfRangeException, which the Catch below handles.
            respuestaSplit = Split(principal.CurrentTransaction.respuestaC51, StringTable.ResolveString(18812152))

            If principal.CurrentTransaction.numTarjeta <> Mid(respuestaSplit(1), 3) Then
                CardNumberMatches = False
                principal.CurrentTransaction.causaDenegada = "Tarjeta inválida, no corresponde a TOKENIZACIÓN"
            Else
                CardNumberMatches = True
            End If

            principal.CurrentTransaction.titularTarjeta = AppHelpers.HexToAscii(Mid(respuestaSplit(2), 3))
            principal.CurrentTransaction.titularTarjeta = AppHelpers.ApplyFormat("tin2", principal.CurrentTransaction.titularTarjeta)

            Dim respuestaC51 As String

            ' Token searches run on an ASCII-decoded copy, while respuestaC51 keeps the raw reply
            ' used by the other checks below.
            respuestaC51 = AppHelpers.HexToAscii(principal.CurrentTransaction.respuestaC51)
            ' Takes 70 characters starting at the first "ES". If "ES" is absent, InStr returns 0,
            ' and Mid with start 0 throws ArgumentException, which ends in the Catch.
            principal.CurrentTransaction.tokenES = Mid$(respuestaC51, InStr(respuestaC51, "ES", CompareMethod.Binary), 10 + 60)

            ' A bare "EY" stores just the marker. "EYA" stores a length-driven slice. When neither
            ' appears, tokenEY keeps whatever value it already had.
            If respuestaC51.Contains("EY") And Not respuestaC51.Contains("EYA") Then
                principal.CurrentTransaction.tokenEY = "EY"
            ElseIf respuestaC51.Contains("EYA") Then
                ' The five characters starting four after "EYA" are converted to Integer, and
                ' non-numeric text throws. For example, with "EYA" at 10 and "00020" at 14–18, the
                ' slice is 30 characters from position 10 (20+4+6).
                Dim longitud As Integer = Mid(respuestaC51, InStr(respuestaC51, "EYA", CompareMethod.Binary) + 4, 5)
                principal.CurrentTransaction.tokenEY = Mid(respuestaC51, InStr(respuestaC51, "EYA", CompareMethod.Binary), longitud + 4 + 6)
            End If

            ' Same rule as the EY block for the "EZ" and "EZA" markers, stored in tokenEZ.
            If respuestaC51.Contains("EZ") And Not respuestaC51.Contains("EZA") Then
                principal.CurrentTransaction.tokenEZ = "EZ"
            ElseIf respuestaC51.Contains("EZA") Then
                Dim longitud As Integer = Mid(respuestaC51, InStr(respuestaC51, "EZA", CompareMethod.Binary) + 4, 5)
                principal.CurrentTransaction.tokenEZ = Mid(respuestaC51, InStr(respuestaC51, "EZA", CompareMethod.Binary), longitud + 4 + 6)
            End If

            ' Called only after the number, holder and tokens are filled.
            AppHelpers.StoreCardData()

            ' The two characters just before the marker decide the level. On a match nivelCAT
            ' becomes 1; otherwise it keeps the value ConfirmTransaction set.
            If principal.CurrentTransaction.respuestaC51.Contains(StringTable.ResolveString(18811655)) Then
                Dim auxNivelCAT As String = Mid(principal.CurrentTransaction.respuestaC51, InStr(principal.CurrentTransaction.respuestaC51, StringTable.ResolveString(18811655), CompareMethod.Binary) - 2, 2)
                If auxNivelCAT = StringTable.ResolveString(18814330) Then
                    principal.CurrentTransaction.nivelCAT = 1
                End If
            End If

            Return True
        Catch ex As Exception
            ' The exception text is kept both hex-encoded in exMSG and in plain form in the log.
            principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18817551)
            principal.CurrentTransaction.exMSG = AppHelpers.AsciiToHex(ex.ToString)
            AppHelpers.WriteLog(String.Empty, ex.ToString)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Shows the login dialog modally and continues only when variablesGlobales.IsLogged is set
    ''' after it closes. It then picks nivelCAT and resets C54FinalECR.
    ''' </summary>
    Public Shared Function ConfirmTransaction() As Boolean
        Try
            LoginForm.ShowDialog()

            If Not (variablesGlobales.IsLogged) Then
                principal.CurrentTransaction.causaDenegada = "adfa"
                Return False
            End If

            DraroDex.TitleLabel.Text = StringTable.ResolveString(18817740)

            AppHelpers.Wait(0.01)

            ' The self-service flag is checked first. Otherwise the amount decides: importe 250.00
            ' takes the second value and 250.01 the third.
            If principal.CurrentTransaction.terminalAutoAtendida = StringTable.ResolveString(18812020) Then
                principal.CurrentTransaction.nivelCAT = StringTable.ResolveString(18812020)
            ElseIf principal.CurrentTransaction.importe <= 250D Then
                principal.CurrentTransaction.nivelCAT = StringTable.ResolveString(18812028)
            Else
                principal.CurrentTransaction.nivelCAT = StringTable.ResolveString(18811908)
            End If

            principal.CurrentTransaction.C54FinalECR = constante.SetC54_5000.AutorizadoBandaOchipPosML


            Return True

        Catch ex As Exception

            principal.CurrentTransaction.causaDenegada = "Ocurrió un error en los servidores"
            principal.CurrentTransaction.exMSG = AppHelpers.AsciiToHex(ex.ToString)
            AppHelpers.WriteLog(String.Empty, ex.ToString)

        End Try

        Return False
    End Function

    ''' <summary>
    ''' Fills an array indexed by ISO field number (0–129) and packs it. Unset entries stay Nothing.
    ''' The result goes to ISOdevolucion for SendIsoReversal. The String return is "True" on every
    ''' path that reaches the end.
    ''' </summary>
    Public Shared Function BuildIsoReversal() As String
        Dim dataFields(0 To 129) As String, empaquetador As New FieldPacker

        ' Field 23 takes the two characters six past "DF018", left-padded to three: "01" becomes
        ' "001".
        If principal.CurrentTransaction.respuestaC51.Contains("DF018") Then
            dataFields(023) = Mid(principal.CurrentTransaction.respuestaC51, InStr(principal.CurrentTransaction.respuestaC51, "DF018", CompareMethod.Binary) + 6, 2).PadLeft(3, "0")
        End If

        ' Field 55 is set only for PICC reads and only when ExtractTokenE2 returns True; it then
        ' hex-decodes tokenE2.
        If principal.CurrentTransaction.ModoLectura = "PICC" AndAlso PinpadSerialLink.ExtractTokenE2(principal.CurrentTransaction.respuestaC51) Then
            dataFields(55) = AppHelpers.HexToAscii(principal.CurrentTransaction.tokenE2)
        End If

        dataFields(003) = constante.TipoTransaccion
        ' The amount goes in cents over 12 digits: 123.45 becomes 12345 and then "000000012345".
        ' Convert.ToInt64 rounds any fraction of a cent to the nearest value, ties to even.
        dataFields(004) = Convert.ToInt64(principal.CurrentTransaction.importe * 100).ToString.PadLeft(12, "0")
        ' Only field 7 is shifted back by diferenciaHoraria hours. With an offset of 6, 14:30
        ' becomes 08:30, while fields 12, 13 and 17 keep the unshifted 14:30 date.
        dataFields(007) = principal.CurrentTransaction.fechaCancelacion.AddHours(-variablesGlobales.CurrentSession.diferenciaHoraria).ToString("MMddHHmmss")
        dataFields(011) = principal.CurrentTransaction.id_systemTraceNumber.ToString.PadLeft(6, "0")
        dataFields(012) = principal.CurrentTransaction.fechaCancelacion.ToString("HHmmss")
        dataFields(013) = principal.CurrentTransaction.fechaCancelacion.ToString("MMdd")
        dataFields(017) = principal.CurrentTransaction.fechaCancelacion.ToString("MMdd")
        dataFields(022) = GetEntryModeCode()
        dataFields(032) = constante.AdquirientePorOmisión
        ' The transaction id is padded to 11 digits after the constant prefix, so 42 becomes
        ' "00000000042".
        dataFields(037) = constante.ReferenciaRetrieval12LetrasBlanco & principal.CurrentTransaction.id_transaccion.ToString.PadLeft(11, "0")
        dataFields(041) = principal.CurrentTransaction.terminal.ToString.PadLeft(8, "0") & StringTable.ResolveString(18811876)
        ' The affiliation is right-padded with spaces to 19. Longer values are not cut.
        dataFields(048) = principal.CurrentTransaction.numAfiliacion.PadRight(19, " ") & StringTable.ResolveString(18811895)
        dataFields(049) = constante.cve_mod_moneda
        dataFields(063) = BuildTerminalDataField()

        ' The message type comes before the packed fields, and the whole message is hex-encoded.
        principal.CurrentTransaction.ISOdevolucion = AppHelpers.AsciiToHex(constante.MesnajeType_5000 & empaquetador.Pack(dataFields, StringTable.ResolveString(18811788)))

        Return True

    End Function

    ''' <summary>
    ''' Gives the field 22 entry mode. For PICC, "DF011" is tested before "DF012". CHIP, MSR and any
    ''' other mode each map to a fixed value.
    ''' </summary>
    Public Shared Function GetEntryModeCode() As String
        If principal.CurrentTransaction.ModoLectura = "PICC" Then
            If principal.CurrentTransaction.respuestaC51.Contains("DF011") Then
                Return constante.SetDataFields_022.Banda
            ElseIf principal.CurrentTransaction.respuestaC51.Contains("DF012") Then
                Return constante.SetDataFields_022.Ochip
            Else
                ' Uses the two characters six past "DF016" plus a suffix. If "DF016" is absent,
                ' InStr returns 0, and characters 6–7 of the reply are used.
                Return Mid(principal.CurrentTransaction.respuestaC51, InStr(principal.CurrentTransaction.respuestaC51, "DF016", CompareMethod.Binary) + 6, 2) & StringTable.ResolveString(18812020)
            End If
        ElseIf principal.CurrentTransaction.ModoLectura = "CHIP" Then
            Return StringTable.ResolveString(18811427)
        ElseIf principal.CurrentTransaction.ModoLectura = "MSR" Then
            Return constante.SetDataFields_022.Proximidad
        End If
        Return StringTable.ResolveString(18811598)
    End Function

    ''' <summary>
    ''' Builds field 63: a length header, then the terminal info and the card tokens. The token set
    ''' and header tag depend on the read mode.
    ''' </summary>
    Public Shared Function BuildTerminalDataField() As String

        Dim cadena As String, segmento_inicial As String, segCount As String, tokenEprime As String

        Dim Len_Adicional As String = constante.longitud_5000

        ' Self-service terminals swap the default additional length for a table value.
        If principal.CurrentTransaction.terminalAutoAtendida = StringTable.ResolveString(18811711) Then
            Len_Adicional = StringTable.ResolveString(18811604)
        End If


        segmento_inicial = constante.ServCorreo51 & Len_Adicional


        ' PICC reads leave out tokenEY and use the first Eprime tag; other modes include tokenEY
        ' and use the second tag.
        If principal.CurrentTransaction.ModoLectura = "PICC" Then
            cadena = constante.Set051_UnCampoAdata & segmento_inicial & BuildTerminalInfo() & principal.CurrentTransaction.tokenES & principal.CurrentTransaction.tokenEZ
            tokenEprime = constante.TagTokneEprime_primera
        Else
            cadena = constante.Set051_UnCampoAdata & segmento_inicial & BuildTerminalInfo() & principal.CurrentTransaction.tokenES & principal.CurrentTransaction.tokenEY & principal.CurrentTransaction.tokenEZ
            tokenEprime = constante.TagTokneEprime_segunda
        End If

        ' The header length is the body length plus 12, padded to five digits: a 188-character
        ' body gives "00200".
        segCount = constante.DatosCadena & tokenEprime & (12 + cadena.Length).ToString.PadLeft(5, "0")
        cadena = segCount & cadena

        Return cadena

    End Function

    ''' <summary>
    ''' Concatenates the terminal flags, the read mode and nivelCAT. It relies on ConfirmTransaction
    ''' and ParseCardResponse having set nivelCAT first.
    ''' </summary>
    Public Shared Function BuildTerminalInfo() As String
        Dim ModoLectura As String = ""

        If principal.CurrentTransaction.ModoLectura = "PICC" Then
            ModoLectura = StringTable.ResolveString(18811711)
        Else
            ModoLectura = StringTable.ResolveString(18812028)
        End If

        Dim SegundoCAT As String
        SegundoCAT = StringTable.ResolveString(18811549)

        Dim CAT As String
        CAT = StringTable.ResolveString(18812020)

        ' The self-service flag replaces both CAT values together.
        If principal.CurrentTransaction.terminalAutoAtendida = StringTable.ResolveString(18811711) Then
            CAT = StringTable.ResolveString(18812028)
            SegundoCAT = StringTable.ResolveString(18811557)
        End If

        Dim texto As String = constante.CAT_Monitor5 & principal.CurrentTransaction.terminalAutoAtendida & StringTable.ResolveString(18811202) & ModoLectura & principal.CurrentTransaction.nivelCAT & SegundoCAT & CAT

        Return texto

    End Function

    ''' <summary>
    ''' Sends the hex ISO message to the card service and keeps the raw reply. Only three known
    ''' disconnection or no-answer replies count as failure. Any other reply, including an empty
    ''' one, passes and is parsed later.
    ''' </summary>
    Public Shared Function SendIsoReversal() As Boolean
        Try
            DraroDex.ProgressLabel.Text = StringTable.ResolveString(18811212)
            DraroDex.InstructionLabel.Text = "so elnt"

            AppHelpers.Wait(0.01)

            principal.CurrentTransaction.respuestaISOdevolucion = AppHelpers.SendToHost(constante.Website_C51_ & principal.CurrentTransaction.ISOdevolucion, constante.ServicioTarjeta)

            If principal.CurrentTransaction.respuestaISOdevolucion = constante.MsjDesconexiónC51 Or principal.CurrentTransaction.respuestaISOdevolucion = constante.Msj_Desconexión_autorización Or principal.CurrentTransaction.respuestaISOdevolucion = constante.MsjSinRespuestaAdquirente Then
                ' The sentinel reply text itself becomes the denial cause.
                principal.CurrentTransaction.causaDenegada = principal.CurrentTransaction.respuestaISOdevolucion
                Return False
            End If

            Return True

        Catch ex As Exception
            principal.CurrentTransaction.causaDenegada = "Servidor caído, sin respuesta"
            principal.CurrentTransaction.exMSG = AppHelpers.AsciiToHex(ex.ToString)
            AppHelpers.WriteLog(String.Empty, ex.ToString)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Decodes the host reply, unpacks its ISO fields and records the approval number, key and BIN
    ''' flags, and ES data. It then builds the ECR answer through BuildEcrResponse. Any exception
    ''' yields a fixed cause and False.
    ''' </summary>
    Public Shared Function ProcessReversalResponse() As Boolean
        Try

            DraroDex.ProgressLabel.Text = StringTable.ResolveString(18811335)
            DraroDex.InstructionLabel.Text = "so elnt"

            Dim respuestaISO As String = principal.CurrentTransaction.respuestaISOdevolucion
            respuestaISO = AppHelpers.HexToAscii(respuestaISO)
            ' Unpacking starts 12 characters past the first "DF0". If "DF0" is absent, it starts
            ' at character 12.
            respuestaISO = Mid(respuestaISO, InStr(respuestaISO, "DF0", CompareMethod.Binary) + 12)

            Dim unpacker As New FieldPacker
            Dim unpackedFields() As String = unpacker.Unpack(respuestaISO)

            If Not (IsNothing(unpackedFields(038))) Then
                principal.CurrentTransaction.numAprobacion = unpackedFields(038)
            End If

            ' The three key codes set banderaLLaves to 3, 4 or 5 and skip the approval and field
            ' 63 handling in Case Else.
            Select Case unpackedFields(039)
                Case "EXCV"
                    principal.CurrentTransaction.banderaLLaves = 3
                Case "NOKY"
                    principal.CurrentTransaction.banderaLLaves = 4
                Case "NONS"
                    principal.CurrentTransaction.banderaLLaves = 5
                Case Else
                    ' Only the approved code sets status to Recargando, which RunTransactionLoop
                    ' later reads to clear causaDenegada.
                    If unpackedFields(039) = constante.AutorizadoBandaOchipPOS Then
                        principal.CurrentTransaction.status = constante.Status.Recargando

                        ' The pinpad exchange in ParseAuthorizationReply runs only for PICC reads
                        ' whose field 55 starts with "9F33" or "5F30".
                        If principal.CurrentTransaction.ModoLectura = "PICC" AndAlso Not (IsNothing(unpackedFields(055))) AndAlso (unpackedFields(055).StartsWith("9F33") Or unpackedFields(055).StartsWith("5F30")) Then
                            principal.CurrentTransaction.conSciptEMV = True
                            Dim respuestaML As String = ParseAuthorizationReply(unpackedFields(55))
                        End If

                    End If

                    ' This check runs for any code outside the three key codes, approved or not. A
                    ' Nothing field 63 makes Contains throw, which ends in the Catch.
                    If unpackedFields(063).Contains(StringTable.ResolveString(18811294)) Then
                        ' Takes 12 characters from the marker. Character 11 gives banderaLLaves
                        ' and character 12 gives banderaBines.
                        Dim banderas As String = Mid(unpackedFields(063), InStr(unpackedFields(063), StringTable.ResolveString(18811294), CompareMethod.Binary), 12)
                        principal.CurrentTransaction.banderaLLaves = Mid(banderas, 11, 1)
                        principal.CurrentTransaction.banderaBines = Mid(banderas, 12, 1)
                        If principal.CurrentTransaction.banderaBines = 1 And unpackedFields(063).Contains("EU") Then
                            ' With banderaBines 1, tokenET takes 376 characters from the first
                            ' "EU" in field 63.
                            principal.CurrentTransaction.tokenET = Mid(unpackedFields(63), InStr(unpackedFields(63), "EU", CompareMethod.Binary), 376)
                        End If
                    End If
            End Select

            ' datosES keeps the constant default unless field 55 yields non-empty hex.
            Dim datosES As String = constante.sp_ES

            If AppHelpers.AsciiToHex(unpackedFields(055)) <> String.Empty Then
                datosES = AppHelpers.AsciiToHex(unpackedFields(55))

                ' Reads the two hex digits two positions after TagES as a byte count. "0A" gives
                ' 10, so datosES becomes the 24 hex characters (4 + 10×2) starting at the tag.
                Dim longitud As Integer = PinpadSerialLink.HexToDecimalString(Mid(datosES, InStr(datosES, constante.TagES, CompareMethod.Binary) + 2, 2))
                datosES = Mid(datosES, InStr(datosES, constante.TagES, CompareMethod.Binary), 4 + (longitud * 2))
            End If

            ' Field 39 is passed both as the response code and as the echo code.
            If Not BuildEcrResponse(unpackedFields(039), unpackedFields(039), datosES) Then Return False

            Return True
        Catch ex As Exception
            principal.CurrentTransaction.causaDenegada = "Error en la dispersión"
            principal.CurrentTransaction.exMSG = AppHelpers.AsciiToHex(ex.ToString)
            AppHelpers.WriteLog(String.Empty, ex.ToString)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Splits the hex field 55 data into amount (chars 1–8), sequence (9–16) and reference (17 on),
    ''' then queries the pinpad. It returns ReferenciaML as a String when the reply code matches a
    ''' table value, otherwise the Boolean False, which is why the return type is Object.
    ''' </summary>
    Public Shared Function ParseAuthorizationReply(ByVal datosML As String) As Object

        Dim secuencia As String = 0
        Dim tagML As String = StringTable.ResolveString(18817307)

        Dim montoDigitado As String, NumReferencia As String, ReferenciaML As String = Nothing, CodigoRespuesta As String = Nothing

        montoDigitado = Mid(datosML.ToString, 1, 8)
        secuencia = Mid(datosML.ToString, 9, 8)
        NumReferencia = Mid(datosML.ToString, 17)

        ' The amount goes from hex to a number, and then its digits are hex-encoded as ASCII for
        ' the pinpad message.
        montoDigitado = AppHelpers.HexToNumber(montoDigitado)
        montoDigitado = AppHelpers.AsciiToHex(montoDigitado)
        ' "00000005" becomes 5 and then "005".
        secuencia = AppHelpers.HexToNumber(secuencia).ToString.PadLeft(3, "0")

        NumReferencia = AppHelpers.HexToAscii(NumReferencia)

        ' VB converts for this comparison, so "000" counts as zero and skips the queries. Only
        ' sequences 1 to 249 reach the pinpad.
        If secuencia <> 0 Then
            If Convert.ToInt64(secuencia) <= 249 Then
                Dim paramConsulta = constante.Mensaje_ML51_MontoDigitado & montoDigitado & constante.Mensaje_ML51_TagDatosServicio & tagML & AppHelpers.AsciiToHex(secuencia) & AppHelpers.AsciiToHex(NumReferencia) & StringTable.ResolveString(18814233)

                If SendPinPadQuery(paramConsulta) Then
                    Dim mensajeConsulta As String = constante.QeryParms_TagMontoDigitado & montoDigitado & StringTable.ResolveString(18814233)

                    ' Uses the same framing as SendPinPadQuery: a table prefix, the message, then
                    ' an XOR checksum computed over the unprefixed message.
                    mensajeConsulta = StringTable.ResolveString(18814330) & mensajeConsulta & PinpadSerialLink.ComputeXorChecksum(mensajeConsulta)

                    Dim respuestaConsulta As String = PinpadSerialLink.ExchangeMessage(mensajeConsulta)

                    If Not (IsNothing(respuestaConsulta)) AndAlso ((respuestaConsulta.StartsWith(constante.TagDFA2) Or respuestaConsulta.StartsWith(constante.TagDFA3))) Then

                        ' A DFA2 reply loses its first two characters so the fields below are read
                        ' at the same offsets as a DFA3 reply: code at 9–12, tag at 13–16 and
                        ' reference at 17–36.
                        If respuestaConsulta.StartsWith(constante.TagDFA2) Then
                            respuestaConsulta = Mid$(respuestaConsulta, 3)
                        End If

                        CodigoRespuesta = Mid(respuestaConsulta, 9, 4)
                        tagML = Mid(respuestaConsulta, 13, 4)
                        ReferenciaML = Mid(respuestaConsulta, 17, 20)

                    End If

                End If

            End If

        End If

        If (CodigoRespuesta = StringTable.ResolveString(18812098)) Then
            Return (ReferenciaML)
        End If

        Return False
    End Function

    ''' <summary>
    ''' Frames the message, exchanges it with the pinpad and reports True only when the reply starts
    ''' with the DF014 or DF034 tag. The declared String return carries "True" or "False" back to
    ''' the If that calls it.
    ''' </summary>
    Public Shared Function SendPinPadQuery(ByVal mensaje As Object) As String
        mensaje = StringTable.ResolveString(18814330) & mensaje & PinpadSerialLink.ComputeXorChecksum(mensaje)
        Dim respuesta As String = PinpadSerialLink.ExchangeMessage(mensaje)

        ' A Nothing reply is not checked here, so ToString raises NullReferenceException to the
        ' caller.
        If respuesta.ToString.StartsWith(constante.TagDF014) Or respuesta.ToString.StartsWith(constante.TagDF034) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sets C54FinalECR from the host response code. The approved code and any unlisted code build
    ''' a hex payload with a length and checksum; the three other listed codes map to fixed values.
    ''' It returns False only when an exception occurs.
    ''' </summary>
    Public Shared Function BuildEcrResponse(ByVal codigoRespuesta As Object, ByVal codigoEco As Object, ByVal datosES As Object) As Boolean
        Try

            Select Case codigoRespuesta

                Case constante.AutorizadoBandaOchipPOS
                    Dim AprobacionTicket, echoTicket, FechaTicket, FechaHoraTicket, json As String
                    ' The approval number is padded to six digits before hex encoding. A Nothing
                    ' numAprobacion throws, which ends in the Catch.
                    AprobacionTicket = constante.Aprobacion + AppHelpers.AsciiToHex(principal.CurrentTransaction.numAprobacion.PadLeft(6, "0"))
                    echoTicket = constante.Echo + AppHelpers.AsciiToHex(codigoEco.ToString.PadLeft(2, "0"))
                    FechaTicket = constante.Fecha + principal.CurrentTransaction.fecha.ToString("ddMMyyyy")
                    FechaHoraTicket = constante.Fecha + principal.CurrentTransaction.fecha.ToString("HHmmss")
                    json = StringTable.ResolveString(18810998) + AprobacionTicket & echoTicket & datosES & FechaTicket & FechaHoraTicket & constante.Referencia

                    ' The payload is hex, so half its length is the byte count, written as four
                    ' hex digits: 180 characters gives 90, which is "005A". With an odd length,
                    ' Hex rounds the Double to the nearest even value, so 90.5 becomes 90.
                    Dim longitudC54_5000 As String = Hex(json.Length / 2).PadLeft(4, "0")
                    principal.CurrentTransaction.C54FinalECR = constante.SetC54_5000.LlevaJSon_1er_campo_enviar & longitudC54_5000 & json & StringTable.ResolveString(18814233)
                    ' The checksum covers everything built so far, including the prefix and
                    ' length.
                    principal.CurrentTransaction.C54FinalECR &= PinpadSerialLink.ComputeXorChecksum(principal.CurrentTransaction.C54FinalECR)
                Case constante.AutorizadoBandaOch
                    principal.CurrentTransaction.C54FinalECR = constante.SetC54_5000.AutorizadoBandaOch
                Case StringTable.ResolveString(18814330)
                    principal.CurrentTransaction.C54FinalECR = constante.SetC54_5000.AutorizadoBandaOchipPOS
                Case StringTable.ResolveString(18814233)
                    principal.CurrentTransaction.C54FinalECR = constante.SetC54_5000.AutorizadoBandaOchipPosML

                Case Else
                    Dim Msg As String, echoTicket, FechaTicket, FechaHoraTicket, json As String
                    Msg = "Error y/o servicio no disponible"

                    echoTicket = constante.Echo + AppHelpers.AsciiToHex(codigoEco.ToString.PadLeft(2, "0"))
                    FechaTicket = constante.Fecha + principal.CurrentTransaction.fecha.ToString("ddMMyyyy")
                    FechaHoraTicket = constante.Fecha + principal.CurrentTransaction.fecha.ToString("HHmmss")
                    ' Unlike the approval number, the message text goes into the payload as plain
                    ' text, without hex encoding.
                    json = StringTable.ResolveString(18817432) + Msg & echoTicket & datosES & FechaTicket & FechaHoraTicket & constante.Referencia

                    Dim longitudC54_5000 As String = Hex(json.Length / 2).PadLeft(4, "0")

                    principal.CurrentTransaction.C54FinalECR = constante.SetC54_5000.LlevaJSon_1er_campo_enviar & longitudC54_5000 & json & StringTable.ResolveString(18814233)
                    principal.CurrentTransaction.C54FinalECR &= PinpadSerialLink.ComputeXorChecksum(principal.CurrentTransaction.C54FinalECR)

            End Select

            Return True
        Catch ex As Exception
            principal.CurrentTransaction.causaDenegada = "Error en e application comercial"
            principal.CurrentTransaction.exMSG = AppHelpers.AsciiToHex(ex.ToString)
            AppHelpers.WriteLog(String.Empty, ex.ToString)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Sends C54FinalECR to the pinpad and keeps its reply in C54FinalPinPad. It waits 2 seconds
    ''' and returns True whatever the pinpad answered; only an exception returns False.
    ''' </summary>
    Public Shared Function SendEcrResponseToPinPad() As Boolean
        Try

            principal.CurrentTransaction.C54FinalPinPad = PinpadSerialLink.ExchangeMessage(principal.CurrentTransaction.C54FinalECR)

            AppHelpers.Wait(2)

            Return True
        Catch ex As Exception
            AppHelpers.WriteLog(String.Empty, ex.ToString)
            principal.CurrentTransaction.causaDenegada = "Fallo al validar los sellos"
            principal.CurrentTransaction.exMSG = AppHelpers.AsciiToHex(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reports the transaction to a server until it is accepted as closed, then clears the pending
    ''' transaction.
    ''' </summary>
    Public Shared Sub RunTransactionLoop()
        Dim intentos As Integer = 0

        ' Only transactions that ProcessReversalResponse marked Recargando have their denial cause
        ' cleared before reporting.
        If principal.CurrentTransaction.status = constante.Status.Recargando Then
            principal.CurrentTransaction.causaDenegada = String.Empty
        End If

        ' Resetting the flag makes the loop run at least once, even for a transaction closed
        ' earlier.
        principal.CurrentTransaction.transaccion_cerrada = False

        ' Repeats until the server reply starts with the closing prefix, pausing 8 seconds between
        ' attempts, also after an attempt that throws.
        While Not principal.CurrentTransaction.transaccion_cerrada
            Try
                ' The hash of the terminal and TerminalId is recomputed before serialization, so
                ' it is part of every payload sent.
                principal.CurrentTransaction.cadenaEncriptada = AppHelpers.calcularMD5(principal.CurrentTransaction.terminal & variablesGlobales.TerminalId).ToLower

                Dim respuesta As String
                Dim datos As String = AppHelpers.SerializeObject(principal.CurrentTransaction)
                Dim datosHex As String = AppHelpers.AsciiToHex(datos)

                respuesta = AppHelpers.SendRequest(StringTable.ResolveString(18823110) & datosHex, 10, StringTable.ResolveString(18823130))
                datos = AppHelpers.HexToAscii(respuesta)

                ' On this path ClearPendingTransaction runs here and again after the loop ends.
                If datos.StartsWith(StringTable.ResolveString(18823152)) Then
                    principal.CurrentTransaction.transaccion_cerrada = True
                    AppHelpers.ClearPendingTransaction()
                    Exit While
                End If

                principal.CurrentTransaction.transaccion_cerrada = False

                ' Only replies equal to this table string count as attempts, and other replies do
                ' not reset the count. Attempts 1–4 log and update the labels. The fifth sends one
                ' alert, and from the fifth onward each attempt only logs, with no upper limit.
                If datos = StringTable.ResolveString(18823161) Then
                    intentos += 1
                    If intentos <= 4 Then
                        AppHelpers.WriteLog(StringTable.ResolveString(18823095), datos)
                        DraroDex.ProgressLabel.Text = StringTable.ResolveString(18822669)
                        DraroDex.InstructionLabel.Text = "so elnt"
                    Else
                        If intentos = 5 Then
                            AppHelpers.SendAlert(StringTable.ResolveString(18817125) & principal.CurrentTransaction.id_transaccion, StringTable.ResolveString(18822864), StringTable.ResolveString(18822884), StringTable.ResolveString(18822786), StringTable.ResolveString(18811711))
                        End If
                        AppHelpers.WriteLog(StringTable.ResolveString(18822801), String.Empty)
                    End If
                Else
                    ' Any other reply is shown from its fourth character on and logged in full.
                    AppHelpers.WriteLog(Mid(datos, 4) & StringTable.ResolveString(18822402), datos)
                    DraroDex.ProgressLabel.Text = Mid(datos, 4)
                    DraroDex.InstructionLabel.Text = "so elnt"
                End If

                AppHelpers.Wait(8)
            Catch ex As Exception
                AppHelpers.WriteLog(String.Empty, ex.ToString)
                AppHelpers.Wait(8)
            End Try
        End While

        AppHelpers.WriteLog(StringTable.ResolveString(18817039), String.Empty)
        AppHelpers.ClearPendingTransaction()
    End Sub

End Class
