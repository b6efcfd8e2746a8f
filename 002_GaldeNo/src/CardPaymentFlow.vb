''' <summary>
''' Runs one card sale from start to finish. ProcessSale checks the amount against configured
''' limits, has the pin pad read the card, parses the card reply into tokens and checks, packs a
''' host request from numbered fields, sends it and reads the host reply. Every step reads and
''' writes the shared principal.CurrentTransaction record, and a failing step sets status to 1,
''' stops the chain and usually leaves a reason in causaDenegada. BuildSaleMessage stores
''' ProcessingCode and PosEntryMode in shared fields that ReverseTransaction copies later, so a
''' reversal depends on a sale message having been built first. When a reversal is sent,
''' ProcessSaleResponse reads the reversal reply in place of the sale reply. ShowFinalStatus then
''' sends the final frame built by SetEcrResult to the pin pad, and RunTransactionLoop keeps posting
''' the serialized transaction until the server closes it.
''' </summary>
Public NotInheritable Class CardPaymentFlow
    ''' <summary>
    ''' BuildSaleMessage sets this according to whether the web service is connected.
    ''' ReverseTransaction copies it unchanged into field 3, so it holds the value from the most
    ''' recent sale message.
    ''' </summary>
    Public Shared ProcessingCode As String
    ''' <summary>
    ''' Only SetPosEntryMode writes this value. It is placed in field 22 of both the sale and the
    ''' reversal, and it is shared between calls.
    ''' </summary>
    Public Shared PosEntryMode As String

    ''' <summary>
    ''' The steps run in a fixed order because each one reads fields the previous one filled. The
    ''' amount check sets nivelCAT and descripcion, the card read fills respuestaC51, parsing fills
    ''' the card number and tokens, and message building needs all of them. Returns True once the
    ''' host reply has been processed, even for a declined reply; the outcome itself is in status.
    ''' </summary>
    Public Shared Function ProcessSale() As Boolean
        DraroDex.ProgressLabel.Text = StringTable.ResolveString(18817805)

        ' ValidateAmount clears imprimirTicket first, so a rejection here ends the sale without a
        ' ticket.
        If Not ValidateAmount() Then
            principal.CurrentTransaction.status = 1
            Return False
        End If

        ' A failed card read also sends a fixed message to the pin pad and turns ticket printing
        ' back on.
        If Not PinpadSerialLink.ProcessCardPayment() Then
            principal.CurrentTransaction.status = 1
            PinpadSerialLink.SendTransactionData(StringTable.ResolveString(18812393))
            principal.CurrentTransaction.imprimirTicket = True
            Return False
        End If

        DraroDex.TerminalPicture.Visible = False

        If Not ParseCardResponse() Then
            principal.CurrentTransaction.status = 1
            Return False
        End If

        ' The affiliation is reassigned by AppHelpers.SetAffiliation only when numAfiliacion holds
        ' this particular value. This happens after parsing and before the affiliation number is
        ' padded into field 48.
        If principal.CurrentTransaction.numAfiliacion = StringTable.ResolveString(18846028) Then AppHelpers.SetAffiliation()

        If Not BuildSaleMessage() Then
            principal.CurrentTransaction.status = 1
            Return False
        End If

        ' C54FinalECR is overwritten with the same fixed frame that SetEcrResult assigns in one of
        ' its branches. SendSale may already have sent a reversal before failing.
        If Not SendSale() Then
            principal.CurrentTransaction.status = 1
            principal.CurrentTransaction.C54FinalECR = StringTable.ResolveString(18811026)
            Return False
        End If

        ' If the reply cannot be processed, the sale is marked declined and a reversal with reason
        ' 68 is sent; the reversal's own result is not checked here.
        If Not ProcessSaleResponse() Then
            principal.CurrentTransaction.status = 1
            principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18846046)
            ReverseTransaction(68)
            Return False
        End If

        ' Ticket printing is switched on here for every processed reply, approved or declined by
        ' the host.
        principal.CurrentTransaction.imprimirTicket = True

        Return True
    End Function


    ''' <summary>
    ''' Picks the minimum and maximum for the chosen plan, checks importe against them and then
    ''' derives nivelCAT and the default final frame. For an installment plan the maximum is the
    ''' shared promotions maximum and the minimum depends on parcializacion; any other plan uses
    ''' minimoVM and maximoVM. Returns False with causaDenegada set, and for limit failures a
    ''' message is shown to the user as well.
    ''' </summary>
    Public Shared Function ValidateAmount() As Boolean
        Dim minimo_msi, maximo_msi As Decimal
        Try
            ' Cleared before any check so that every rejection in this method leaves the ticket
            ' off.
            principal.CurrentTransaction.imprimirTicket = False

            If principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18814233) Then
                maximo_msi = principal.CurrentTransaction.maximoPromocionesVM
                ' Each recognised parcializacion selects its own minimum field and receipt
                ' description. An unrecognised value ends validation at once, before any amount is
                ' compared.
                Select Case principal.CurrentTransaction.parcializacion
                    Case StringTable.ResolveString(18814233)
                        minimo_msi = principal.CurrentTransaction.minimo3MSIVM
                        principal.CurrentTransaction.descripcion = StringTable.ResolveString(18811557)
                    Case StringTable.ResolveString(18830114)
                        minimo_msi = principal.CurrentTransaction.minimo6MSIVM
                        principal.CurrentTransaction.descripcion = StringTable.ResolveString(18812028)
                    Case StringTable.ResolveString(18830123)
                        minimo_msi = principal.CurrentTransaction.minimo9MSIVM
                        principal.CurrentTransaction.descripcion = StringTable.ResolveString(18817684)
                    Case StringTable.ResolveString(18814362)
                        minimo_msi = principal.CurrentTransaction.minimo12MSIVM
                        principal.CurrentTransaction.descripcion = StringTable.ResolveString(18830128)
                    Case StringTable.ResolveString(18830136)
                        minimo_msi = principal.CurrentTransaction.minimo15MSIVM
                        principal.CurrentTransaction.descripcion = StringTable.ResolveString(18821890)
                    Case StringTable.ResolveString(18830273)
                        minimo_msi = principal.CurrentTransaction.minimo18MSIVM
                        principal.CurrentTransaction.descripcion = StringTable.ResolveString(18817692)
                    Case StringTable.ResolveString(18823168)
                        minimo_msi = principal.CurrentTransaction.minimo24MSIVM
                        principal.CurrentTransaction.descripcion = StringTable.ResolveString(18811549)
                    Case Else
                        principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18846072)
                        Return False
                End Select
                ' The title shows the chosen parcializacion between two fixed pieces of text.
                DraroDex.TitleLabel.Text = StringTable.ResolveString(18845983) & principal.CurrentTransaction.parcializacion & StringTable.ResolveString(18845998)
            Else
                minimo_msi = principal.CurrentTransaction.minimoVM
                maximo_msi = principal.CurrentTransaction.maximoVM
                DraroDex.TitleLabel.Text = StringTable.ResolveString(18846005)
                principal.CurrentTransaction.descripcion = StringTable.ResolveString(18811711)
            End If

            ' A short pause follows the label changes before the amount checks run.
            AppHelpers.Wait(0.01)

            ' The amount is compared to the minimum first. For example, a minimum of 300 and an
            ' importe of 250 stop here, and both the message and the cause carry the minimum
            ' through the same format string.
            If principal.CurrentTransaction.importe < minimo_msi Then
                AppHelpers.ShowMessage(StringTable.ResolveString(18846145) & String.Format(StringTable.ResolveString(18836008), minimo_msi), String.Empty)
                principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18846194) & String.Format(StringTable.ResolveString(18836008), minimo_msi)
                Return False
            End If

            ' A minimum of zero rejects the sale even when the amount is within the maximum. For
            ' example, minimo 0, maximo 1000 and importe 50 pass the first check and stop here.
            If minimo_msi = 0 Then
                AppHelpers.ShowMessage(StringTable.ResolveString(18846103), String.Empty)
                principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18845770)
                Return False
            End If

            ' The maximum is inclusive: with maximo 1000, an importe of exactly 1000 passes and
            ' 1000.01 is rejected.
            If principal.CurrentTransaction.importe > maximo_msi Then
                AppHelpers.ShowMessage(StringTable.ResolveString(18845802) & String.Format(StringTable.ResolveString(18836008), maximo_msi), String.Empty)
                principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18845719)
                Return False
            End If

            If principal.CurrentTransaction.importe = 0 Then
                AppHelpers.ShowMessage(StringTable.ResolveString(18845753), String.Empty)
                principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18845917)
                Return False
            End If

            ' When terminalAutoAtendida matches, the same resolved value goes into nivelCAT.
            ' Otherwise the level depends on the amount, with 250 as an inclusive bound: 250.00
            ' takes the lower level and 250.01 the higher one.
            If principal.CurrentTransaction.terminalAutoAtendida = StringTable.ResolveString(18812020) Then
                principal.CurrentTransaction.nivelCAT = StringTable.ResolveString(18812020)
            Else
                If principal.CurrentTransaction.importe <= 250 Then
                    principal.CurrentTransaction.nivelCAT = StringTable.ResolveString(18812028)
                Else
                    principal.CurrentTransaction.nivelCAT = StringTable.ResolveString(18811908)
                End If
            End If

            ' This is the default final frame for the pin pad, kept unless a later step or
            ' SetEcrResult replaces it; ShowFinalStatus sends whatever is stored here.
            principal.CurrentTransaction.C54FinalECR = StringTable.ResolveString(18812160)

            Return True
        Catch ex As Exception
            principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18845941)
            principal.CurrentTransaction.exMSG = AppHelpers.AsciiToHex(ex.ToString)
            AppHelpers.ShowMessage(String.Empty, ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns the pin pad card reply in respuestaC51 into the card number, the holder name and
    ''' tokens ES, EY and EZ. It then applies the card-level rules: blocked prefixes, the
    ''' verification sale, a refused card prefix and per-entry-mode amount caps. Parsing uses both
    ''' the raw reply, split on a separator and searched for markers, and its hex-decoded copy. Any
    ''' missing piece that makes an index or Mid fail ends in the Catch with a generic cause.
    ''' </summary>
    Public Shared Function ParseCardResponse() As Boolean
        Try
            DraroDex.ProgressLabel.Text = StringTable.ResolveString(18811916)
            DraroDex.InstructionLabel.Text = String.Empty
            AppHelpers.Wait(0.01)
            ' A reply starting with this value is rejected before any field is read.
            If principal.CurrentTransaction.respuestaC51.StartsWith(StringTable.ResolveString(18811955)) Then
                principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18845846)
                Return False
            End If

            ' Part 1 of the split reply holds the card number after a two-character prefix. Part
            ' 2, read only when no holder name is set yet, holds the hex-encoded name after the
            ' same kind of prefix.
            Dim respuestaSplit() As String = Split(principal.CurrentTransaction.respuestaC51, StringTable.ResolveString(18812152))
            ' Mid with a start of 3 drops the first two characters, so "ab1234" becomes "1234".
            principal.CurrentTransaction.numTarjeta = Mid(respuestaSplit(1), 3)

            ' Each configured prefix is compared with the start of the card number, and empty
            ' entries are excluded by the second condition. A match declines the sale but still
            ' prints a ticket.
            For i As Integer = 0 To variablesGlobales.BlockedCardPrefixes.Count - 1
                If principal.CurrentTransaction.numTarjeta.StartsWith(variablesGlobales.BlockedCardPrefixes.Item(i)) And variablesGlobales.BlockedCardPrefixes.Item(i) <> String.Empty Then
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18845883)
                    principal.CurrentTransaction.imprimirTicket = True
                    Return False
                End If
            Next

            ' For sales of 0.01 with this reference prefix, the affiliation fields are taken from
            ' the session globals. The card must also end in VerificationCard.
            If principal.CurrentTransaction.referencia.StartsWith(StringTable.ResolveString(18849618)) And (principal.CurrentTransaction.importe = 0.01) Then
                principal.CurrentTransaction.numAfiliacion = variablesGlobales.VerificationAffiliationNumber
                principal.CurrentTransaction.nombreAfiliacion = variablesGlobales.VerificationAffiliationName

                If Not principal.CurrentTransaction.numTarjeta.EndsWith(variablesGlobales.VerificationCard) Then
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18849625)
                    principal.CurrentTransaction.imprimirTicket = True
                    Return False
                End If
            End If

            ' Removes every occurrence of this substring from the card number. It runs after the
            ' verification suffix check, so that check sees the number as it was read.
            principal.CurrentTransaction.numTarjeta = Replace(principal.CurrentTransaction.numTarjeta, StringTable.ResolveString(18837219), String.Empty)

            ' An existing holder name is kept. Only an empty or missing one is decoded from the
            ' reply and then formatted.
            If principal.CurrentTransaction.titularTarjeta = String.Empty Or IsNothing(principal.CurrentTransaction.titularTarjeta) Then
                principal.CurrentTransaction.titularTarjeta = AppHelpers.HexToAscii(Mid(respuestaSplit(2), 3))
                principal.CurrentTransaction.titularTarjeta = AppHelpers.ApplyFormat(StringTable.ResolveString(18812076), principal.CurrentTransaction.titularTarjeta)
            End If

            ' Cards whose number starts with this value are declined with status 1 after a fixed
            ' message is exchanged with the pin pad.
            If principal.CurrentTransaction.numTarjeta.StartsWith(StringTable.ResolveString(18814362)) Then
                Dim cadDAtosC51 As String = StringTable.ResolveString(18810929)
                Dim consultaSaldos As String = PinpadSerialLink.ExchangeMessage(cadDAtosC51)
                principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18849547)
                principal.CurrentTransaction.status = 1 'Declinada
                Return False
            End If

            ' From here on, markers are searched in the decoded text rather than in the raw hex
            ' reply.
            Dim respuestaC51 As String = AppHelpers.HexToAscii(principal.CurrentTransaction.respuestaC51)

            ' tokenES is the 70 characters starting at its marker. If the marker is missing, InStr
            ' returns 0 and Mid rejects a start of 0 with an exception, so the reply must contain
            ' it.
            principal.CurrentTransaction.tokenES = Mid(respuestaC51, InStr(respuestaC51, StringTable.ResolveString(18812094)), 70)

            ' If the first marker is present, it alone becomes tokenEY. Otherwise the second
            ' marker is followed by a five-digit length read at marker position + 4, and the token
            ' spans 4 + length + 6 characters from the marker: a marker at position 100 with
            ' digits "00020" gives 30 characters from position 100. If neither marker appears,
            ' tokenEY keeps its previous value.
            If respuestaC51.Contains(StringTable.ResolveString(18811727)) Then
                principal.CurrentTransaction.tokenEY = StringTable.ResolveString(18811727)
            ElseIf respuestaC51.Contains(StringTable.ResolveString(18811740)) Then
                Dim longitud As Integer = Mid(respuestaC51, InStr(respuestaC51, StringTable.ResolveString(18811740)) + 4, 5)
                principal.CurrentTransaction.tokenEY = Mid(respuestaC51, InStr(respuestaC51, StringTable.ResolveString(18811740)), 4 + longitud + 6)
            End If

            ' tokenEZ follows the same rule as tokenEY, using the EZ markers.
            If respuestaC51.Contains(StringTable.ResolveString(18811755)) Then
                principal.CurrentTransaction.tokenEZ = StringTable.ResolveString(18811755)
            ElseIf respuestaC51.Contains(StringTable.ResolveString(18811768)) Then
                Dim longitud As Integer = Mid(respuestaC51, InStr(respuestaC51, StringTable.ResolveString(18811768)) + 4, 5)
                principal.CurrentTransaction.tokenEZ = Mid(respuestaC51, InStr(respuestaC51, StringTable.ResolveString(18811768)), 4 + longitud + 6)
            End If

            ' Called after the card number and tokens are set, so it sees the parsed values.
            AppHelpers.StoreCardData()

            ' The raw reply is used here, not the decoded copy. The two characters just before the
            ' marker are compared, and a match sets nivelCAT to 1, overriding the level
            ' ValidateAmount chose. A marker in the first two positions makes Mid start at 0 or
            ' below and throw.
            If principal.CurrentTransaction.respuestaC51.Contains(StringTable.ResolveString(18811655)) And principal.CurrentTransaction.terminalAutoAtendida = StringTable.ResolveString(18811711) Then
                Dim auxNivelCAT As String = Mid(principal.CurrentTransaction.respuestaC51, InStr(principal.CurrentTransaction.respuestaC51, StringTable.ResolveString(18811655)) - 2, 2)
                If auxNivelCAT = StringTable.ResolveString(18814330) Then principal.CurrentTransaction.nivelCAT = 1
            End If

            ' The two entry modes checked here share the importeMaxDeslizadas cap. A cap of zero
            ' declines every amount; otherwise the cap is inclusive, so a cap of 500 lets 500
            ' through and declines 500.01. Entry modes not named in these two blocks have no cap.
            If principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18834009) Or principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18811408) Then
                If principal.CurrentTransaction.importeMaxDeslizadas = 0 Then
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18849576)
                    Return False
                End If
                If principal.CurrentTransaction.importe > principal.CurrentTransaction.importeMaxDeslizadas Then
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18849743)
                    Return False
                End If
            End If

            ' The same zero and inclusive-cap rules apply here, using importeMaxDigitadas and the
            ' same two causes.
            If principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18811433) Then
                If principal.CurrentTransaction.importeMaxDigitadas = 0 Then
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18849576)
                    Return False
                End If
                If principal.CurrentTransaction.importe > principal.CurrentTransaction.importeMaxDigitadas Then
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18849743)
                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18817551)
            principal.CurrentTransaction.exMSG = AppHelpers.AsciiToHex(ex.ToString)
            AppHelpers.ShowMessage(String.Empty, ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills an array indexed by field number (0 to 129), packs it with FieldPacker, prefixes a
    ''' header and stores the hex of the result in ISOventa for SendSale. It also decides
    ''' ProcessingCode and whether points are used, and it calls SetPosEntryMode. As a result, both
    ''' shared fields are current before any reversal copies them.
    ''' </summary>
    Public Shared Function BuildSaleMessage() As Boolean
        Try
            Dim empaquetador As New FieldPacker
            Dim campos(129) As String

            If AppHelpers.WebServiceConnected() Then
                ' The points question is asked only with a web service connection, when
                ' descripcion compares as at most 2 and the session allows points. Answering Yes
                ' makes field 58 carry the amount.
                If principal.CurrentTransaction.descripcion <= 2 And variablesGlobales.CurrentSession.vender_con_puntos Then
                    If AppHelpers.AskQuestion(StringTable.ResolveString(18819453), StringTable.ResolveString(18849673)) = DialogResult.Yes Then
                        principal.CurrentTransaction.utilizaPuntos = True
                    End If
                End If

                ' ProcessingCode depends only on the connection check.
                ProcessingCode = StringTable.ResolveString(18849719)
            Else
                ProcessingCode = StringTable.ResolveString(18811677)
            End If

            SetPosEntryMode()

            ' Field 23 is the two characters found 6 after its marker, zero-padded to three, so
            ' "01" becomes "001". Without the marker the field stays Nothing. ReverseTransaction
            ' builds it the same way.
            If principal.CurrentTransaction.respuestaC51.Contains(StringTable.ResolveString(18811664)) Then campos(23) = Mid(principal.CurrentTransaction.respuestaC51, InStr(principal.CurrentTransaction.respuestaC51, StringTable.ResolveString(18811664)) + 6, 2).PadLeft(3, "0"c)

            ' Field 55 is filled only for this reading mode and only when ExtractTokenE2 succeeds,
            ' and the token is stored hex-decoded.
            If principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18811466) Then
                If PinpadSerialLink.ExtractTokenE2(principal.CurrentTransaction.respuestaC51) Then campos(55) = AppHelpers.HexToAscii(principal.CurrentTransaction.tokenE2)
            End If

            ' With a connection and no points, field 58 is a fixed value. With points, it wraps
            ' the amount in cents padded to 12 digits. Without a connection and without points, it
            ' stays Nothing.
            If AppHelpers.WebServiceConnected() And Not principal.CurrentTransaction.utilizaPuntos Then
                campos(58) = StringTable.ResolveString(18849344)
            ElseIf principal.CurrentTransaction.utilizaPuntos Then
                campos(58) = StringTable.ResolveString(18849395) & Convert.ToInt64(principal.CurrentTransaction.importe * 100).ToString.PadLeft(12, "0"c) & StringTable.ResolveString(18832425)
            End If

            campos(3) = ProcessingCode
            ' The amount is sent in cents, padded to 12 digits: 123.45 becomes 12345 and then
            ' "000000012345". Convert.ToInt64 rounds to a whole number rather than truncating.
            campos(4) = Convert.ToInt64(principal.CurrentTransaction.importe * 100).ToString.PadLeft(12, "0"c)
            ' Only field 7 is shifted by the session's diferenciaHoraria, in hours: with a value
            ' of 6, a fecha of 14:00 is sent as 08:00. Fields 12, 13 and 17 use fecha unshifted.
            campos(7) = principal.CurrentTransaction.fecha.AddHours(-variablesGlobales.CurrentSession.diferenciaHoraria).ToString(StringTable.ResolveString(18811694))
            ' Keeps the last five digits of the padded trace number (1234567 gives "34567", 42
            ' gives "00042") and adds a fixed suffix. Reversals put intentosReverso + 1 in place
            ' of that suffix.
            campos(11) = Right(principal.CurrentTransaction.id_systemTraceNumber.ToString.PadLeft(5, "0"c), 5) & StringTable.ResolveString(18811711)
            campos(12) = principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18811847))
            campos(13) = principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18811856)) 'fecha acreditable
            campos(17) = principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18811856))
            campos(22) = PosEntryMode
            campos(32) = StringTable.ResolveString(18814362)

            campos(37) = principal.CurrentTransaction.id_transaccion.ToString.PadLeft(12, "0"c)
            ' The terminal number is zero-padded to 8 and followed by a fixed suffix;
            ' ReverseTransaction takes the terminal from the session instead.
            campos(41) = principal.CurrentTransaction.terminal.ToString.PadLeft(8, "0"c) & StringTable.ResolveString(18811876)
            ' The affiliation number is padded with spaces to 19 characters and then given a fixed
            ' suffix. PadRight never shortens, so a longer number is sent as it is.
            campos(48) = principal.CurrentTransaction.numAfiliacion.PadRight(19, " "c) & StringTable.ResolveString(18811895)

            campos(49) = StringTable.ResolveString(18811782)
            ' Field 63 carries the frame from BuildRequestFrame, which reads the tokens and
            ' nivelCAT set earlier.
            campos(63) = BuildRequestFrame()

            ' The header is prepended to the packed text before the whole message is converted to
            ' hex.
            principal.CurrentTransaction.ISOventa = AppHelpers.AsciiToHex(StringTable.ResolveString(18811816) & empaquetador.Pack(campos, StringTable.ResolveString(18811788)))

            Return True
        Catch ex As Exception
            principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18849290)
            principal.CurrentTransaction.exMSG = AppHelpers.AsciiToHex(ex.ToString)
            AppHelpers.ShowMessage(String.Empty, ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stores the entry mode code in the shared PosEntryMode, based on ModoLectura and, for one
    ''' reading mode, on markers in the card reply. Always returns True.
    ''' </summary>
    Public Shared Function SetPosEntryMode() As Boolean
        ' For this reading mode, two markers give fixed codes, checked in this order. Otherwise
        ' the code is the two characters found 6 after another marker, plus a suffix. If that
        ' marker is absent, InStr gives 0 and the characters at positions 6 and 7 of the reply are
        ' used.
        If principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18811466) Then
            If principal.CurrentTransaction.respuestaC51.Contains(StringTable.ResolveString(18811473)) Then
                PosEntryMode = StringTable.ResolveString(18811488)
            ElseIf (principal.CurrentTransaction.respuestaC51.Contains(StringTable.ResolveString(18811502))) Then
                PosEntryMode = StringTable.ResolveString(18811513)
            Else
                PosEntryMode = Mid(principal.CurrentTransaction.respuestaC51, InStr(principal.CurrentTransaction.respuestaC51, StringTable.ResolveString(18811399)) + 6, 2) & StringTable.ResolveString(18812020)
            End If
        ElseIf principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18811408) Then
            PosEntryMode = StringTable.ResolveString(18811427)
        ElseIf principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18811433) Then
            PosEntryMode = StringTable.ResolveString(18811584)
        Else
            ' Any other ModoLectura falls back to a single default code.
            PosEntryMode = StringTable.ResolveString(18811598)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds the field-63 frame for a sale. The body is a fixed prefix, the entry parameters, the
    ''' installment parameters when needed, the terminal tags and the card tokens. It is preceded by
    ''' a header that carries a count value and the total length. ReverseTransaction builds the same
    ''' body with its own header and selection rule.
    ''' </summary>
    Public Shared Function BuildRequestFrame() As String
        Dim Cadenaseguridad As String
        Dim segCount As String

        ' CatParamentro chains diferimiento, parcializacion and tipoPlan after a fixed prefix. It
        ' goes into the frame only when descripcion compares above 2.
        Dim CatParamentro As String = StringTable.ResolveString(18849314) & principal.CurrentTransaction.diferimiento & principal.CurrentTransaction.parcializacion & principal.CurrentTransaction.tipoPlan
        Dim TipoEntrada As String = StringTable.ResolveString(18814404)

        ' TipoEntrada changes when terminalAutoAtendida matches this value; the same rule appears
        ' in ReverseTransaction.
        If principal.CurrentTransaction.terminalAutoAtendida = StringTable.ResolveString(18811711) Then TipoEntrada = StringTable.ResolveString(18811604)

        Dim paramCargo As String = StringTable.ResolveString(18811613) & TipoEntrada
        Dim lenCargo As String

        ' There are four variants. This reading mode leaves tokenEY out, and a descripcion of at
        ' most 2 leaves CatParamentro out. lenCargo is a different fixed value for each variant
        ' and goes into the header.
        If principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18811466) Then
            If principal.CurrentTransaction.descripcion <= 2 Then
                Cadenaseguridad = StringTable.ResolveString(18811634) & paramCargo & BuildTerminalTags() & principal.CurrentTransaction.tokenES & principal.CurrentTransaction.tokenEZ
                lenCargo = StringTable.ResolveString(18817684)
            Else
                Cadenaseguridad = StringTable.ResolveString(18811634) & paramCargo & CatParamentro & BuildTerminalTags() & principal.CurrentTransaction.tokenES & principal.CurrentTransaction.tokenEZ
                lenCargo = StringTable.ResolveString(18817692)
            End If
        Else
            If principal.CurrentTransaction.descripcion <= 2 Then
                Cadenaseguridad = StringTable.ResolveString(18811634) & paramCargo & BuildTerminalTags() & principal.CurrentTransaction.tokenES & principal.CurrentTransaction.tokenEY & principal.CurrentTransaction.tokenEZ
                lenCargo = StringTable.ResolveString(18817692)
            Else
                Cadenaseguridad = StringTable.ResolveString(18811634) & paramCargo & CatParamentro & BuildTerminalTags() & principal.CurrentTransaction.tokenES & principal.CurrentTransaction.tokenEY & principal.CurrentTransaction.tokenEZ
                lenCargo = StringTable.ResolveString(18811549)
            End If
        End If

        ' The length counts the body plus 12, padded to five digits, so a 150-character body gives
        ' "00162". The header is then placed before the body it measures.
        segCount = StringTable.ResolveString(18817700) & lenCargo & (12 + Cadenaseguridad.Length).ToString.PadLeft(5, "0"c)
        Cadenaseguridad = segCount & Cadenaseguridad

        Return Cadenaseguridad
    End Function

    ''' <summary>
    ''' Builds the terminal tag string shared by sale and reversal frames from terminalAutoAtendida,
    ''' the reading mode, nivelCAT and two values that change when terminalAutoAtendida matches a
    ''' given value. nivelCAT must already be set by ValidateAmount or ParseCardResponse, because it
    ''' is copied as it is.
    ''' </summary>
    Public Shared Function BuildTerminalTags() As String
        Dim ipm_power_pos_info As String
        Dim ModoLectura As String = String.Empty

        ' This local ModoLectura holds the single-character tag value. It is separate from
        ' principal.CurrentTransaction.ModoLectura.
        If principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18811466) Then
            ModoLectura = StringTable.ResolveString(18811711)
        Else
            ModoLectura = StringTable.ResolveString(18812028)
        End If

        ' These are the defaults for the last two tags; both are replaced together when
        ' terminalAutoAtendida matches.
        Dim longitudCargo As String = StringTable.ResolveString(18811549)
        Dim Afiliacion As String = StringTable.ResolveString(18812020)
        If principal.CurrentTransaction.terminalAutoAtendida = StringTable.ResolveString(18811711) Then
            Afiliacion = StringTable.ResolveString(18812028)
            longitudCargo = StringTable.ResolveString(18811557)
        End If

        ipm_power_pos_info = StringTable.ResolveString(18811565) & principal.CurrentTransaction.terminalAutoAtendida & StringTable.ResolveString(18811202) & ModoLectura & principal.CurrentTransaction.nivelCAT & longitudCargo & Afiliacion

        Return ipm_power_pos_info
    End Function

    ''' <summary>
    ''' Sends ISOventa to the host and handles three special replies. For the first reply checked, a
    ''' reversal with reason 68 is sent at once. If that reversal gets through, the method falls
    ''' through and still returns True, and ProcessSaleResponse then reads the reversal reply
    ''' because intentosReverso is now at least 1.
    ''' </summary>
    Public Shared Function SendSale() As Boolean
        Try
            DraroDex.ProgressLabel.Text = StringTable.ResolveString(18811212)
            DraroDex.InstructionLabel.Text = StringTable.ResolveString(18812584)
            AppHelpers.Wait(0.01)

            ' The second argument is the same resolved message type that ProcessSaleResponse
            ' compares to decide that an approved reply belongs to a sale.
            principal.CurrentTransaction.respuestaISOventa = AppHelpers.SendToHost(StringTable.ResolveString(18811254) & principal.CurrentTransaction.ISOventa, StringTable.ResolveString(18817713))

            If principal.CurrentTransaction.respuestaISOventa = StringTable.ResolveString(18811145) Then
                DraroDex.ProgressLabel.Text = StringTable.ResolveString(18849331)
                DraroDex.InstructionLabel.Text = StringTable.ResolveString(18849512)
                If Not ReverseTransaction(68) Then
                    principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18849423)
                    Return False
                End If
            End If

            ' These two replies are copied into causaDenegada unchanged and stop the sale without
            ' a reversal.
            If principal.CurrentTransaction.respuestaISOventa = StringTable.ResolveString(18811184) Then
                principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18811184)
                Return False
            End If

            If principal.CurrentTransaction.respuestaISOventa = StringTable.ResolveString(18811163) Then
                principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18811163)
                Return False
            End If

            Return True

        Catch ex As Exception
            principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18817724)
            principal.CurrentTransaction.exMSG = AppHelpers.AsciiToHex(ex.ToString)
            AppHelpers.ShowMessage(String.Empty, ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds and sends a reversal of the current sale with the given reason. It uses the shared
    ''' ProcessingCode and PosEntryMode and moves the timestamps forward by the session's message
    ''' timeout. When the host gives the same reply that makes SendSale reverse, SendReversal
    ''' resends up to six more times. The method returns False only if every attempt gets that reply
    ''' or an exception occurs; any other reply, approved or not, returns True and stays in
    ''' respuestaISOreverso.
    ''' </summary>
    Public Shared Function ReverseTransaction(motivo As Integer) As Boolean 'Envia ISO - Reverso
        Try
            ' The attempt counter restarts at 1 on every call. ProcessSaleResponse and
            ' ShowFinalStatus use a non-zero value to tell that a reversal was sent.
            principal.CurrentTransaction.intentosReverso = 1
            principal.CurrentTransaction.motivoReverso = CStr(motivo)

            Dim empaquetador As New FieldPacker
            Dim campos(129) As String
            ' The reversal time is fecha plus timeoutMensajes seconds, so with 30 a sale at
            ' 14:00:00 is reversed as 14:00:30.
            Dim fechaReverso As Date = principal.CurrentTransaction.fecha.AddSeconds(variablesGlobales.CurrentSession.timeoutMensajes)
            If principal.CurrentTransaction.respuestaC51.Contains(StringTable.ResolveString(18811664)) Then campos(23) = Mid(principal.CurrentTransaction.respuestaC51, InStr(principal.CurrentTransaction.respuestaC51, StringTable.ResolveString(18811664)) + 6, 2).PadLeft(3, "0"c)

            Dim codigo_autorizacion_venta As String

            ' When no approval number was received, field 38 gets a fixed value instead.
            If principal.CurrentTransaction.numAprobacion = String.Empty Then codigo_autorizacion_venta = StringTable.ResolveString(18849458) Else codigo_autorizacion_venta = principal.CurrentTransaction.numAprobacion

            ' Only the reason equal to this value, which is the one ShowFinalStatus passes, adds
            ' field 55 from AppHelpers.GetTokenE2.
            If motivo = StringTable.ResolveString(18813979) Then campos(55) = AppHelpers.HexToAscii(AppHelpers.GetTokenE2())

            Dim TipoEntrada As String = StringTable.ResolveString(18814404)

            If principal.CurrentTransaction.terminalAutoAtendida = StringTable.ResolveString(18811711) Then TipoEntrada = StringTable.ResolveString(18811604)

            Dim paramCargo As String = StringTable.ResolveString(18811613) & TipoEntrada
            Dim Cadenaseguridad As String
            Dim bit_map_power As String

            ' This branch is taken when parcializacion equals this value or the reason differs
            ' from the listed one. Only the listed reason combined with another parcializacion
            ' includes CatParamentro. bit_map_power is 6 or 7 without CatParamentro and 7 or 8
            ' with it, one higher when tokenEY is included.
            If (principal.CurrentTransaction.parcializacion = StringTable.ResolveString(18814644)) Or (Not motivo = StringTable.ResolveString(18849471)) Then 'Pago de contado y sin meses sin intereses
                If principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18811466) Then
                    Cadenaseguridad = StringTable.ResolveString(18811634) & paramCargo & BuildTerminalTags() & principal.CurrentTransaction.tokenES & principal.CurrentTransaction.tokenEZ
                    bit_map_power = 6
                Else
                    Cadenaseguridad = StringTable.ResolveString(18811634) & paramCargo & BuildTerminalTags() & principal.CurrentTransaction.tokenES & principal.CurrentTransaction.tokenEY & principal.CurrentTransaction.tokenEZ
                    bit_map_power = 7
                End If
            Else  'Pago con meses sin intereses
                Dim CatParamentro As String = StringTable.ResolveString(18849314) & principal.CurrentTransaction.diferimiento & principal.CurrentTransaction.parcializacion & principal.CurrentTransaction.tipoPlan
                If principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18811466) Then
                    Cadenaseguridad = StringTable.ResolveString(18811634) & paramCargo & CatParamentro & BuildTerminalTags() & principal.CurrentTransaction.tokenES & principal.CurrentTransaction.tokenEZ
                    bit_map_power = 7
                Else
                    Cadenaseguridad = StringTable.ResolveString(18811634) & paramCargo & CatParamentro & BuildTerminalTags() & principal.CurrentTransaction.tokenES & principal.CurrentTransaction.tokenEY & principal.CurrentTransaction.tokenEZ
                    bit_map_power = 8
                End If
            End If

            ' Unlike the sale header, this one pads bit_map_power to five digits before the
            ' length, so 7 gives "00007". The length is the body plus 12, as in BuildRequestFrame.
            Dim segCount As String = StringTable.ResolveString(18849092) & bit_map_power.ToString.PadLeft(5, "0"c) & (12 + Cadenaseguridad.Length).ToString.PadLeft(5, "0"c)
            Cadenaseguridad = segCount & Cadenaseguridad

            campos(3) = ProcessingCode
            campos(4) = Convert.ToInt64(principal.CurrentTransaction.importe * 100).ToString.PadLeft(12, "0"c)
            campos(7) = fechaReverso.AddHours(-variablesGlobales.CurrentSession.diferenciaHoraria).ToString(StringTable.ResolveString(18811694))
            ' The trace suffix is intentosReverso + 1, so this first reversal ends in 2 and the
            ' resends from SendReversal end in 3 to 8.
            campos(11) = Right(principal.CurrentTransaction.id_systemTraceNumber.ToString.PadLeft(5, "0"c), 5) & (principal.CurrentTransaction.intentosReverso + 1).ToString
            campos(12) = fechaReverso.ToString(StringTable.ResolveString(18811847))
            campos(13) = fechaReverso.ToString(StringTable.ResolveString(18811856)) 'fecha acreditable
            ' Reversals add field 15, which uses the same date format as fields 13 and 17.
            campos(15) = fechaReverso.ToString(StringTable.ResolveString(18811856))
            campos(17) = fechaReverso.ToString(StringTable.ResolveString(18811856))
            campos(22) = PosEntryMode
            campos(32) = StringTable.ResolveString(18814362)
            campos(37) = principal.CurrentTransaction.id_transaccion.ToString.PadLeft(12, "0"c)
            ' Field 38 repeats the sale's approval number, and field 39 carries the reason as
            ' text.
            campos(38) = codigo_autorizacion_venta
            campos(39) = CStr(motivo)
            ' The terminal here comes from the session's id_terminal, while the sale uses the
            ' transaction's terminal.
            campos(41) = variablesGlobales.CurrentSession.id_terminal.ToString.PadLeft(8, "0"c) & StringTable.ResolveString(18811876)
            campos(48) = principal.CurrentTransaction.numAfiliacion.PadRight(19, " "c) & StringTable.ResolveString(18811895)
            campos(49) = StringTable.ResolveString(18811782)
            campos(63) = Cadenaseguridad

            ' Field 90 combines the transaction id padded to 12 with the sale's own date and time,
            ' not the shifted reversal time.
            campos(90) = StringTable.ResolveString(18811788) & principal.CurrentTransaction.id_transaccion.ToString.PadLeft(12, "0"c) & principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18811856)) & principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18811847)) & StringTable.ResolveString(18814644) & principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18811856)) & StringTable.ResolveString(18811803)

            ' The reversal is packed with a different type value than the sale. It is sent with
            ' the message type that ProcessSaleResponse treats as a reversal.
            principal.CurrentTransaction.ISOreverso = AppHelpers.AsciiToHex(StringTable.ResolveString(18811816) & empaquetador.Pack(campos, StringTable.ResolveString(18811839)))
            principal.CurrentTransaction.respuestaISOreverso = AppHelpers.SendToHost(StringTable.ResolveString(18811254) & principal.CurrentTransaction.ISOreverso, StringTable.ResolveString(18811138))

            If principal.CurrentTransaction.respuestaISOreverso = StringTable.ResolveString(18811145) Then
                DraroDex.ProgressLabel.Text = StringTable.ResolveString(18849331)
                ' Each pass calls SendReversal, which raises intentosReverso by one before
                ' sending. Starting at 1, the loop therefore sends at most six more times and
                ' stops at 7, and the label shows the attempt numbers 2 to 7.
                While (principal.CurrentTransaction.respuestaISOreverso = StringTable.ResolveString(18811145) And principal.CurrentTransaction.intentosReverso < 7)
                    DraroDex.InstructionLabel.Text = StringTable.ResolveString(18849101) & (principal.CurrentTransaction.intentosReverso + 1)
                    SendReversal(campos)
                End While

                ' The same reply after the last attempt means no reversal reply other than that
                ' one was received.
                If principal.CurrentTransaction.respuestaISOreverso = StringTable.ResolveString(18811145) Then Return False
            End If

            Return True
        Catch ex As Exception
            ' Unlike the other steps, an exception here sets no causaDenegada.
            AppHelpers.ShowMessage(String.Empty, ex.ToString)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Resends the reversal built by ReverseTransaction, copying its fields except the timestamps
    ''' and trace number, which are recomputed for this attempt. Each call adds one to
    ''' intentosReverso and moves the time forward by timeoutReversos seconds per attempt. It
    ''' returns True whenever sending does not throw, so the caller checks respuestaISOreverso
    ''' itself.
    ''' </summary>
    Public Shared Function SendReversal(ByVal camposOriginales() As String) As Boolean

        Try
            principal.CurrentTransaction.intentosReverso = principal.CurrentTransaction.intentosReverso + 1

            Dim empaquetador As New FieldPacker
            Dim campos(129) As String

            ' For example, timeoutMensajes 30, timeoutReversos 20 and attempt 2 give fecha + 70
            ' seconds, and attempt 3 gives fecha + 90.
            Dim fechaReverso As Date = principal.CurrentTransaction.fecha.AddSeconds(variablesGlobales.CurrentSession.timeoutMensajes + variablesGlobales.CurrentSession.timeoutReversos * principal.CurrentTransaction.intentosReverso)

            campos(3) = camposOriginales(3)
            campos(4) = camposOriginales(4)
            campos(7) = fechaReverso.AddHours(-variablesGlobales.CurrentSession.diferenciaHoraria).ToString(StringTable.ResolveString(18811694))
            campos(11) = Right(principal.CurrentTransaction.id_systemTraceNumber.ToString.PadLeft(5, "0"c), 5) & (principal.CurrentTransaction.intentosReverso + 1).ToString
            campos(12) = fechaReverso.ToString(StringTable.ResolveString(18811847))
            campos(13) = fechaReverso.ToString(StringTable.ResolveString(18811856))
            campos(15) = fechaReverso.ToString(StringTable.ResolveString(18811856))
            campos(17) = fechaReverso.ToString(StringTable.ResolveString(18811856))
            campos(22) = camposOriginales(22)
            campos(23) = camposOriginales(23)
            campos(32) = camposOriginales(32)
            campos(37) = camposOriginales(37)
            campos(38) = camposOriginales(38)
            campos(39) = camposOriginales(39)
            campos(41) = camposOriginales(41)
            campos(48) = camposOriginales(48)
            campos(49) = camposOriginales(49)
            campos(55) = camposOriginales(55)
            campos(63) = camposOriginales(63)
            campos(90) = camposOriginales(90)

            ' This is packed with another type value than the first reversal, and the result
            ' overwrites both ISOreverso and respuestaISOreverso.
            principal.CurrentTransaction.ISOreverso = AppHelpers.AsciiToHex(StringTable.ResolveString(18811816) & empaquetador.Pack(campos, StringTable.ResolveString(18849138)))
            principal.CurrentTransaction.respuestaISOreverso = AppHelpers.SendToHost(StringTable.ResolveString(18811254) & principal.CurrentTransaction.ISOreverso, StringTable.ResolveString(18811138))

            Return True
        Catch ex As Exception
            AppHelpers.ShowMessage(String.Empty, ex.ToString)
            Return False
        End Try
    End Function

    '--------------------------------------------------------------------------------------------------------------
    'Descripcion: Extrae el token de la cadena de datos
    'Parametros: cadena de datos, tipo de token a extraer
    '--------------------------------------------------------------------------------------------------------------
    Public Shared Function ExtractField(ByVal cadenaDatos As String, ByVal tipoToken As String) As String
        ' Each recognised token type has a length in bytes; an unrecognised type leaves the length
        ' at 0.
        Dim longitudToken As Integer
        Select Case tipoToken
            Case StringTable.ResolveString(18849145)
                longitudToken = 5
            Case StringTable.ResolveString(18849030)
                longitudToken = 32
            Case StringTable.ResolveString(18849037)
                longitudToken = 8
            Case StringTable.ResolveString(18849048)
                longitudToken = 8
            Case StringTable.ResolveString(18849063)
                longitudToken = 2
            Case StringTable.ResolveString(18849074)
                longitudToken = 4
        End Select
        ' The search key is the tag followed by the length as two digits. The text taken covers
        ' the tag, the two digits and two hex characters per byte, so a two-character tag of
        ' length 8 gives 2 + 2 + 16 = 20 characters. A missing key makes InStr return 0 and Mid
        ' throw.
        Dim tokenFinal As String = Mid(cadenaDatos, InStr(cadenaDatos, tipoToken & longitudToken.ToString.PadLeft(2, "0"c)), tipoToken.Length + 2 + longitudToken * 2)
        Return tokenFinal
    End Function

    ''' <summary>
    ''' Decodes the host reply to the sale, or to the last reversal when one was sent, and unpacks
    ''' it. It then sets numAprobacion, status, causaDenegada, the key and BIN flags, the final pin
    ''' pad frame and the points balances. An approved reply marks the sale approved only when its
    ''' message type is the sale type; an approved reversal leaves the sale declined.
    ''' </summary>
    Public Shared Function ProcessSaleResponse() As Boolean ' Termina la Transaccion
        Try
            DraroDex.ProgressLabel.Text = StringTable.ResolveString(18811335)
            DraroDex.InstructionLabel.Text = StringTable.ResolveString(18812584)

            Dim respuestaISO As String
            ' The reversal reply is used whenever a reversal was sent, including the case where
            ' SendSale falls through after a reversal.
            If principal.CurrentTransaction.intentosReverso >= 1 Then
                respuestaISO = principal.CurrentTransaction.respuestaISOreverso
            Else
                respuestaISO = principal.CurrentTransaction.respuestaISOventa
            End If

            respuestaISO = AppHelpers.HexToAscii(respuestaISO)

            ' Everything up to 12 characters past this marker is dropped before unpacking. If the
            ' marker is missing, Mid starts at 12 and the reply is unpacked from there.
            respuestaISO = Mid(respuestaISO, InStr(respuestaISO, StringTable.ResolveString(18811371)) + 12)

            Dim unpacker As New FieldPacker
            Dim unpackedFields() As String = unpacker.Unpack(respuestaISO)

            ' FieldPacker.Unpack returns the message type in slot 129, next to the fields indexed
            ' by number.
            Dim tipoMensaje As String = unpackedFields(129)

            If Not IsNothing(unpackedFields(38)) Then
                principal.CurrentTransaction.numAprobacion = unpackedFields(38)
            End If

            ' Three response codes set banderaLLaves to 3, 4 or 5 and skip the approval logic,
            ' leaving status and the field-63 flags unchanged.
            Select Case unpackedFields(39)
                Case StringTable.ResolveString(18813264)
                    principal.CurrentTransaction.banderaLLaves = 3
                Case StringTable.ResolveString(18813229)
                    principal.CurrentTransaction.banderaLLaves = 4
                Case StringTable.ResolveString(18813613)
                    principal.CurrentTransaction.banderaLLaves = 5
                Case Else
                    If unpackedFields(39) = StringTable.ResolveString(18814644) Then 'Aprobado
                        ' The message type separates a sale approval, which gets status 2, from an
                        ' approved reversal, which gets status 1 and a fixed cause.
                        If tipoMensaje = StringTable.ResolveString(18817713) Then
                            principal.CurrentTransaction.status = 2
                        ElseIf tipoMensaje = StringTable.ResolveString(18811138) Then
                            principal.CurrentTransaction.status = 1
                            principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18849081)
                        End If

                        ' For this reading mode, a field 55 starting with either prefix sets
                        ' conSciptEMV and runs ComputeAuthCode, which exchanges messages with the
                        ' pin pad again.
                        If principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18811466) Then
                            If Not IsNothing(unpackedFields(55)) AndAlso (unpackedFields(55).StartsWith(StringTable.ResolveString(18817365)) Or unpackedFields(55).StartsWith(StringTable.ResolveString(18817380))) Then
                                principal.CurrentTransaction.conSciptEMV = True
                                Dim codigoAutorizacion As String = ComputeAuthCode(unpackedFields(55))
                            End If
                        End If
                    Else
                        principal.CurrentTransaction.status = 1 'Declinada
                        ' Any other code is a decline, and the reason is looked up from that code.
                        principal.CurrentTransaction.causaDenegada = DeclineReasons.ForResponseCode(unpackedFields(39))
                    End If

                    ' The flags are characters 11 and 12 of the 12 characters starting at the
                    ' marker. CInt fails on a non-digit and sends control to the Catch, and a
                    ' missing field 63 also throws on Contains.
                    If unpackedFields(63).Contains(StringTable.ResolveString(18811294)) Then
                        Dim banderas As String = Mid(unpackedFields(63), InStr(unpackedFields(63), StringTable.ResolveString(18811294)), 12)

                        principal.CurrentTransaction.banderaLLaves = CInt(Mid(banderas, 11, 1))
                        principal.CurrentTransaction.banderaBines = CInt(Mid(banderas, 12, 1))

                        ' With banderaBines equal to 1, tokenET is the 376 characters starting at
                        ' its own marker.
                        If principal.CurrentTransaction.banderaBines = 1 And unpackedFields(63).Contains(StringTable.ResolveString(18811301)) Then
                            principal.CurrentTransaction.tokenET = Mid(unpackedFields(63), InStr(unpackedFields(63), StringTable.ResolveString(18811301)), 376)
                        End If
                    End If
            End Select

            ' Field 55, converted to hex, replaces the default. The length byte after the marker,
            ' converted by PinpadSerialLink.HexToDecimalString, sets how much is kept: 4
            ' characters for tag and length plus two per byte, so a length of 10 keeps 24
            ' characters.
            Dim masktarjeta As String = StringTable.ResolveString(18811312)
            If (Not AppHelpers.AsciiToHex(unpackedFields(55)) = String.Empty) Then
                masktarjeta = AppHelpers.AsciiToHex(unpackedFields(55))
                Dim longitud As Integer = PinpadSerialLink.HexToDecimalString(Mid(masktarjeta, InStr(masktarjeta, StringTable.ResolveString(18811327)) + 2, 2))
                masktarjeta = Mid(masktarjeta, InStr(masktarjeta, StringTable.ResolveString(18811327)), 4 + longitud * 2)
            End If

            ' After a reversal, SetEcrResult gets one of two fixed codes chosen by the reversal
            ' reason. Otherwise the host's own code decides the frame. In both cases field 39 is
            ' passed as the echo code.
            If principal.CurrentTransaction.intentosReverso >= 1 Then
                Select Case principal.CurrentTransaction.motivoReverso
                    Case StringTable.ResolveString(18849471)
                        SetEcrResult(StringTable.ResolveString(18814330), unpackedFields(39), masktarjeta)
                    Case Else
                        SetEcrResult(StringTable.ResolveString(18814289), unpackedFields(39), masktarjeta)
                End Select
            Else
                SetEcrResult(unpackedFields(39), unpackedFields(39), masktarjeta)
            End If

            ' Balances are read only when field 58 is present and the web service is connected,
            ' and only from a string of at least 139 characters; a shorter one leaves the previous
            ' values. Amounts are in cents, so "000000012345" becomes 123.45.
            If Not IsNothing(unpackedFields(58)) And AppHelpers.WebServiceConnected() Then
                Dim CadenaPinPadIAVE As Object = unpackedFields(58).ToString

                ' The 0-based positions are: 0-11 pesos redeemed, 12-21 points redeemed, 24-35
                ' pesos available, 36-45 previous points, 46-57 previous pesos and 125-134 points
                ' available.
                If CadenaPinPadIAVE.Length >= 139 Then
                    principal.CurrentTransaction.PuntosAnterior = CadenaPinPadIAVE.Substring(36, 10)
                    principal.CurrentTransaction.PesosAnterior = Convert.ToInt64(CadenaPinPadIAVE.Substring(46, 12)) / 100
                    principal.CurrentTransaction.PuntosRedimidos = CadenaPinPadIAVE.Substring(12, 10)
                    principal.CurrentTransaction.PuntosDisponibles = CadenaPinPadIAVE.Substring(125, 10)
                    principal.CurrentTransaction.PesosRedimidos = Convert.ToInt64(CadenaPinPadIAVE.Substring(0, 12)) / 100
                    principal.CurrentTransaction.PesosDisponibles = Convert.ToInt64(CadenaPinPadIAVE.Substring(24, 12)) / 100
                End If
            Else
                ' Without field 58 or a connection, all six balances are reset to zero.
                principal.CurrentTransaction.PuntosAnterior = 0
                principal.CurrentTransaction.PesosAnterior = 0
                principal.CurrentTransaction.PuntosDisponibles = 0
                principal.CurrentTransaction.PesosDisponibles = 0
                principal.CurrentTransaction.PuntosRedimidos = 0
                principal.CurrentTransaction.PesosRedimidos = 0
            End If

            Return True

        Catch ex As Exception
            principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18849248)
            principal.CurrentTransaction.exMSG = AppHelpers.AsciiToHex(ex.ToString)
            AppHelpers.ShowMessage(String.Empty, ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Splits field 55 into an 8-character authorization, an 8-character sequence and the remaining
    ''' amount. It then makes up to two pin pad exchanges: a query that must be accepted, and a
    ''' request whose reply carries an approval value, a card type and a 20-character promotion
    ''' code. It returns the promotion code when the approval value matches, and False otherwise.
    ''' </summary>
    Public Shared Function ComputeAuthCode(ByVal datos As String) As Object
        Dim mensajeConsulta As String
        Dim respuestaConsulta As String
        Dim secuencia As String = "0"
        Dim tipoTarjeta As String = StringTable.ResolveString(18817307)
        Dim aprobacion As String, codigoPromoc As String
        Dim montoTotalCompras As String

        Dim autorizacion As String = Mid(datos.ToString, 1, 8)
        secuencia = Mid(datos.ToString, 9, 8)
        montoTotalCompras = Mid(datos.ToString, 17)

        ' The authorization is converted from hex to a number and then hex-encoded as text for the
        ' pin pad messages.
        autorizacion = AppHelpers.HexToNumber(autorizacion)
        autorizacion = AppHelpers.AsciiToHex(autorizacion)

        ' The sequence is padded to at least three digits, so 5 gives "005".
        secuencia = AppHelpers.HexToNumber(secuencia).ToString.PadLeft(3, "0"c)
        montoTotalCompras = AppHelpers.HexToAscii(montoTotalCompras)

        ' A zero sequence skips both exchanges. A sequence above 249 skips the query and counts as
        ' not accepted.
        If secuencia <> 0 Then
            Dim consultaAprobada As Boolean
            If Convert.ToInt64(secuencia) <= 249 Then
                Dim paramConsulta As String = StringTable.ResolveString(18817318) & autorizacion & StringTable.ResolveString(18817331) & tipoTarjeta & AppHelpers.AsciiToHex(secuencia) & AppHelpers.AsciiToHex(montoTotalCompras) & StringTable.ResolveString(18814233)
                consultaAprobada = SendPinPadQuery(paramConsulta)
            Else
                consultaAprobada = False
            End If
            If consultaAprobada Then
                mensajeConsulta = StringTable.ResolveString(18817336) & autorizacion & StringTable.ResolveString(18814233)
                ' The message is framed as a prefix, the body and an XOR checksum computed on the
                ' body alone, the same framing that SendPinPadQuery uses.
                mensajeConsulta = StringTable.ResolveString(18814330) & mensajeConsulta & PinpadSerialLink.ComputeXorChecksum(mensajeConsulta)

                respuestaConsulta = PinpadSerialLink.ExchangeMessage(mensajeConsulta)
                If Not IsNothing(respuestaConsulta) Then
                    ' Either reply prefix is accepted. With the first one, two leading characters
                    ' are dropped so both forms share the same positions: approval at 9-12, card
                    ' type at 13-16 and promotion code at 17-36.
                    If respuestaConsulta.StartsWith(StringTable.ResolveString(18817477)) Or respuestaConsulta.StartsWith(StringTable.ResolveString(18817498)) Then
                        If respuestaConsulta.StartsWith(StringTable.ResolveString(18817477)) Then
                            respuestaConsulta = Mid(respuestaConsulta, 3)
                        End If
                        aprobacion = Mid(respuestaConsulta, 9, 4)
                        tipoTarjeta = Mid(respuestaConsulta, 13, 4)
                        codigoPromoc = Mid(respuestaConsulta, 17, 20)
                    End If
                End If
            End If
        End If

        If aprobacion = StringTable.ResolveString(18812098) Then
            Return codigoPromoc
        End If

        Return False
    End Function

    ''' <summary>
    ''' Frames the message the same way ComputeAuthCode does and accepts the reply if it starts with
    ''' either of two values. The Boolean result leaves through the String return type as "True" or
    ''' "False", and the Boolean assignment in ComputeAuthCode turns it back into a Boolean.
    ''' </summary>
    Public Shared Function SendPinPadQuery(ByVal mensaje As Object) As String
        mensaje = StringTable.ResolveString(18814330) & mensaje & PinpadSerialLink.ComputeXorChecksum(mensaje)

        Dim respuesta As String = PinpadSerialLink.ExchangeMessage(mensaje)

        If respuesta.ToString.StartsWith(StringTable.ResolveString(18817509)) Or respuesta.ToString.StartsWith(StringTable.ResolveString(18817534)) Then
            Return True
        End If
        Return False

    End Function

    ''' <summary>
    ''' Builds C54FinalECR, the final frame that ShowFinalStatus sends to the pin pad. The approval
    ''' code and three fixed codes each have their own branch, and any other code gives a decline
    ''' frame with a fixed message. Approval and decline frames share one layout: prefix, four hex
    ''' digits of body length in bytes, body, suffix and an XOR checksum over all of it.
    ''' </summary>
    Public Shared Function SetEcrResult(ByVal codigo As Object, ByVal codigoEco As Object, ByVal codigoPromoc As Object) As Boolean
        Try

            If codigo = StringTable.ResolveString(18814644) Then 'Aprobada
                ' The approval number is zero-padded to six characters before hex encoding, and
                ' the echo code is padded to two.
                Dim AprobacionTicket As String = StringTable.ResolveString(18810948) & AppHelpers.AsciiToHex(principal.CurrentTransaction.numAprobacion.PadLeft(6, "0"c))
                Dim echoTicket As String = StringTable.ResolveString(18810963) & AppHelpers.AsciiToHex(codigoEco.ToString.PadLeft(2, "0"c))
                Dim FechaTicket As String = StringTable.ResolveString(18810974) & principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18810981))
                Dim FechaHoraTicket As String = StringTable.ResolveString(18810974) & principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18811847))
                ' codigoPromoc is inserted as given; ProcessSaleResponse passes the masked card
                ' data here.
                Dim cuerpo As String = StringTable.ResolveString(18810998) & AprobacionTicket & echoTicket & codigoPromoc & FechaTicket & FechaHoraTicket & StringTable.ResolveString(18810883)
                ' The body is hex text, so its byte length is half its character count: 120
                ' characters give 60, written as "003C".
                Dim longitud As String = Hex(cuerpo.Length / 2).PadLeft(4, "0"c)
                principal.CurrentTransaction.C54FinalECR = StringTable.ResolveString(18810916) & longitud & cuerpo & StringTable.ResolveString(18814233)

                ' The checksum is computed over the whole frame, including the prefix and the
                ' suffix, and then appended.
                principal.CurrentTransaction.C54FinalECR = principal.CurrentTransaction.C54FinalECR & PinpadSerialLink.ComputeXorChecksum(principal.CurrentTransaction.C54FinalECR)
            ElseIf codigo = StringTable.ResolveString(18814289) Then
                ' These three codes map straight to fixed frames, with no length or checksum added
                ' here.
                principal.CurrentTransaction.C54FinalECR = StringTable.ResolveString(18810929)
            ElseIf codigo = StringTable.ResolveString(18814330) Then
                principal.CurrentTransaction.C54FinalECR = StringTable.ResolveString(18811026)
            ElseIf codigo = StringTable.ResolveString(18814233) Then
                principal.CurrentTransaction.C54FinalECR = StringTable.ResolveString(18812160)
            Else
                ' The decline layout mirrors the approval one but uses a fixed message in place of
                ' the approval number.
                Dim mensaje As String = StringTable.ResolveString(18817421)
                Dim echoTicket As String = StringTable.ResolveString(18810963) & AppHelpers.AsciiToHex(codigoEco.ToString.PadLeft(2, "0"c))
                Dim FechaTicket As String = StringTable.ResolveString(18810974) & principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18810981))
                Dim FechaHoraTicket As String = StringTable.ResolveString(18810974) & principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18811847))
                Dim cuerpo As String = StringTable.ResolveString(18817432) & mensaje & echoTicket & codigoPromoc & FechaTicket & FechaHoraTicket & StringTable.ResolveString(18810883)
                Dim longitud As String = Hex(cuerpo.Length / 2).PadLeft(4, "0"c)
                principal.CurrentTransaction.C54FinalECR = StringTable.ResolveString(18810916) & longitud & cuerpo & StringTable.ResolveString(18814233)

                principal.CurrentTransaction.C54FinalECR = principal.CurrentTransaction.C54FinalECR & PinpadSerialLink.ComputeXorChecksum(principal.CurrentTransaction.C54FinalECR)
            End If
            Return True
        Catch ex As Exception
            principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18817445)
            principal.CurrentTransaction.exMSG = AppHelpers.AsciiToHex(ex.ToString)
            AppHelpers.ShowMessage(String.Empty, ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends the final frame in C54FinalECR to the pin pad and shows the final status. When the
    ''' session enables it, it also reverses an approved sale based on the pin pad's answer. Nothing
    ''' happens when no final frame has been set.
    ''' </summary>
    Public Shared Sub ShowFinalStatus()
        Try
            If principal.CurrentTransaction.C54FinalECR = String.Empty Then Exit Sub
            DraroDex.ProgressLabel.Text = StringTable.ResolveString(18822947)
            DraroDex.InstructionLabel.Text = AppHelpers.GetCodeName(CInt(principal.CurrentTransaction.status))
            ' Centres the label: with a 480-pixel client width and a 200-pixel label, Left becomes
            ' 140.
            DraroDex.ProgressLabel.Left = (DraroDex.ClientSize.Width / 2) - (DraroDex.ProgressLabel.Width / 2)

            ' When the session's cat flag is off, the terminal picture is shown at a fixed size
            ' and place, and tab focus moves to the animation picture.
            If Not variablesGlobales.CurrentSession.cat Then
                DraroDex.TerminalPicture.Image = ImageResources.TerminalImage()
                DraroDex.TerminalPicture.TabStop = False
                DraroDex.GifPicture.TabStop = True
                DraroDex.TerminalPicture.Size = New Drawing.Size(164, 119)
                DraroDex.TerminalPicture.Location = New System.Drawing.Point(156, 152)
                DraroDex.TerminalPicture.Visible = True
            End If

            AppHelpers.Wait(0.02)

            ' The pin pad's answer is kept in C54FinalPinPad and checked below.
            principal.CurrentTransaction.C54FinalPinPad = PinpadSerialLink.ExchangeMessage(principal.CurrentTransaction.C54FinalECR)

            ' An approved sale with no reversal yet is turned into a decline and reversed when the
            ' session enables it and the pin pad answer contains this marker. The status changes
            ' before the reversal is sent, whatever the reversal's outcome. The reason passed is
            ' the one for which ReverseTransaction adds field 55 from GetTokenE2.
            If variablesGlobales.CurrentSession.genera_reverso40 And
                principal.CurrentTransaction.C54FinalPinPad.Contains(StringTable.ResolveString(18849156)) And
                principal.CurrentTransaction.intentosReverso = 0 And
                principal.CurrentTransaction.status = 2 Then

                principal.CurrentTransaction.status = 1
                principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18849175)
                ReverseTransaction(StringTable.ResolveString(18813979))
            End If
        Catch ex As Exception
            ' Errors are only shown; status stays as it was when the exception occurred.
            AppHelpers.ShowMessage(String.Empty, ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Posts the serialized transaction, hex-encoded, to the server every three seconds until the
    ''' server answers with a closing prefix or a failure limit is reached. contador counts every
    ''' reply that does not close, whatever its kind. When a limit is reached, an alert is sent, the
    ''' transaction is marked declined with AID and ARQC cleared, and the loop ends without posting
    ''' again.
    ''' </summary>
    Public Shared Sub RunTransactionLoop()
        Dim contador As Integer = 0
        ' causaDenegada is cleared only for approved transactions, so an approval is posted
        ' without a leftover reason.
        If principal.CurrentTransaction.status = 2 Then
            principal.CurrentTransaction.causaDenegada = String.Empty
        End If

        Dim respuestaISO As String = String.Empty

        If Not (principal.CurrentTransaction.titularTarjeta = String.Empty) Or Not IsNothing(principal.CurrentTransaction.titularTarjeta) Then
            principal.CurrentTransaction.titularTarjeta = AppHelpers.ApplyFormat(StringTable.ResolveString(18812076), principal.CurrentTransaction.titularTarjeta)
        End If
        principal.CurrentTransaction.transaccion_cerrada = False


        While Not principal.CurrentTransaction.transaccion_cerrada
            Try
                ' A digest of the terminal joined with the global TerminalId, lowercased, is
                ' recomputed on each pass and stored in the record before it is serialized.
                principal.CurrentTransaction.cadenaEncriptada = AppHelpers.calcularMD5(principal.CurrentTransaction.terminal & variablesGlobales.TerminalId).ToLower

                respuestaISO = AppHelpers.SerializeObject(principal.CurrentTransaction)
                Dim datosHex As String = AppHelpers.AsciiToHex(respuestaISO)
                Dim respuestaHex As String = AppHelpers.SendRequest(StringTable.ResolveString(18823110) & datosHex, 10, StringTable.ResolveString(18823130))
                respuestaISO = AppHelpers.HexToAscii(respuestaHex)
                ' Only a reply starting with this prefix closes the transaction and clears the
                ' pending copy kept by AppHelpers.
                If respuestaISO.StartsWith(StringTable.ResolveString(18823152)) Then
                    principal.CurrentTransaction.transaccion_cerrada = True
                    AppHelpers.ClearPendingTransaction()

                    Exit While
                Else
                    principal.CurrentTransaction.transaccion_cerrada = False
                    contador = contador + 1
                    ' Because contador counts every non-closing reply, this reply ends the loop
                    ' when it arrives as the fifth one, whatever came before it.
                    If respuestaISO = StringTable.ResolveString(18823161) Then
                        AppHelpers.ShowMessage(StringTable.ResolveString(18823095), respuestaISO)
                        DraroDex.ProgressLabel.Text = StringTable.ResolveString(18822669)
                        DraroDex.InstructionLabel.Text = StringTable.ResolveString(18812584)

                        If contador = 5 Then
                            AppHelpers.SendAlert(StringTable.ResolveString(18849193) & principal.CurrentTransaction.id_transaccion, StringTable.ResolveString(18822864), StringTable.ResolveString(18822884), StringTable.ResolveString(18822786), StringTable.ResolveString(18811711))
                            AppHelpers.ShowMessage(StringTable.ResolveString(18848848), String.Empty)
                            principal.CurrentTransaction.status = 1
                            principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18848848)
                            principal.CurrentTransaction.AID = String.Empty
                            principal.CurrentTransaction.ARQC = String.Empty
                            Exit While
                        End If
                    ElseIf respuestaISO = StringTable.ResolveString(18821772) And contador = 2 Then
                        AppHelpers.SendAlert(StringTable.ResolveString(18849193) & principal.CurrentTransaction.id_transaccion, StringTable.ResolveString(18822864), StringTable.ResolveString(18822884), StringTable.ResolveString(18822786), StringTable.ResolveString(18811711))
                        AppHelpers.ShowMessage(StringTable.ResolveString(18848875), String.Empty)
                        principal.CurrentTransaction.status = 1
                        principal.CurrentTransaction.causaDenegada = StringTable.ResolveString(18848961)
                        principal.CurrentTransaction.AID = String.Empty
                        principal.CurrentTransaction.ARQC = String.Empty
                        Exit While
                    Else
                        ' Generic replies are shown from their fourth character on.
                        AppHelpers.ShowMessage(Mid(respuestaISO, 4) & StringTable.ResolveString(18822402), respuestaISO)
                        DraroDex.ProgressLabel.Text = Mid(respuestaISO, 4)
                        DraroDex.InstructionLabel.Text = StringTable.ResolveString(18812584)

                    End If
                End If
                ' A three-second pause comes before the next post.
                AppHelpers.Wait(3.0)
            Catch ex As Exception
                ' An exception is logged and, after the same wait, the loop tries again without increasing contador.
                AppHelpers.ShowMessage(String.Empty, respuestaISO & StringTable.ResolveString(18848990) & ex.ToString)
                AppHelpers.Wait(3.0)
            End Try
        End While
    End Sub

End Class
