' Prints receipts and statements for the transaction held in principal.CurrentTransaction, through
' one shared TicketPrinter. PrintReceipt drives a print run: it loads five text fragments from
' settings with LoadTextParts, opens the printer, decides how many copies to print from the
' terminal kind and session settings, and always ends by closing the printer. Each copy goes
' through PrintByOperation, which stores its label in the shared OperationType and picks a layout
' by that label or by tipoPlan. Every layout writes line by line through PrintLine. The three
' statement layouts first send the serialized transaction as a hex request, decode the hex XML
' reply into a DataSet, and print the filtered rows with counts and totals. The fragments and the
' label live in shared fields, so LoadTextParts and PrintByOperation must run before any layout
' reads them.
Imports System.Security.Permissions
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Xml
Imports System.Data.Odbc
Imports System.IO

''' <summary>
''' The fields and the layout methods are Shared, while PrintReceipt, LoadTextParts, FlushPrinter,
''' PrintDivider and ReleasePrinter are instance members. Callers need an instance only for those,
''' and every instance shares the same fragments and printer.
''' </summary>
Public NotInheritable Class ReceiptGenerator

#Region "Variables"

    ''' <summary>
    ''' Text appended after titles and headings, built by LoadTextParts from a list of character
    ''' codes. Until then it is Nothing, which the &amp; operator treats as an empty string.
    ''' </summary>
    Public Shared Spacer As String
    ''' <summary>
    ''' Text built from character codes by LoadTextParts. It is appended after many data lines and
    ''' placed in front of every statement row.
    ''' </summary>
    Public Shared LineEnd As String
    ''' <summary>
    ''' Text built from character codes by LoadTextParts and appended after printed amounts.
    ''' </summary>
    Public Shared CurrencySuffix As String
    ''' <summary>
    ''' Text built from character codes, printed at the start of every print run in PrintReceipt and
    ''' again when the printer is reopened between two copies.
    ''' </summary>
    Public Shared Trailer As String
    ''' <summary>
    ''' Label of the copy being printed, set by PrintByOperation before it dispatches. The receipt
    ''' layouts print it and test it against 18836606 to decide whether the points summary is
    ''' printed.
    ''' </summary>
    Public Shared OperationType As String
    ''' <summary>
    ''' Text built from character codes, printed after a copy when the 18823957 setting calls for
    ''' it. Unlike the other fragments it starts as an empty string.
    ''' </summary>
    Public Shared Footer As String = String.Empty
    ''' <summary>
    ''' Single printer shared by every method: PrintReceipt opens it, PrintLine writes to it, and
    ''' ReleasePrinter or FlushPrinter closes it.
    ''' </summary>
    Public Shared Printer As TicketPrinter = New TicketPrinter()

#End Region

#Region "Imprimir"

    ''' <summary>
    ''' Builds the five text fragments from settings. Each setting is split on the 18847422
    ''' separator, and each nonempty piece is turned into a character with Chr, so a setting holding
    ''' the codes 65 and 66 yields "AB". Empty pieces from doubled or trailing separators are
    ''' skipped, and an empty setting gives an empty fragment. A piece that does not convert to a
    ''' number throws.
    ''' </summary>
    Public Sub LoadTextParts()

        ' Settings are read by name through the string table, so a missing key surfaces inside
        ' IniValue rather than here.
        Dim codigos As Array = Split(AppSettings.IniValue(StringTable.ResolveString(18824135)), StringTable.ResolveString(18847422))
        ' The fragment is reset before its loop, so each call on every print replaces the value
        ' instead of appending to the one from the previous run.
        Spacer = String.Empty
        For i As Integer = 0 To codigos.Length - 1
            If codigos(i) <> String.Empty Then
                Spacer = Spacer & Chr(codigos(i))
            End If
        Next

        codigos = Split(AppSettings.IniValue(StringTable.ResolveString(18824153)), StringTable.ResolveString(18847422))
        CurrencySuffix = String.Empty
        For i As Integer = 0 To codigos.Length - 1
            If codigos(i) <> String.Empty Then
                CurrencySuffix = CurrencySuffix & Chr(codigos(i))
            End If
        Next

        codigos = Split(AppSettings.IniValue(StringTable.ResolveString(18824179)), StringTable.ResolveString(18847422))
        LineEnd = String.Empty
        For i As Integer = 0 To codigos.Length - 1
            If codigos(i) <> String.Empty Then
                LineEnd = LineEnd & Chr(codigos(i))
            End If
        Next

        codigos = Split(AppSettings.IniValue(StringTable.ResolveString(18824074)), StringTable.ResolveString(18847422))
        Footer = String.Empty
        For i As Integer = 0 To codigos.Length - 1
            If codigos(i) <> String.Empty Then
                Footer = Footer & Chr(codigos(i))
            End If
        Next

        codigos = Split(AppSettings.IniValue(StringTable.ResolveString(18824095)), StringTable.ResolveString(18847422))
        Trailer = String.Empty
        For i As Integer = 0 To codigos.Length - 1
            If codigos(i) <> String.Empty Then
                Trailer = Trailer & Chr(codigos(i))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Prints one run for the current transaction. The Trailer goes first, then one or two copies
    ''' depending on the terminal kind, and the Finally block ends every run the same way whatever
    ''' happened.
    ''' </summary>
    Public Function PrintReceipt()

        Try
            ' Fragments are reloaded at the start of every run, so they match the settings as read
            ' at this call.
            LoadTextParts()
            Printer.Open()
            ' When the printer did not open, only the 18847055 message is shown. The Finally block
            ' still writes its closing line and releases the printer.
            If Printer.IsOpen() Then
                PrintLine(Trailer)

                '----------------------Imprimimos duplicados para terminales auto atendidas------------------

                If principal.CurrentTransaction.terminalAutoAtendida = StringTable.ResolveString(18812020) Then
                    ' This applies to terminals whose terminalAutoAtendida is the 18812020 value.
                    ' Two copies are printed unless status is 18811711 or tipoPlan is one of the
                    ' four plans that PrintByOperation routes to a statement. In those cases a
                    ' single copy labeled 18836606 is printed.
                    If principal.CurrentTransaction.status <> StringTable.ResolveString(18811711) And principal.CurrentTransaction.tipoPlan <> StringTable.ResolveString(18838869) And principal.CurrentTransaction.tipoPlan <> StringTable.ResolveString(18823168) And principal.CurrentTransaction.tipoPlan <> StringTable.ResolveString(18823207) And principal.CurrentTransaction.tipoPlan <> StringTable.ResolveString(18838993) Then
                        ' The first copy gets an empty label, so its label line is blank. The
                        ' closing points summary needs the 18836606 label, so it appears only on
                        ' the second copy.
                        PrintByOperation(String.Empty)
                        ' When setting 18823957 equals 0, the run pauses between copies: it prints
                        ' a closing line, closes the printer, shows a message, reopens the printer
                        ' and prints the Trailer again. Any other value prints the Footer after
                        ' the first copy instead. The Footer after the second copy needs exactly
                        ' 1, so a value such as 2 puts a Footer after the first copy only.
                        If AppSettings.IniValue(StringTable.ResolveString(18823957)) = 0 Then
                            PrintLine(StringTable.ResolveString(18847046))
                            ' The printer stays closed while the message is shown and is opened
                            ' again afterward. The second copy then starts with its own Trailer,
                            ' just as the first did.
                            Printer.Close()
                            AppHelpers.ShowMessage(StringTable.ResolveString(18836564), String.Empty)
                            Printer.Open()
                            PrintLine(Trailer)
                        Else
                            PrintLine(Footer)
                        End If
                        PrintByOperation(StringTable.ResolveString(18836606))
                        If AppSettings.IniValue(StringTable.ResolveString(18823957)) = 1 Then
                            PrintLine(Footer)
                        End If
                    Else
                        ' A single copy for the excluded status or plans. The Footer follows only
                        ' when setting 18823957 is 1.
                        PrintByOperation(StringTable.ResolveString(18836606))
                        If AppSettings.IniValue(StringTable.ResolveString(18823957)) = 1 Then
                            PrintLine(Footer)
                        End If
                    End If
                ElseIf principal.CurrentTransaction.terminalAutoAtendida <> StringTable.ResolveString(18812020) Then
                    ' The session's impresion_cat chooses the copy: 1 prints one copy, 2 prints
                    ' none, 3 asks first, and any other value also prints none. In the no-copy
                    ' cases the run still holds the Trailer and the Finally line.
                    Select Case variablesGlobales.CurrentSession.impresion_cat
                        Case 1
                            PrintByOperation(StringTable.ResolveString(18836606))
                        Case 2

                        Case 3
                            ' The answer is read afterward from the shared
                            ' variablesGlobales.LastDialogResult, and only Yes prints the copy.
                            AppHelpers.AskQuestion(StringTable.ResolveString(18819453), StringTable.ResolveString(18836498))
                            If variablesGlobales.LastDialogResult = DialogResult.Yes Then
                                PrintByOperation(StringTable.ResolveString(18836606))
                            End If
                    End Select

                End If
            Else
                AppHelpers.ShowMessage(StringTable.ResolveString(18847055), String.Empty)
            End If
        Catch ex As Exception
            ' The exception text is shown and not rethrown, so the caller sees a normal return.
            ' The Finally block still runs.
            AppHelpers.ShowMessage(String.Empty, ex.ToString)
        Finally
            ' Finally runs after every path, including a failed Open and any exception. An
            ' exception is logged by the Catch, and the printer is still released.
            PrintLine(StringTable.ResolveString(18847046))

            '------------------LIBERAMOS LA IMPRESORA-------------------------------
            ReleasePrinter()
        End Try

    End Function

    ''' <summary>
    ''' Closes the shared printer with the same single call that ReleasePrinter makes.
    ''' </summary>
    Public Sub FlushPrinter()

        Printer.Close()

    End Sub

    ''' <summary>
    ''' Sets the shared label and prints one copy with the layout it selects. A layout that throws
    ''' is caught here and its text shown, so PrintReceipt goes on with its next step, such as the
    ''' Footer or the second copy.
    ''' </summary>
    Public Shared Sub PrintByOperation(ByVal tipoImpresion As String)

        Try

            OperationType = tipoImpresion
            ' The cut and report values win over the plan. Only other operation types look at
            ' tipoPlan.
            Select Case OperationType
                Case StringTable.ResolveString(18838486)
                    PrintGenericCut()
                Case StringTable.ResolveString(18838019)
                    PrintPartialReport()
                Case Else

                    ' Two plan values share PrintCutStatement, which tells them apart itself by
                    ' testing for 18823168. Any plan not listed falls back to
                    ' PrintTransactionReceipt.
                    Select Case principal.CurrentTransaction.tipoPlan
                        Case StringTable.ResolveString(18839226)
                            PrintSaleReceipt()
                        Case StringTable.ResolveString(18838869)
                            PrintCutStatement()
                        Case StringTable.ResolveString(18823168)
                            PrintCutStatement()
                        Case StringTable.ResolveString(18823207)
                            PrintServiceStatement()
                        Case StringTable.ResolveString(18838993)
                            PrintServiceChargeStatement()
                        Case Else
                            PrintTransactionReceipt()
                    End Select

            End Select
        Catch ex As Exception
            AppHelpers.ShowMessage(String.Empty, ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Fixed report built only from session data, one setting, the program version and the printer
    ''' name. It reads nothing from the current transaction and sends no request.
    ''' </summary>
    Public Shared Sub PrintGenericCut()

        PrintLine(StringTable.ResolveString(18847079) & Spacer)
        PrintLine(StringTable.ResolveString(18847100) & Spacer)
        PrintLine(StringTable.ResolveString(18847734) & variablesGlobales.CurrentSession.nombreComercial_sesion & LineEnd)
        PrintLine(StringTable.ResolveString(18847623) & variablesGlobales.CurrentSession.id_terminal & LineEnd)
        PrintLine(StringTable.ResolveString(18847647) & AppSettings.IniValue(StringTable.ResolveString(18835430)) & LineEnd)
        PrintLine(StringTable.ResolveString(18847662))
        PrintLine(StringTable.ResolveString(18847002) & variablesGlobales.ProgramVersion & LineEnd)
        PrintLine(StringTable.ResolveString(18847307) & variablesGlobales.PrinterName)
        PrintLine(StringTable.ResolveString(18823757))
        PrintLine(StringTable.ResolveString(18847018) & Spacer)
        PrintLine(StringTable.ResolveString(18847168))
        PrintLine(StringTable.ResolveString(18847256))
        PrintLine(StringTable.ResolveString(18847277))
        PrintLine(StringTable.ResolveString(18847435))
        PrintLine(StringTable.ResolveString(18847079))
        PrintLine(StringTable.ResolveString(18847460))
        PrintLine(StringTable.ResolveString(18823757))
        PrintLine(StringTable.ResolveString(18823757))
        PrintLine(StringTable.ResolveString(18823757))
        PrintLine(StringTable.ResolveString(18847199))

    End Sub

    ''' <summary>
    ''' Three fixed lines; only the first carries the Spacer.
    ''' </summary>
    Public Shared Sub PrintPartialReport()

        PrintLine(StringTable.ResolveString(18847204) & Spacer)
        PrintLine(StringTable.ResolveString(18847393))
        PrintLine(StringTable.ResolveString(18847220))

    End Sub

    ''' <summary>
    ''' Standard receipt body, printed in a fixed order: header, label, masked card, parcializacion
    ''' and emisor lines, plan line, amount or points breakdown, card data, reference,
    ''' authorization, chip data, then signature and footer. PrintSaleReceipt repeats this order
    ''' with small differences in spacing and guards.
    ''' </summary>
    Public Shared Sub PrintTransactionReceipt()

        PrintHeader()
        PrintLine(String.Empty)
        PrintLine(OperationType)
        ' Right keeps only the last four characters, so "1234567890" prints as "7890". A value
        ' shorter than four characters prints whole.
        If Not IsNothing(principal.CurrentTransaction.numTarjeta) Then PrintLine(StringTable.ResolveString(18836069) & Right(principal.CurrentTransaction.numTarjeta, 4))
        If principal.CurrentTransaction.parcializacion <> StringTable.ResolveString(18814644) And Not IsNothing(principal.CurrentTransaction.parcializacion) Then PrintLine(principal.CurrentTransaction.parcializacion & StringTable.ResolveString(18836095))
        If Not IsNothing(principal.CurrentTransaction.emisor) And principal.CurrentTransaction.emisor <> StringTable.ResolveString(18812020) Then PrintLine(principal.CurrentTransaction.emisor)
        PrintPlanLine()
        ' Any nonzero redeemed amount replaces the plain amount line with the breakdown from
        ' PrintPoints. PrintPoints prints nothing when that amount is negative or above importe,
        ' so a PesosRedimidos of -5 leaves the copy with no amount line at all.
        If principal.CurrentTransaction.PesosRedimidos <> 0 Then
            PrintPoints(StringTable.ResolveString(18811711))
        Else
            PrintLine(StringTable.ResolveString(18847114) & String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.importe) & CurrencySuffix)
        End If
        ' The 18811711 form prints the transaction id with a reading-mode prefix. The 18811908
        ' form, called after the authorization, prints the chip data.
        PrintCardData(StringTable.ResolveString(18811711))
        ' Left cuts the reference to the session's caracteres_referencia: with 6 and "ABCDEFGH" it
        ' prints "ABCDEF". A length of 0 prints nothing after the prefix, and a negative length
        ' makes Left throw.
        PrintLine(StringTable.ResolveString(18836021) & Left(principal.CurrentTransaction.referencia, variablesGlobales.CurrentSession.caracteres_referencia) & LineEnd)
        PrintAuthorization()
        PrintCardData(StringTable.ResolveString(18811908))
        ' The signature block and the closing points summary are skipped for status 18811711. That
        ' is the status for which PrintAuthorization prints causaDenegada instead of an approval
        ' number.
        If principal.CurrentTransaction.status <> StringTable.ResolveString(18811711) Then
            PrintSignature()
            ' The points summary appears only on the copy labeled 18836606, and only when
            ' PuntosAnterior is nonzero.
            If OperationType = StringTable.ResolveString(18836606) And principal.CurrentTransaction.PuntosAnterior <> 0 Then PrintPoints(StringTable.ResolveString(18811908))
        End If
        PrintFooter()

    End Sub

    ''' <summary>
    ''' Merchant block shared by the transaction layouts and the three statements. It prints the
    ''' name with the Spacer, three address lines, numAfiliacion joined to the terminal by 18832960,
    ''' nombreAfiliacion, then one date.
    ''' </summary>
    Public Shared Sub PrintHeader()

        PrintLine(principal.CurrentTransaction.nombreComercial & Spacer)
        PrintLine(principal.CurrentTransaction.direccionLinea1)
        PrintLine(principal.CurrentTransaction.direccionLinea2)
        PrintLine(principal.CurrentTransaction.direccionLinea3)
        PrintLine(principal.CurrentTransaction.numAfiliacion & StringTable.ResolveString(18832960) & principal.CurrentTransaction.terminal.ToString)
        PrintLine(principal.CurrentTransaction.nombreAfiliacion)
        ' For the 18821890, 18811871 and 18838869 plans the printed date is fechaCancelacion.
        ' Every other plan prints fecha. Both use the 18847128 format.
        If principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18821890) Or principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18811871) Or principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18838869) Then
            PrintLine(principal.CurrentTransaction.fechaCancelacion.ToString(StringTable.ResolveString(18847128)))
        Else
            PrintLine(principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18847128)))
        End If

    End Sub

    Public Shared Sub PrintFooter()

        PrintLine(String.Empty)
        If principal.CurrentTransaction.status <> StringTable.ResolveString(18811711) Then
            PrintLine(principal.CurrentTransaction.footerLinea1 & Spacer)
            PrintLine(principal.CurrentTransaction.footerLinea2)
            PrintLine(principal.CurrentTransaction.footerLinea3)
        End If
        PrintLine(principal.CurrentTransaction.footerLinea4 & Spacer)
        PrintLine(principal.CurrentTransaction.footerLinea5)
        If principal.CurrentTransaction.terminalAutoAtendida = StringTable.ResolveString(18811711) Then PrintLine(StringTable.ResolveString(18847159))

    End Sub

    ''' <summary>
    ''' Prints exactly one plan line. The 18821890 and 18811871 plans have their own lines. For plan
    ''' 18839226, or a servicio of 18812028, 18830128 or 18811557, the status picks the line:
    ''' 18817684 reuses the 18821890 plan's line, 18817692 reuses the 18811871 plan's line, and any
    ''' other status prints 18836161. All remaining cases also print 18836161.
    ''' </summary>
    Public Shared Sub PrintPlanLine()

        If principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18821890) Then
            PrintLine(StringTable.ResolveString(18847165))
        ElseIf principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18811871) Then
            PrintLine(StringTable.ResolveString(18846803))
        ElseIf principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18839226) Or principal.CurrentTransaction.servicio = StringTable.ResolveString(18812028) Or principal.CurrentTransaction.servicio = StringTable.ResolveString(18830128) Or principal.CurrentTransaction.servicio = StringTable.ResolveString(18811557) Then
            Select Case principal.CurrentTransaction.status
                Case StringTable.ResolveString(18811711)
                    PrintLine(StringTable.ResolveString(18836161))
                Case StringTable.ResolveString(18811908)
                    PrintLine(StringTable.ResolveString(18836161))
                Case StringTable.ResolveString(18812028)
                    PrintLine(StringTable.ResolveString(18836161))
                Case StringTable.ResolveString(18830128)
                    PrintLine(StringTable.ResolveString(18836161))
                Case StringTable.ResolveString(18817684)
                    PrintLine(StringTable.ResolveString(18847165))
                Case StringTable.ResolveString(18817692)
                    PrintLine(StringTable.ResolveString(18846803))
                Case Else
                    PrintLine(StringTable.ResolveString(18836161))
            End Select
        Else
            PrintLine(StringTable.ResolveString(18836161))
        End If

    End Sub

    ''' <summary>
    ''' Two forms, chosen by tipoImpresion; any other value prints nothing.
    ''' </summary>
    Public Shared Sub PrintPoints(ByVal tipoImpresion As String)

        If tipoImpresion = StringTable.ResolveString(18811711) Then
            If principal.CurrentTransaction.PesosRedimidos < principal.CurrentTransaction.importe And principal.CurrentTransaction.PesosRedimidos > 0 Then
                PrintLine(String.Format(StringTable.ResolveString(18836173), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.importe)) & CurrencySuffix)
                PrintLine(String.Format(StringTable.ResolveString(18836197), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.PesosRedimidos)))
                PrintLine(String.Format(StringTable.ResolveString(18836109), StringTable.ResolveString(18836126)))
                PrintLine(String.Format(StringTable.ResolveString(18836137), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.importe - principal.CurrentTransaction.PesosRedimidos)))
            ElseIf principal.CurrentTransaction.PesosRedimidos = principal.CurrentTransaction.importe Then
                PrintLine(String.Format(StringTable.ResolveString(18836173), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.importe)) & CurrencySuffix)
                PrintLine(String.Format(StringTable.ResolveString(18835781), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.PesosRedimidos)))
                PrintLine(String.Format(StringTable.ResolveString(18836109), StringTable.ResolveString(18836126)))
                PrintLine(String.Format(StringTable.ResolveString(18836137), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.importe - principal.CurrentTransaction.PesosRedimidos)))
            End If
        ElseIf tipoImpresion = StringTable.ResolveString(18811908) Then
            ' The 18811908 form prints a framed balance of previous, redeemed and available
            ' points, each followed by its peso value.
            PrintLine(StringTable.ResolveString(18835821) & LineEnd)
            PrintLine(StringTable.ResolveString(18835721))
            ' FormatNumber with 0 decimals and TriState.True rounds and groups the digits, so
            ' 12345.6 points print as "12,346" under a culture that groups with commas.
            PrintLine(String.Format(StringTable.ResolveString(18835747), FormatNumber(principal.CurrentTransaction.PuntosAnterior, 0, , , TriState.True)))
            PrintLine(String.Format(StringTable.ResolveString(18835907), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.PesosAnterior)))
            PrintLine(String.Empty)
            PrintLine(String.Format(StringTable.ResolveString(18835935), FormatNumber(principal.CurrentTransaction.PuntosRedimidos, 0, , , TriState.True)))
            PrintLine(String.Format(StringTable.ResolveString(18835907), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.PesosRedimidos)))
            PrintLine(String.Empty)
            PrintLine(String.Format(StringTable.ResolveString(18835962), FormatNumber(principal.CurrentTransaction.PuntosDisponibles, 0, , , TriState.True)))
            PrintLine(String.Format(StringTable.ResolveString(18835907), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.PesosDisponibles)))
            PrintLine(StringTable.ResolveString(18835821))
        End If

    End Sub

    ''' <summary>
    ''' Two forms, chosen by tipoImpresion; any other value prints nothing.
    ''' </summary>
    Public Shared Sub PrintCardData(ByVal tipoImpresion As String)

        If tipoImpresion = StringTable.ResolveString(18811711) Then
            ' ModoLectura chooses the prefix of the transaction id. 18834009 and 18811408 share
            ' the 18835527 prefix, and an unlisted mode prints the bare id.
            Select Case principal.CurrentTransaction.ModoLectura
                Case StringTable.ResolveString(18811466)
                    PrintLine(StringTable.ResolveString(18835898) & principal.CurrentTransaction.id_transaccion.ToString & LineEnd)
                Case StringTable.ResolveString(18834009)
                    PrintLine(StringTable.ResolveString(18835527) & principal.CurrentTransaction.id_transaccion.ToString & LineEnd)
                Case StringTable.ResolveString(18811408)
                    PrintLine(StringTable.ResolveString(18835527) & principal.CurrentTransaction.id_transaccion.ToString & LineEnd)
                Case StringTable.ResolveString(18811433)
                    PrintLine(StringTable.ResolveString(18835536) & principal.CurrentTransaction.id_transaccion.ToString & LineEnd)
                Case Else
                    PrintLine(principal.CurrentTransaction.id_transaccion.ToString & LineEnd)
            End Select
        ElseIf tipoImpresion = StringTable.ResolveString(18811908) Then

            ' Chip data prints only for the 18811466 reading mode, and only when ARQC and AID are
            ' both nonempty.
            If principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18811466) And principal.CurrentTransaction.ARQC <> String.Empty And principal.CurrentTransaction.AID <> String.Empty Then
                PrintLine(StringTable.ResolveString(18835549) & principal.CurrentTransaction.ARQC & LineEnd)
                PrintLine(StringTable.ResolveString(18835566) & principal.CurrentTransaction.AID)
            End If

        End If


    End Sub

    ''' <summary>
    ''' Prints either the 18835860 heading with causaDenegada for status 18811711, or the approval
    ''' number when numAprobacion is set. Any other status without a numAprobacion prints nothing.
    ''' </summary>
    Public Shared Sub PrintAuthorization()

        If principal.CurrentTransaction.status = StringTable.ResolveString(18811711) Then
            PrintLine(StringTable.ResolveString(18835860) & Spacer)
            PrintLine(principal.CurrentTransaction.causaDenegada)
        ElseIf Not (IsNothing(principal.CurrentTransaction.numAprobacion)) Then
            PrintLine(StringTable.ResolveString(18835879) & principal.CurrentTransaction.numAprobacion & LineEnd)
        End If

    End Sub

    ''' <summary>
    ''' Always starts with the 18847046 line. Terminals whose terminalAutoAtendida is not the
    ''' 18812020 value get nothing more.
    ''' </summary>
    Public Shared Sub PrintSignature()

        PrintLine(StringTable.ResolveString(18847046))
        If principal.CurrentTransaction.terminalAutoAtendida = StringTable.ResolveString(18812020) And (principal.CurrentTransaction.servicio = StringTable.ResolveString(18812028) Or principal.CurrentTransaction.servicio = StringTable.ResolveString(18830128) Or principal.CurrentTransaction.servicio = StringTable.ResolveString(18811557)) Then
            PrintLine(StringTable.ResolveString(18835579) & Spacer)
            PrintLine(principal.CurrentTransaction.concepto)
            PrintLine(StringTable.ResolveString(18846816))
            PrintLine(StringTable.ResolveString(18835473))
            PrintLine(StringTable.ResolveString(18835502))
            If principal.CurrentTransaction.titularTarjeta <> StringTable.ResolveString(18832339) And Not IsNothing(principal.CurrentTransaction.titularTarjeta) Then
                PrintLine(principal.CurrentTransaction.titularTarjeta)
            End If
            PrintLine(StringTable.ResolveString(18847046))
            If Not IsNothing(principal.CurrentTransaction.referencia2) And principal.CurrentTransaction.referencia2 <> String.Empty Then
                PrintLine(StringTable.ResolveString(18846829))
                PrintLine(principal.CurrentTransaction.referencia2)
            End If
            PrintLine(StringTable.ResolveString(18846733))
        ElseIf principal.CurrentTransaction.terminalAutoAtendida = StringTable.ResolveString(18812020) Then
            ' For other services, the last two characters of tokenE1_9f34 together with tokenE1_C2
            ' choose the block. The pair (18814330, 18814644) prints the 18846957 pair of lines. A
            ' C2 of 18814289 with 18814644 or 18814330 prints the three-line block, and both
            ' values empty prints that block too. Any other combination prints neither.
            If Right(principal.CurrentTransaction.tokenE1_9f34, 2) = StringTable.ResolveString(18814330) And principal.CurrentTransaction.tokenE1_C2 = StringTable.ResolveString(18814644) Then
                PrintLine(StringTable.ResolveString(18846957) & Spacer)
                PrintLine(StringTable.ResolveString(18846859))
            ElseIf Right(principal.CurrentTransaction.tokenE1_9f34, 2) = StringTable.ResolveString(18814644) And principal.CurrentTransaction.tokenE1_C2 = StringTable.ResolveString(18814289) Or Right(principal.CurrentTransaction.tokenE1_9f34, 2) = StringTable.ResolveString(18814330) And principal.CurrentTransaction.tokenE1_C2 = StringTable.ResolveString(18814289) Then
                PrintLine(StringTable.ResolveString(18846816))
                PrintLine(StringTable.ResolveString(18835473))
                PrintLine(StringTable.ResolveString(18835502))
            ElseIf principal.CurrentTransaction.tokenE1_9f34 = String.Empty And principal.CurrentTransaction.tokenE1_C2 = String.Empty Then
                PrintLine(StringTable.ResolveString(18846816))
                PrintLine(StringTable.ResolveString(18835473))
                PrintLine(StringTable.ResolveString(18835502))
            End If
            If principal.CurrentTransaction.titularTarjeta <> StringTable.ResolveString(18832339) Then PrintLine(principal.CurrentTransaction.titularTarjeta)
        End If

    End Sub

    ''' <summary>
    ''' Sale receipt. PrepareReceiptData runs first, before any field is read. The sequence matches
    ''' PrintTransactionReceipt, except for the Spacer after the label, a blank line before the card
    ''' data, and looser guards on the card, parcializacion and emisor lines.
    ''' </summary>
    Public Shared Sub PrintSaleReceipt()

        AppHelpers.PrepareReceiptData()
        PrintHeader()
        PrintLine(String.Empty)
        PrintLine(OperationType & Spacer)
        ' Because of the Or, an empty but non-Nothing card number still prints the 18836069 prefix
        ' with no digits.
        If principal.CurrentTransaction.numTarjeta <> String.Empty Or Not IsNothing(principal.CurrentTransaction.numTarjeta) Then PrintLine(StringTable.ResolveString(18836069) & Right(principal.CurrentTransaction.numTarjeta, 4))
        If principal.CurrentTransaction.parcializacion <> StringTable.ResolveString(18814644) Then PrintLine(principal.CurrentTransaction.parcializacion & StringTable.ResolveString(18836095))
        If principal.CurrentTransaction.emisor <> String.Empty Or Not IsNothing(principal.CurrentTransaction.emisor) Then PrintLine(principal.CurrentTransaction.emisor)
        PrintPlanLine()
        If principal.CurrentTransaction.PesosRedimidos <> 0 Then
            PrintPoints(StringTable.ResolveString(18811711))
        Else
            PrintLine(StringTable.ResolveString(18847114) & String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.importe) & CurrencySuffix)
        End If
        PrintLine(String.Empty)
        PrintCardData(StringTable.ResolveString(18811711))
        PrintLine(StringTable.ResolveString(18836021) & Left(principal.CurrentTransaction.referencia, variablesGlobales.CurrentSession.caracteres_referencia) & LineEnd)
        PrintAuthorization()
        PrintCardData(StringTable.ResolveString(18811908))
        If principal.CurrentTransaction.status <> StringTable.ResolveString(18811711) Then
            PrintSignature()
            If OperationType = StringTable.ResolveString(18836606) And principal.CurrentTransaction.PuntosAnterior <> 0 Then PrintPoints(StringTable.ResolveString(18811908))
        End If
        PrintFooter()

    End Sub

    ''' <summary>
    ''' Service charge statement. After the header it sends the serialized transaction to route
    ''' 18836638. On success it prints the rows of six providers grouped by the 18819767 column,
    ''' each group with its own count and total. Any exception from the request, the XML or a row
    ''' conversion leaves this method and is caught by PrintByOperation.
    ''' </summary>
    Public Shared Sub PrintServiceChargeStatement()

        PrintHeader()
        PrintLine(String.Empty)
        PrintLine(StringTable.ResolveString(18836735) & Spacer)
        PrintLine(StringTable.ResolveString(18846883) & principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18836439)) & Spacer)
        PrintLine(String.Empty)
        Dim dsRespuesta As DataSet
        Dim dtTrans As DataTable
        Dim totalImporte As Decimal = 0
        Dim totalTrans As Int64
        Dim grupoActual As String

        Dim result As String

        Const timeOut As Int32 = 30
        ' The transaction is serialized and hex-encoded before being appended to the 18823110
        ' request text. The reply comes back hex-encoded too and is decoded before any test.
        Dim datoToken As String = AppHelpers.SerializeObject(principal.CurrentTransaction)
        Dim parametros As String = AppHelpers.AsciiToHex(datoToken)
        Dim nombreProveedor As String
        Dim relleno As String
        Dim importeTexto As String
        Dim fecha As DateTime

        result = AppHelpers.SendRequest(StringTable.ResolveString(18823110) & parametros, timeOut, StringTable.ResolveString(18836638))
        datoToken = AppHelpers.HexToAscii(result)
        If datoToken.StartsWith(StringTable.ResolveString(18821766)) Then
            AppHelpers.conexion.Close()
            AppHelpers.lector.Close()
            If datoToken = StringTable.ResolveString(18821772) Then
                ' Mid from position 4 drops the first three characters of the reply, so the
                ' message shows only the text after them.
                AppHelpers.ShowMessage(Mid(datoToken, 4) & StringTable.ResolveString(18821791), datoToken)
            Else
                AppHelpers.ShowMessage(Mid(datoToken, 4), datoToken)
            End If
            Return
        End If
        dsRespuesta = New DataSet()
        Dim lectorRespuesta As StringReader = New StringReader(datoToken)
        Dim ajustesXml As New XmlReaderSettings()
        ' A reply containing a DTD makes the reader throw instead of being processed, and with no
        ' resolver nothing outside the reply text is fetched.
        ajustesXml.DtdProcessing = DtdProcessing.Prohibit
        ajustesXml.XmlResolver = Nothing
        dsRespuesta.ReadXml(XmlReader.Create(lectorRespuesta, ajustesXml))
        ' Only the first table is used; a reply with no table makes this index throw.
        dtTrans = dsRespuesta.Tables(0)
        grupoActual = String.Empty

        For i As Integer = 0 To dtTrans.Rows.Count - 1
            ' The provider code is read as text and converted with CInt, so a non-numeric code
            ' throws.
            nombreProveedor = AppHelpers.GetCodeName(CInt(dtTrans.Rows.Item(i)(StringTable.ResolveString(18821489)).ToString))

            ' Rows from any other provider are neither printed nor counted.
            If nombreProveedor = StringTable.ResolveString(18830435) Or nombreProveedor = StringTable.ResolveString(18830448) Or nombreProveedor = StringTable.ResolveString(18830336) Or nombreProveedor = StringTable.ResolveString(18836237) _
                Or nombreProveedor = StringTable.ResolveString(18830487) Or nombreProveedor = StringTable.ResolveString(18836257) Then

                ' Rows must arrive grouped by the 18819767 column. A heading is printed each time
                ' the value changes from the previous matching row, and both totals restart at 0.
                If grupoActual <> dtTrans.Rows.Item(i)(StringTable.ResolveString(18819767)).ToString Then
                    grupoActual = dtTrans.Rows.Item(i)(StringTable.ResolveString(18819767)).ToString
                    totalImporte = 0
                    totalTrans = 0
                    ' Group heading: the group value, the 18819370 separator, the 18836272 column
                    ' and the Spacer.
                    PrintLine(dtTrans.Rows.Item(i)(StringTable.ResolveString(18819767)).ToString & StringTable.ResolveString(18819370) & dtTrans.Rows.Item(i)(StringTable.ResolveString(18836272)).ToString & Spacer)
                    PrintLine(String.Empty)
                End If

                relleno = StringTable.ResolveString(18823757) & String.Empty.PadLeft(17 - String.Format(StringTable.ResolveString(18823195), dtTrans.Rows.Item(i)(StringTable.ResolveString(18823177)).ToString).Length, "."c) & StringTable.ResolveString(18823757)
                fecha = Convert.ToDateTime(dtTrans.Rows.Item(i)(StringTable.ResolveString(18821378)))
                importeTexto = dtTrans.Rows.Item(i)(StringTable.ResolveString(18823177)).ToString
                ' Row line: LineEnd, the 18836477 column, the last four characters of 18821007,
                ' three characters from position 4 of the upper-cased 18821598 column ("abcdefg"
                ' gives "DEF", a value shorter than four gives nothing), the date in the 18846902
                ' format and the amount in the 18823195 format.
                PrintLine(LineEnd & dtTrans.Rows.Item(i)(StringTable.ResolveString(18836477)).ToString & _
                               StringTable.ResolveString(18823757) & Right(dtTrans.Rows.Item(i)(StringTable.ResolveString(18821007)).ToString, 4) & _
                               StringTable.ResolveString(18823757) & Mid(dtTrans.Rows.Item(i)(StringTable.ResolveString(18821598)).ToString.ToUpper, 4, 3) & _
                               fecha.ToString(StringTable.ResolveString(18846902)) & _
                               String.Format(StringTable.ResolveString(18823195), importeTexto))
                ' The amount text is parsed with Convert.ToDecimal, which follows the current
                ' culture, and is added to the group total.
                totalImporte = totalImporte + Convert.ToDecimal(dtTrans.Rows.Item(i)(StringTable.ResolveString(18823177)).ToString)
                totalTrans = totalTrans + 1
                ' A group's subtotal is printed at the last row, or when the next row's
                ' description differs. The next row is compared even when the provider filter will
                ' skip it; a skipped row that ends the group prints the subtotal below.
                If i = dtTrans.Rows.Count - 1 Then
                    PrintLine(String.Empty)
                    PrintLine(StringTable.ResolveString(18846528) & totalTrans & Spacer)
                    PrintLine(StringTable.ResolveString(18836316) & String.Format(StringTable.ResolveString(18823195), totalImporte))
                    PrintLine(StringTable.ResolveString(18846562))
                    PrintLine(String.Empty)
                    Exit For
                Else
                    If grupoActual <> dtTrans.Rows.Item(i + 1)(StringTable.ResolveString(18819767)).ToString Then
                        PrintLine(String.Empty)
                        PrintLine(StringTable.ResolveString(18846528) & totalTrans & Spacer)
                        PrintLine(StringTable.ResolveString(18836316) & String.Format(StringTable.ResolveString(18823195), totalImporte))
                        PrintLine(StringTable.ResolveString(18846562))
                        PrintLine(String.Empty)
                    End If
                End If
            ElseIf totalTrans > 0 And grupoActual = dtTrans.Rows.Item(i)(StringTable.ResolveString(18819767)).ToString And (i = dtTrans.Rows.Count - 1 OrElse grupoActual <> dtTrans.Rows.Item(i + 1)(StringTable.ResolveString(18819767)).ToString) Then
                PrintLine(String.Empty)
                PrintLine(StringTable.ResolveString(18846528) & totalTrans & Spacer)
                PrintLine(StringTable.ResolveString(18836316) & String.Format(StringTable.ResolveString(18823195), totalImporte))
                PrintLine(StringTable.ResolveString(18846562))
                PrintLine(String.Empty)
            End If
        Next

        PrintLine(StringTable.ResolveString(18836339))
        PrintLine(principal.CurrentTransaction.footerLinea4)
        PrintLine(principal.CurrentTransaction.footerLinea5)
        PrintLine(StringTable.ResolveString(18818659))

    End Sub

    ''' <summary>
    ''' Cut statement for the 18838869 and 18823168 plans. The request goes to route 18846466 with
    ''' 18836396 and tipoConsulta appended. The reply's rows from three providers are printed with a
    ''' single overall count and total.
    ''' </summary>
    Public Shared Sub PrintCutStatement()

        PrintHeader()
        PrintLine(String.Empty)
        PrintLine(StringTable.ResolveString(18836735) & Spacer)
        PrintLine(StringTable.ResolveString(18846883) & principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18836439)) & Spacer)
        PrintLine(String.Empty)
        Dim dsRespuesta As DataSet
        Dim dtTrans As DataTable
        Dim totalImporte As Decimal = 0
        Dim totalTrans As Int64
        Dim tipoConsulta As String = String.Empty
        ' tipoConsulta is 18836373 only for plan 18823168 and stays empty otherwise, so the other
        ' plan sends the 18836396 text with nothing after it.
        If principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18823168) Then
            tipoConsulta = StringTable.ResolveString(18836373)
        End If
        Dim result As String

        Const timeOut As Int32 = 30
        Dim datoToken As String = AppHelpers.SerializeObject(principal.CurrentTransaction)
        Dim parametros As String = AppHelpers.AsciiToHex(datoToken)
        Dim nombreProveedor As String
        Dim relleno As String
        Dim fecha As DateTime

        result = AppHelpers.SendRequest(StringTable.ResolveString(18823110) & parametros & StringTable.ResolveString(18836396) & tipoConsulta, timeOut, StringTable.ResolveString(18846466))
        datoToken = AppHelpers.HexToAscii(result)
        ' A response that starts with the 18821766 prefix is an error. The shared connection and
        ' reader are closed first. For the one specific error text a message is shown with its
        ' suffix, for any other error the message alone, as in the other two statements.
        If datoToken.StartsWith(StringTable.ResolveString(18821766)) Then
            AppHelpers.conexion.Close()
            AppHelpers.lector.Close()
            If datoToken = StringTable.ResolveString(18821772) Then
                AppHelpers.ShowMessage(Mid(datoToken, 4) & StringTable.ResolveString(18821791), datoToken)
            Else
                AppHelpers.ShowMessage(Mid(datoToken, 4), datoToken)
            End If
            Return
        End If
        dsRespuesta = New DataSet()
        Dim lectorRespuesta As StringReader = New StringReader(datoToken)
        Dim ajustesXml As New XmlReaderSettings()
        ajustesXml.DtdProcessing = DtdProcessing.Prohibit
        ajustesXml.XmlResolver = Nothing
        dsRespuesta.ReadXml(XmlReader.Create(lectorRespuesta, ajustesXml))
        dtTrans = dsRespuesta.Tables(0)

        ' id_corte comes from the 18821608 column of the last row and is stored back into the
        ' shared transaction. A table with no rows gives an index of -1, which throws.
        principal.CurrentTransaction.id_corte = Convert.ToInt64(dtTrans.Rows.Item(dtTrans.Rows.Count - 1)(StringTable.ResolveString(18821608)).ToString())
        ' The cut id line prints only when the id is nonzero and the plan is 18823168.
        If principal.CurrentTransaction.id_corte <> 0 And principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18823168) Then
            PrintLine(StringTable.ResolveString(18836412) & principal.CurrentTransaction.id_corte)
        End If

        For i As Integer = 0 To dtTrans.Rows.Count - 1
            nombreProveedor = AppHelpers.GetCodeName(CInt(dtTrans.Rows.Item(i)(StringTable.ResolveString(18821489)).ToString))

            ' Only the first three of the provider names used by the service charge statement are
            ' counted here.
            If nombreProveedor = StringTable.ResolveString(18830435) Or nombreProveedor = StringTable.ResolveString(18830448) Or nombreProveedor = StringTable.ResolveString(18830336) Then
                relleno = StringTable.ResolveString(18823757) & String.Empty.PadLeft(17 - String.Format(StringTable.ResolveString(18823195), dtTrans.Rows.Item(i)(StringTable.ResolveString(18823177)).ToString).Length, "."c) & StringTable.ResolveString(18823757)
                fecha = Convert.ToDateTime(dtTrans.Rows.Item(i)(StringTable.ResolveString(18821378)))
                PrintLine(LineEnd & dtTrans.Rows.Item(i)(StringTable.ResolveString(18836477)).ToString & _
                               StringTable.ResolveString(18823757) & Right(dtTrans.Rows.Item(i)(StringTable.ResolveString(18821007)).ToString, 4) & _
                               StringTable.ResolveString(18823757) & Mid(dtTrans.Rows.Item(i)(StringTable.ResolveString(18821598)).ToString.ToUpper, 4, 3) & _
                               fecha.ToString(StringTable.ResolveString(18846902)) & _
                               String.Format(StringTable.ResolveString(18823195), dtTrans.Rows.Item(i)(StringTable.ResolveString(18823177)).ToString))

                totalImporte = totalImporte + Convert.ToDecimal(dtTrans.Rows.Item(i)(StringTable.ResolveString(18823177)).ToString)
                totalTrans = totalTrans + 1
            End If
        Next


        ' One overall count and total. They print even when no row matched, in which case both are
        ' 0.
        PrintLine(StringTable.ResolveString(18846528) & totalTrans & Spacer)
        PrintLine(StringTable.ResolveString(18836316) & String.Format(StringTable.ResolveString(18823195), totalImporte))
        PrintLine(StringTable.ResolveString(18836339))
        PrintLine(principal.CurrentTransaction.footerLinea4)
        PrintLine(principal.CurrentTransaction.footerLinea5)
        PrintLine(StringTable.ResolveString(18818659))

    End Sub

    ''' <summary>
    ''' Service statement, with the same request and reply handling as PrintCutStatement. It uses
    ''' route 18836761 with no tipoConsulta suffix, prints the cut id line whenever id_corte is
    ''' nonzero, and uses 18836052 instead of 18830336 in the provider filter.
    ''' </summary>
    Public Shared Sub PrintServiceStatement()
        PrintHeader()
        PrintLine(String.Empty)
        PrintLine(StringTable.ResolveString(18836735) & Spacer)
        PrintLine(StringTable.ResolveString(18846883) & principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18836439)) & Spacer)
        PrintLine(String.Empty)
        Dim dsRespuesta As DataSet
        Dim dtTrans As DataTable
        Dim totalImporte As Decimal = 0
        Dim totalTrans As Int64

        Dim result As String

        Const timeOut As Int32 = 30
        Dim datoToken As String = AppHelpers.SerializeObject(principal.CurrentTransaction)
        Dim parametros As String = AppHelpers.AsciiToHex(datoToken)
        Dim nombreProveedor As String
        Dim relleno As String
        Dim fecha As DateTime

        result = AppHelpers.SendRequest(StringTable.ResolveString(18823110) & parametros, timeOut, StringTable.ResolveString(18836761))
        datoToken = AppHelpers.HexToAscii(result)
        If datoToken.StartsWith(StringTable.ResolveString(18821766)) Then
            AppHelpers.conexion.Close()
            AppHelpers.lector.Close()
            If datoToken = StringTable.ResolveString(18821772) Then
                AppHelpers.ShowMessage(Mid(datoToken, 4) & StringTable.ResolveString(18821791), datoToken)
            Else
                AppHelpers.ShowMessage(Mid(datoToken, 4), datoToken)
            End If
            Return
        End If
        dsRespuesta = New DataSet()
        Dim lectorRespuesta As StringReader = New StringReader(datoToken)
        Dim ajustesXml As New XmlReaderSettings()
        ajustesXml.DtdProcessing = DtdProcessing.Prohibit
        ajustesXml.XmlResolver = Nothing
        dsRespuesta.ReadXml(XmlReader.Create(lectorRespuesta, ajustesXml))
        dtTrans = dsRespuesta.Tables(0)

        ' As in PrintCutStatement, id_corte is taken from the last row and written back to the
        ' transaction, and an empty table throws here.
        principal.CurrentTransaction.id_corte = Convert.ToInt64(dtTrans.Rows.Item(dtTrans.Rows.Count - 1)(StringTable.ResolveString(18821608)).ToString())
        If principal.CurrentTransaction.id_corte <> 0 Then

            PrintLine(StringTable.ResolveString(18836412) & principal.CurrentTransaction.id_corte)

        End If

        For i As Integer = 0 To dtTrans.Rows.Count - 1
            nombreProveedor = AppHelpers.GetCodeName(CInt(dtTrans.Rows.Item(i)(StringTable.ResolveString(18821489)).ToString))

            If nombreProveedor = StringTable.ResolveString(18830435) Or nombreProveedor = StringTable.ResolveString(18830448) Or nombreProveedor = StringTable.ResolveString(18836052) Then
                relleno = StringTable.ResolveString(18823757) & String.Empty.PadLeft(17 - String.Format(StringTable.ResolveString(18823195), dtTrans.Rows.Item(i)(StringTable.ResolveString(18823177)).ToString).Length, "."c) & StringTable.ResolveString(18823757)
                fecha = Convert.ToDateTime(dtTrans.Rows.Item(i)(StringTable.ResolveString(18821378)))
                PrintLine(LineEnd & dtTrans.Rows.Item(i)(StringTable.ResolveString(18836477)).ToString & _
                               StringTable.ResolveString(18823757) & Right(dtTrans.Rows.Item(i)(StringTable.ResolveString(18821007)).ToString, 4) & _
                               StringTable.ResolveString(18823757) & Mid(dtTrans.Rows.Item(i)(StringTable.ResolveString(18821598)).ToString.ToUpper, 4, 3) & _
                               fecha.ToString(StringTable.ResolveString(18846902)) & _
                               String.Format(StringTable.ResolveString(18823195), dtTrans.Rows.Item(i)(StringTable.ResolveString(18823177)).ToString))

                totalImporte = totalImporte + Convert.ToDecimal(dtTrans.Rows.Item(i)(StringTable.ResolveString(18823177)).ToString)
                totalTrans = totalTrans + 1

            End If
        Next


        PrintLine(StringTable.ResolveString(18846528) & totalTrans & Spacer)
        PrintLine(StringTable.ResolveString(18836316) & String.Format(StringTable.ResolveString(18823195), totalImporte))
        PrintLine(StringTable.ResolveString(18836339))
        PrintLine(principal.CurrentTransaction.footerLinea4)
        PrintLine(principal.CurrentTransaction.footerLinea5)
        PrintLine(StringTable.ResolveString(18818659))

    End Sub

#End Region

    ''' <summary>
    ''' Every printed line passes through here and gets the 18846501 terminator appended before
    ''' going to the printer named in variablesGlobales.PrinterName. A Nothing argument joins as an
    ''' empty string, so it prints as the terminator alone.
    ''' </summary>
    Public Shared Sub PrintLine(ByVal linea As String)

        Printer.PrintText(variablesGlobales.PrinterName, linea & StringTable.ResolveString(18846501))

    End Sub

    ''' <summary>
    ''' Pads the 18832960 text on the right with dashes to 42 characters in all, so a 2-character
    ''' text gets 40 dashes. Text already 42 characters or longer is left as it is. LineEnd follows.
    ''' </summary>
    Public Sub PrintDivider()

        PrintLine(StringTable.ResolveString(18832960).PadRight(42, "-"c) & LineEnd)

    End Sub

    ''' <summary>
    ''' Called from the Finally block of PrintReceipt, so every run closes the printer whether or
    ''' not it opened.
    ''' </summary>
    Public Sub ReleasePrinter()

        Printer.Close()

    End Sub

End Class
