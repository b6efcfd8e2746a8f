' Prints transaction receipts and fixed reports to the installed printer named in
' variablesGlobales.PrinterName. impruebaImpresora decides whether, how many times and by which
' path a transaction prints. imprimeCierre then starts a PrintDocument whose PrintPage handler
' scales and draws the logo and passes the page to one layout routine, chosen from ReceiptType or
' the transaction's plan type. Layout routines draw text only through imprimeLinea,
' imprimeLineaCentrada and ponEspacio, which share Canvas, CurrentFont, CurrentLine and YOffset,
' so every call must happen inside one PrintPage event and in reading order. Some layouts first
' fetch rows from a remote request, decode the hex reply and read it as an XML DataSet, then print
' filtered rows and totals.
Imports System.Drawing.Printing
Imports System.IO

''' <summary>
''' Draws receipts into the Graphics of a PrintPage event through shared fields. Sizes are scaled by
''' variablesGlobales.FontPercent as a percentage (100 = unscaled), and every line moves YOffset
''' down, so helpers must be called in print order within one page.
''' </summary>
Public NotInheritable Class ReceiptPrinter
    ''' <summary>
    ''' Set by imprimeCierre before printing. PrintPageHandler compares it with two report kinds,
    ''' and imprimeVentas and imprimeTransaccion print it as the receipt's title line.
    ''' </summary>
    Public Shared ReceiptType As String
    ''' <summary>
    ''' Offset in page units (millimetres once PrintPageHandler sets PageUnit) below the logo header
    ''' where the next line goes. ponUnSaltoDeLinea increases it and imprimeLogo sets it back to 0.
    ''' If Logo is Nothing that reset is skipped, and a later page keeps the previous page's offset.
    ''' </summary>
    Public Shared YOffset As Single = 0
    ''' <summary>
    ''' RevisaAvanceLinea adds it unscaled to every line's position, as a fixed shift rather than a
    ''' growing one. ponUnSaltoDeLinea adds it again, scaled by FontPercent/100, to every advance.
    ''' </summary>
    Public Shared LineSpacing As Integer = 1
    ''' <summary>
    ''' Loaded when the class is first used. redimensionaLogo disposes it and replaces it with a
    ''' scaled Bitmap on each page, so after a rescale the field holds the scaled copy and the
    ''' earlier image is gone.
    ''' </summary>
    Public Shared Logo As Image = ImageResources.ReceiptLogo()
    ''' <summary>
    ''' Millimetres reserved under the logo, set by imprimeLogo. It stays 0 until a logo has been
    ''' drawn successfully.
    ''' </summary>
    Public Shared HeaderHeight As Integer = 0
    ''' <summary>
    ''' Left edge for every DrawString call, and for the logo after rounding to Integer.
    ''' </summary>
    Public Shared LeftX As Single = 0
    ''' <summary>
    ''' Top margin added to every line's position; rounded, it is also the logo's top.
    ''' </summary>
    Public Shared TopY As Single = 1
    ''' <summary>
    ''' Family name for every Font this class creates.
    ''' </summary>
    Public Shared FontName As String = StringTable.ResolveString(18837238)
    ''' <summary>
    ''' Only the initial font built in imprimeCierre uses this size. Each layout helper replaces
    ''' that font with its own scaled size before it draws anything.
    ''' </summary>
    Public Shared FontSize As Integer = 9
    ''' <summary>
    ''' imprimeCierre, imprimeLinea, imprimeLineaCentrada and ponEspacio each dispose and recreate
    ''' it. A font read from this field must not be kept past the next helper call, because that
    ''' call disposes it.
    ''' </summary>
    Public Shared CurrentFont As Font = Nothing
    Public Shared TextBrush As SolidBrush = New SolidBrush(Color.Black)
    ''' <summary>
    ''' The Graphics of the page being printed, stored by PrintPageHandler. It starts as Nothing, so
    ''' calling a drawing helper before any page has printed throws NullReferenceException.
    ''' </summary>
    Public Shared Canvas As Graphics = Nothing
    ''' <summary>
    ''' Scratch text of the piece most recently drawn; every helper call overwrites it.
    ''' </summary>
    Public Shared CurrentLine As String = Nothing

    ''' <summary>
    ''' First makes sure the configured printer exists, then picks one path. An ini setting, or
    ''' certain plan types with an order number over 30, hand the work to ReceiptGenerator.
    ''' Self-service terminals print one copy, or two when the status and plan are outside the
    ''' listed values. Attended terminals follow CurrentSession.impresion_cat. Order numbers for two
    ''' plan types are requested before that choice. Any exception, including CLng failing on a
    ''' non-numeric reply, ends the method with a message.
    ''' </summary>
    Public Shared Sub impruebaImpresora()

        Try

            ' Blocks until the printer named in PrinterName is installed. Each pass shows a
            ' message and, when the installer-key check passes, the setup dialog.
            While Not esImpresoraValida()

                ' Runs on every pass of the loop, before the password prompt.
                AppHelpers.ShowMessage(StringTable.ResolveString(18837131), String.Empty)

                ' A failed password check shows only a second message. The loop then reads the
                ' printer list again, so the prompt repeats until the named printer is installed.
                If AppHelpers.AskPassword(variablesGlobales.CurrentSession.claveInstalador) Then
                    configImpresora.ShowDialog()
                Else
                    AppHelpers.ShowMessage(StringTable.ResolveString(18830286), String.Empty)
                End If
            End While

            ' A match skips the order-number requests and every later check.
            If AppSettings.IniValue(StringTable.ResolveString(18823983)) = StringTable.ResolveString(18811711) Then
                Dim generador As ReceiptGenerator = New ReceiptGenerator()
                generador.PrintReceipt()
                Exit Sub
            End If

            ' The request for this plan type is built from the terminal and the transaction's
            ' id_corte. imprimeBilletera and imprimeServicio write id_corte from their replies, so
            ' this request can send a value left by an earlier print.
            If (principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18823207)) Then
                variablesGlobales.OrderNumber = CLng(AppHelpers.SendRequest(StringTable.ResolveString(18820381) & CStr(principal.CurrentTransaction.terminal) & StringTable.ResolveString(18836852) & CStr(principal.CurrentTransaction.id_corte), 10, StringTable.ResolveString(18836761)))
            End If

            ' Requested only when variablesGlobales.IsOnline is True. Offline, OrderNumber keeps
            ' its earlier value, and the over-30 test below uses that value.
            If (principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18838869) And variablesGlobales.IsOnline) Then

                variablesGlobales.OrderNumber = CLng(AppHelpers.SendRequest(StringTable.ResolveString(18820381) & CStr(principal.CurrentTransaction.terminal) & StringTable.ResolveString(18836789) & principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18836951)), 10, StringTable.ResolveString(18836964)))

                ' A reply of 0 shows LastTicket in a question and ends without printing; the
                ' answer is not read here.
                If variablesGlobales.OrderNumber = 0 Then

                    AppHelpers.AskQuestion(StringTable.ResolveString(18823152), StringTable.ResolveString(18836874) & variablesGlobales.LastTicket & StringTable.ResolveString(18836919))

                    Exit Sub

                End If
            End If

            ' The first three plan types go to ReceiptGenerator only when OrderNumber exceeds 30;
            ' the fourth always does. With OrderNumber 31 the plan is handed off, and with 30 it
            ' falls through to the printing below. This method never sets OrderNumber for the
            ' second plan type, so that test uses whatever value was there before.
            If ((principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18838869) And variablesGlobales.OrderNumber > 30) Or (principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18823168) And variablesGlobales.OrderNumber > 30) Or (principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18823207) And variablesGlobales.OrderNumber > 30) Or (principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18838993))) Then

                Dim generadorCorte As ReceiptGenerator = New ReceiptGenerator()
                generadorCorte.PrintReceipt()
                Exit Sub
            End If

            ' The ElseIf below tests the negation of this same comparison, so exactly one of the
            ' two branches runs.
            If (principal.CurrentTransaction.terminalAutoAtendida = StringTable.ResolveString(18812020)) Then

                ' Two copies print when the status differs from the listed value and the plan type
                ' is none of the four listed. The first copy passes an empty ReceiptType, so
                ' PrintPageHandler routes it by plan type unless it matches a report kind.
                If Not (principal.CurrentTransaction.status = StringTable.ResolveString(18811711)) And Not (principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18838869)) And Not (principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18823168)) And Not (principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18823207)) And Not (principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18838993)) Then

                    imprimeCierre(String.Empty)

                    ' When this setting reads 0, a message appears between the two copies, and the
                    ' second copy starts only after ShowMessage returns.
                    If AppSettings.IniValue(StringTable.ResolveString(18823957)) = 0 Then

                        AppHelpers.ShowMessage(StringTable.ResolveString(18836564), String.Empty)

                    End If
                    imprimeCierre(StringTable.ResolveString(18836606))
                Else
                    imprimeCierre(StringTable.ResolveString(18836606))

                End If
            ElseIf (principal.CurrentTransaction.terminalAutoAtendida <> StringTable.ResolveString(18812020)) Then

                ' 1 prints one copy, 2 prints nothing, and 3 prints one copy only after a Yes
                ' answer. Any other value prints nothing.
                Select Case variablesGlobales.CurrentSession.impresion_cat

                    Case 1

                        imprimeCierre(StringTable.ResolveString(18836606))
                    Case 2

                    Case 3

                        ' The answer is read from variablesGlobales.LastDialogResult, not from a
                        ' return value.
                        AppHelpers.AskQuestion(StringTable.ResolveString(18819453), StringTable.ResolveString(18836498))
                        If variablesGlobales.LastDialogResult = DialogResult.Yes Then

                            imprimeCierre(StringTable.ResolveString(18836606))

                        End If
                End Select

            End If

        Catch ex As Exception
            ' Shows the full exception text; nothing is retried.
            AppHelpers.ShowMessage(StringTable.ResolveString(18836540), ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Y coordinate for the next line, TopY + HeaderHeight + YOffset + LineSpacing. With TopY 1,
    ''' HeaderHeight 10 after a logo, YOffset 4.5 and LineSpacing 1, the line is drawn at 16.5 mm.
    ''' Each draw reads it before ponUnSaltoDeLinea advances YOffset for the following line.
    ''' </summary>
    Public Shared Function RevisaAvanceLinea() As Single
        Return TopY + HeaderHeight + YOffset + LineSpacing
    End Function

    ''' <summary>
    ''' All padding goes on the left, so the line ends at the paper width counted in characters.
    ''' FontPercent must not be 0: the Double division then gives Infinity or NaN, and CInt throws
    ''' OverflowException.
    ''' </summary>
    Public Shared Function centrarTexto(ByVal Line As String, ByVal anchoPapel As Integer) As String
        Dim espacio As String = String.Empty

        ' The left padding count is the paper width in characters
        ' (anchoPapel×100/FontPercent) minus the text length. Width 30 at FontPercent 100
        ' with a 10-character line gives 20 copies of the padding string. A negative count means
        ' no padding.
        Dim espacioBlanco As Integer = CInt(((anchoPapel * 100) / variablesGlobales.FontPercent) - Line.Length)

        For j As Integer = 0 To espacioBlanco - 1

            ' The pad is espacioBlanco copies of one resolved string, whatever that string's
            ' length.
            espacio = espacio & StringTable.ResolveString(18823757)
        Next

        Return espacio & Line
    End Function
    Public Shared Function ponUnSaltoDeLinea(ByVal Linea As Integer) As Boolean
        ' Moves the pen down by the current font's height plus the scaled LineSpacing.
        ' GetHeight(Canvas) is in the page unit (millimetres): a 3.5 mm font with LineSpacing 1 at
        ' FontPercent 100 moves YOffset by 4.5 mm.
        YOffset = YOffset + (CurrentFont.GetHeight(Canvas) + ((LineSpacing * variablesGlobales.FontPercent) / 100))

        Return True
    End Function
    ''' <summary>
    ''' Centres a line within a width by putting the same padding on both sides;
    ''' imprimeLineaCentrada uses it for every piece it draws. A FontPercent of 0 fails here the
    ''' same way as in centrarTexto.
    ''' </summary>
    Public Shared Function centrarTextoPorCompleto(ByVal Line As String, ByVal anchoPapel As Integer) As String
        Dim espacio As String = String.Empty

        ' Half of the spare count goes on each side. Width 30 at FontPercent 100 with a
        ' 10-character line gives 10 copies before and 10 after. The half is a floating-point
        ' value, so an odd count is rounded to Integer as the For bound.
        Dim espacioBlanco As Integer = CInt(((anchoPapel * 100) / variablesGlobales.FontPercent) - Line.Length)

        ' The Double bound is converted to Integer with banker's rounding. A spare of 11 gives
        ' 4.5, rounded to 4, so 5 copies go on each side; a spare of 13 gives 5.5, rounded to 6,
        ' so 7 copies. A spare of 1 gives -0.5, rounded to 0, so one copy each side. A spare of 0
        ' or less gives none.
        For j As Integer = 0 To espacioBlanco / 2 - 1

            espacio = espacio & StringTable.ResolveString(18823757)

        Next

        ' Because the same pad repeats after the text, an odd spare leaves the total one character
        ' over or under the width: 11 gives 10 padding copies and 13 gives 14.
        Return espacio & Line & espacio

    End Function
    ''' <summary>
    ''' Returns Linea copies of one resolved string; a count of 0 or less returns an empty string.
    ''' </summary>
    Public Shared Function saltoDeLineaSimple(ByVal Linea As Integer) As String

        Dim saltos As String = String.Empty

        For i As Integer = 0 To Linea - 1
            saltos = saltos & StringTable.ResolveString(18836532)
        Next

        Return saltos
    End Function

    ''' <summary>
    ''' Draws Logo at (LeftX, TopY), each rounded to a whole page unit. DrawImage with a Point sizes
    ''' the image from its own resolution, so the printed size does not depend on the header height
    ''' reserved below. Any exception is swallowed, so after a failed draw the page prints from the
    ''' earlier YOffset.
    ''' </summary>
    Public Shared Sub imprimeLogo()
        If Logo IsNot Nothing Then
            Dim escala As Double
            Try
                ' Zeroed before drawing, so a failed draw below leaves no header height from an
                ' earlier page.
                HeaderHeight = 0
                Canvas.DrawImage(Logo, New Point(CInt(LeftX), CInt(TopY + HeaderHeight)))
                ' Header height below the logo in millimetres is FontPercent/14 rounded, plus 3:
                ' FontPercent 100 gives 7.14, so 7 + 3 = 10. YOffset is reset so text starts under
                ' the logo. If drawing throws, HeaderHeight stays 0 and YOffset keeps its old
                ' value.
                escala = 0.07142857142857142 * variablesGlobales.FontPercent
                HeaderHeight = CInt(Math.Round(escala)) + 3
                YOffset = 0
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' calidad picks the interpolation mode; values outside 0 to 3 keep the new Graphics object's
    ''' default. Logo.Width is read straight after reloading, so a resource that returns Nothing
    ''' throws NullReferenceException here. PrintPageHandler and imprimeReporteParcial both call
    ''' this with 3.
    ''' </summary>
    Public Shared Function redimensionaLogo(ByVal calidad As Integer) As Object
        ' Reloaded from resources on each call so repeated scaling does not compound. Sizes are
        ' the resource size times FontPercent/100, truncated: 400×200 at FontPercent 75 gives
        ' 300×150. Both must come out at least 1, since Bitmap rejects a zero width or height with
        ' ArgumentException.
        If Logo IsNot Nothing Then Logo.Dispose()
        Logo = ImageResources.ReceiptLogo()
        Dim nuevoAncho As Integer = CInt(Int(Logo.Width / 100 * variablesGlobales.FontPercent))
        Dim nuevoAlto As Integer = CInt(Int(Logo.Height / 100 * variablesGlobales.FontPercent))
        Dim bmp As Bitmap = New Bitmap(nuevoAncho, nuevoAlto)
        ' Drawing the reloaded image into bmp at the new size is what scales it. lienzo is
        ' disposed right after, before bmp replaces Logo.
        Dim lienzo As Graphics = Graphics.FromImage(bmp)

        Select Case calidad
            Case 0
                lienzo.InterpolationMode = Drawing2D.InterpolationMode.Default
            Case 1
                lienzo.InterpolationMode = Drawing2D.InterpolationMode.High
            Case 2
                lienzo.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
            Case 3
                lienzo.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        End Select

        lienzo.DrawImage(Logo, 0, 0, nuevoAncho, nuevoAlto)
        lienzo.Dispose()
        ' The source can be disposed because bmp already holds the scaled pixels.
        Logo.Dispose()
        Logo = bmp
    End Function
    ''' <summary>
    ''' Searches the installed printer names one by one and returns False when none match or none
    ''' are installed. The result is set through the function name, so Exit Function returns True.
    ''' </summary>
    Public Shared Function esImpresoraValida() As Boolean
        Dim Impresora As String
        esImpresoraValida = False

        For Each Impresora In Printing.PrinterSettings.InstalledPrinters
            If (variablesGlobales.PrinterName = Impresora) Then
                esImpresoraValida = True
                Exit Function
            End If
        Next Impresora

    End Function
    ''' <summary>
    ''' Builds a fresh base font, records the report kind, and sends one document to PrinterName.
    ''' The PrintPage handler never sets HasMorePages, so each call prints a single page and
    ''' anything drawn below its bottom is cut off. Exceptions raised before or by Print are shown
    ''' here; exceptions inside the handler are caught there instead.
    ''' </summary>
    Public Shared Sub imprimeCierre(ByVal tipoReporte As String)

        Try
            ReceiptType = tipoReporte
            If CurrentFont IsNot Nothing Then CurrentFont.Dispose()
            CurrentFont = New Font(FontName, FontSize, FontStyle.Regular)
            Dim documento As New System.Drawing.Printing.PrintDocument
            documento.PrinterSettings.PrinterName = variablesGlobales.PrinterName
            ' The handler is attached to the new document only, so handlers do not pile up across
            ' calls.
            AddHandler documento.PrintPage, AddressOf PrintPageHandler
            documento.Print()
        Catch ex As Exception
            AppHelpers.ShowMessage(StringTable.ResolveString(18836540), ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Runs once per page. It sets millimetres as the unit before anything else, so every size and
    ''' position the helpers use is in millimetres. It then rescales and draws the logo, which
    ''' resets YOffset, and dispatches to a layout. An exception stops the layout and shows a
    ''' message box, but the page still prints with what was already drawn.
    ''' </summary>
    Public Shared Sub PrintPageHandler(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Try
            e.Graphics.PageUnit = GraphicsUnit.Millimeter
            Canvas = e.Graphics
            redimensionaLogo(3)
            imprimeLogo()
            ' Report kinds take priority; the plan type is used only when ReceiptType matches
            ' neither of them.
            If ReceiptType = StringTable.ResolveString(18838486) Then
                imprimeCorteGenerico()

            ElseIf ReceiptType = StringTable.ResolveString(18838019) Then
                imprimeReporteParcial()

            Else

                ' Two plan types share imprimeBilletera, which branches on the plan type itself.
                ' Any plan not listed prints through imprimeTransaccion.
                Select Case principal.CurrentTransaction.tipoPlan
                    Case StringTable.ResolveString(18839226)

                        imprimeVentas()
                    Case StringTable.ResolveString(18838869)

                        imprimeBilletera()
                    Case StringTable.ResolveString(18823168)

                        imprimeBilletera()

                    Case StringTable.ResolveString(18823207)
                        imprimeServicio()

                    Case StringTable.ResolveString(18838993)
                        imprimeCobroDeServicio()

                    Case Else

                        imprimeTransaccion()

                End Select

            End If

        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Serializes the current transaction, sends it hex-encoded, decodes the hex reply and reads it
    ''' as XML. Rows whose code maps to one of six names print two detail lines each and add to
    ''' their group's count and amount. A group header prints when the grouping column changes, and
    ''' group totals print when the group ends. Rows are taken in reply order, so a group that
    ''' appears again later gets a second header, with totals restarting at zero.
    ''' </summary>
    Public Shared Sub imprimeCobroDeServicio()
        Dim dsRespuesta As DataSet
        Dim dt As DataTable
        Dim operaciones As Long
        Dim strToken As String
        Dim grupoActual As String
        Dim importe As Decimal

        importe = 0
        operaciones = 0

        imprimeEncabezado()
        ' The title and gap are drawn before the request, so they appear even when the reply is an
        ' error.
        imprimeLineaCentrada(StringTable.ResolveString(18836735), 4, 12, FontStyle.Bold, 24)
        ponEspacio(11)

        Dim datoToken As String = AppHelpers.SerializeObject(principal.CurrentTransaction)
        Dim token As String = AppHelpers.AsciiToHex(datoToken)

        strToken = AppHelpers.SendRequest(StringTable.ResolveString(18823110) & token, 30, StringTable.ResolveString(18836638))

        datoToken = AppHelpers.HexToAscii(strToken)

        ' An error reply closes AppHelpers.conexion and AppHelpers.lector here. A reply equal to
        ' one exact string then stops with a message, leaving only the header and title on the
        ' page. Any other error reply prints zero totals and the footer.
        If datoToken.StartsWith(StringTable.ResolveString(18821766)) Then

            AppHelpers.conexion.Close()
            AppHelpers.lector.Close()

            If datoToken = StringTable.ResolveString(18821772) Then
                ' Mid(…, 4) drops the reply's first three characters for the message text.
                AppHelpers.ShowMessage(Mid(datoToken, 4) & StringTable.ResolveString(18821791), datoToken)
                Exit Sub
            End If

            ' operaciones and importe are still 0 on this path, so the totals print as zero.
            imprimeLineaCentrada(StringTable.ResolveString(18836290) & CStr(operaciones), 7, 10, FontStyle.Regular, 30)
            imprimeLineaCentrada(StringTable.ResolveString(18836316) & String.Format(StringTable.ResolveString(18823195), importe), 2, 10, FontStyle.Regular, 30)
            imprimeLineaCentrada(StringTable.ResolveString(18836339), 24, 12, FontStyle.Bold, 25)
            imprimeLineaCentrada(principal.CurrentTransaction.footerLinea4, 10, 10, FontStyle.Bold, 31)
            imprimeLineaCentrada(principal.CurrentTransaction.footerLinea5, 0, 8, FontStyle.Bold, 38)
            imprimeLineaCentrada(StringTable.ResolveString(18818659), 15, 1, FontStyle.Regular, 39)
            Exit Sub
        End If

        dsRespuesta = New DataSet
        Dim reader As New StringReader(datoToken)
        ' Without an inline schema, ReadXml infers every column as String. That is why every value
        ' below goes through ToString and an explicit conversion.
        dsRespuesta.ReadXml(reader)

        ' A reply with no table throws IndexOutOfRangeException here, which PrintPageHandler
        ' catches after the header has printed.
        dt = dsRespuesta.Tables(0)

        grupoActual = String.Empty

        For i As Integer = 0 To dt.Rows.Count() - 1

            ' The code column must hold an integer; CInt on any other text throws and ends the
            ' page through PrintPageHandler's Catch.
            Dim nombreServicio As String = AppHelpers.GetCodeName(CInt(dt.Rows(i)(StringTable.ResolveString(18821489)).ToString()))

            If nombreServicio = StringTable.ResolveString(18830435) Or
                nombreServicio = StringTable.ResolveString(18830448) Or
                nombreServicio = StringTable.ResolveString(18830336) Or
                nombreServicio = StringTable.ResolveString(18836237) Or
                nombreServicio = StringTable.ResolveString(18830487) Or
                nombreServicio = StringTable.ResolveString(18836257) Then

                ' A new group resets the running count and amount, then prints the group value
                ' with a second column and the transaction's date and time.
                If grupoActual <> dt.Rows(i)(StringTable.ResolveString(18819767)).ToString() Then
                    grupoActual = dt.Rows(i)(StringTable.ResolveString(18819767)).ToString()
                    importe = 0
                    operaciones = 0

                    imprimeLineaCentrada(dt.Rows(i)(StringTable.ResolveString(18819767)).ToString() & StringTable.ResolveString(18819370) & dt.Rows(i)(StringTable.ResolveString(18836272)).ToString(), 7, 10, FontStyle.Bold, 28)
                    imprimeLineaCentrada(StringTable.ResolveString(18836426) & principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18836439)), 0, 12, FontStyle.Bold, 25)
                    imprimeLineaCentrada(StringTable.ResolveString(18836454) & principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18836466)), 0, 12, FontStyle.Bold, 25)
                End If

                ' Dot leader of 17 minus the formatted amount's length, placed between two
                ' separator strings; a 6-character amount gets 11 dots. An amount longer than 17
                ' characters makes PadLeft throw ArgumentOutOfRangeException.
                Dim puntos As String = StringTable.ResolveString(18823757) & String.Empty.PadLeft(17 - String.Format(StringTable.ResolveString(18823195), dt.Rows(i)(StringTable.ResolveString(18823177)).ToString()).Length, "."c) & StringTable.ResolveString(18823757)

                ' First detail line: one column, a separator, the last four characters of a second
                ' column, a third column from its fourth character on, and the upper-cased
                ' GetCodeName result. It wraps at 39 characters.
                imprimeLinea(dt.Rows(i)(StringTable.ResolveString(18836477)).ToString() & StringTable.ResolveString(18836361) & Right(dt.Rows(i)(StringTable.ResolveString(18821007)).ToString(), 4) & StringTable.ResolveString(18823757) & Mid(dt.Rows(i)(StringTable.ResolveString(18821598)).ToString(), 4) & StringTable.ResolveString(18823757) & nombreServicio.ToUpper(), 3, 8, FontStyle.Regular, 39)

                ' Parsed with the current culture's date rules.
                Dim fecha As Date = Convert.ToDateTime(dt.Rows(i)(StringTable.ResolveString(18821378)))

                imprimeLinea(fecha.ToString(StringTable.ResolveString(18821931)) & puntos & String.Format(StringTable.ResolveString(18823195), dt.Rows(i)(StringTable.ResolveString(18823177)).ToString()), 0, 8, FontStyle.Regular, 39)

                ' The amount column is parsed with the current culture, so the reply's decimal
                ' separator must match that culture.
                importe = importe + Convert.ToDecimal(dt.Rows(i)(StringTable.ResolveString(18823177)).ToString())
                operaciones = operaciones + 1

                ' Group totals print at the last row or when the next row has a different group.
                If i = dt.Rows.Count() - 1 OrElse grupoActual <> dt.Rows(i + 1)(StringTable.ResolveString(18819767)).ToString() Then
                    ' The OrElse in the test above stops Rows(i + 1) from being read on the last
                    ' row, where it would throw.
                    imprimeLineaCentrada(StringTable.ResolveString(18836290) & CStr(operaciones), 7, 10, FontStyle.Regular, 30)
                    imprimeLineaCentrada(StringTable.ResolveString(18836316) & String.Format(StringTable.ResolveString(18823195), importe), 2, 10, FontStyle.Regular, 30)
                End If
            ElseIf operaciones > 0 And grupoActual = dt.Rows(i)(StringTable.ResolveString(18819767)).ToString() And (i = dt.Rows.Count() - 1 OrElse grupoActual <> dt.Rows(i + 1)(StringTable.ResolveString(18819767)).ToString()) Then
                ' A filtered row that ends the current group prints that group's totals.
                imprimeLineaCentrada(StringTable.ResolveString(18836290) & CStr(operaciones), 7, 10, FontStyle.Regular, 30)
                ' In the ElseIf test, operaciones > 0 stops a group whose rows were all filtered
                ' out from printing totals. The group match stops a filtered row from another
                ' group from printing the current group's totals.
                imprimeLineaCentrada(StringTable.ResolveString(18836316) & String.Format(StringTable.ResolveString(18823195), importe), 2, 10, FontStyle.Regular, 30)
            End If
        Next

        ' The closing lines print once, after all groups.
        imprimeLineaCentrada(StringTable.ResolveString(18836339), 24, 12, FontStyle.Bold, 25)

        imprimeLineaCentrada(principal.CurrentTransaction.footerLinea4, 10, 10, FontStyle.Bold, 31)

        imprimeLineaCentrada(principal.CurrentTransaction.footerLinea5, 0, 8, FontStyle.Bold, 38)

        ' The last line uses a 1-point font after a gap of 15.
        imprimeLineaCentrada(StringTable.ResolveString(18818659), 15, 1, FontStyle.Regular, 39)

    End Sub
    ''' <summary>
    ''' Uses the same request, decode and ReadXml steps as imprimeCobroDeServicio, with a query
    ''' suffix added for one plan type. There is no grouping: rows whose code maps to one of five
    ''' names are printed and summed into one count and one amount. The last row's column sets
    ''' CurrentTransaction.id_corte, which impruebaImpresora sends with a later order-number
    ''' request.
    ''' </summary>
    Public Shared Sub imprimeBilletera()
        Dim dsRespuesta As DataSet
        Dim dt As DataTable
        Dim operaciones As Long
        Dim tipoConsulta As String
        Dim strToken As String
        Dim importe As Decimal

        importe = 0
        operaciones = 0

        imprimeEncabezado()
        imprimeLineaCentrada(StringTable.ResolveString(18836735), 4, 12, FontStyle.Bold, 24)
        ponEspacio(11)

        tipoConsulta = String.Empty
        ' For the other plan type routed here, tipoConsulta stays empty, and the request text ends
        ' with the fixed suffix string.
        If principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18823168) Then
            tipoConsulta = StringTable.ResolveString(18836373)
        End If

        Dim datoToken As String = AppHelpers.SerializeObject(principal.CurrentTransaction)
        Dim token As String = AppHelpers.AsciiToHex(datoToken)

        strToken = AppHelpers.SendRequest(StringTable.ResolveString(18823110) & token & StringTable.ResolveString(18836396) & tipoConsulta, 30, StringTable.ResolveString(18821857))

        datoToken = AppHelpers.HexToAscii(strToken)

        If datoToken.StartsWith(StringTable.ResolveString(18821766)) Then

            AppHelpers.conexion.Close()
            AppHelpers.lector.Close()

            If datoToken = StringTable.ResolveString(18821772) Then
                AppHelpers.ShowMessage(Mid(datoToken, 4) & StringTable.ResolveString(18821791), datoToken)
                Exit Sub
            End If

            imprimeLineaCentrada(StringTable.ResolveString(18836290) & CStr(operaciones), 7, 10, FontStyle.Regular, 30)
            imprimeLineaCentrada(StringTable.ResolveString(18836316) & String.Format(StringTable.ResolveString(18823195), importe), 2, 10, FontStyle.Regular, 30)
            imprimeLineaCentrada(StringTable.ResolveString(18836339), 24, 12, FontStyle.Bold, 25)
            imprimeLineaCentrada(principal.CurrentTransaction.footerLinea4, 10, 10, FontStyle.Bold, 31)
            imprimeLineaCentrada(principal.CurrentTransaction.footerLinea5, 0, 8, FontStyle.Bold, 38)
            imprimeLineaCentrada(StringTable.ResolveString(18818659), 15, 1, FontStyle.Regular, 39)
            Exit Sub
        End If

        dsRespuesta = New DataSet
        Dim reader As New StringReader(datoToken)
        dsRespuesta.ReadXml(reader)

        dt = dsRespuesta.Tables(0)

        ' Stored on the shared transaction before any rows print. A reply with no rows makes
        ' Rows(-1) throw IndexOutOfRangeException, which ends the page after the title.
        principal.CurrentTransaction.id_corte = Convert.ToInt64(dt.Rows(dt.Rows.Count() - 1)(StringTable.ResolveString(18821608)).ToString())

        ' Printed only for one of the two plan types, and only when nonzero.
        If (principal.CurrentTransaction.id_corte <> 0 And principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18823168)) Then
            imprimeLineaCentrada(StringTable.ResolveString(18836412) & CStr(principal.CurrentTransaction.id_corte), 0, 10, FontStyle.Regular, 30)
        End If

        For i As Integer = 0 To dt.Rows.Count() - 1

            Dim nombreServicio As String = AppHelpers.GetCodeName(CInt(dt.Rows(i)(StringTable.ResolveString(18821489)).ToString()))

            ' Five accepted names. imprimeCobroDeServicio uses six and imprimeServicio three, so
            ' editing one list does not change the others.
            If nombreServicio = StringTable.ResolveString(18830435) Or
                nombreServicio = StringTable.ResolveString(18830448) Or
                nombreServicio = StringTable.ResolveString(18830336) Or
                nombreServicio = StringTable.ResolveString(18830500) Or
                nombreServicio = StringTable.ResolveString(18830487) Then

                Dim puntos As String = StringTable.ResolveString(18823757) & String.Empty.PadLeft(17 - String.Format(StringTable.ResolveString(18823195), dt.Rows(i)(StringTable.ResolveString(18823177)).ToString()).Length, "."c) & StringTable.ResolveString(18823757)

                imprimeLinea(dt.Rows(i)(StringTable.ResolveString(18836477)).ToString() & StringTable.ResolveString(18836361) & Right(dt.Rows(i)(StringTable.ResolveString(18821007)).ToString(), 4) & StringTable.ResolveString(18823757) & Mid(dt.Rows(i)(StringTable.ResolveString(18821598)).ToString(), 4) & StringTable.ResolveString(18823757) & nombreServicio.ToUpper(), 3, 8, FontStyle.Regular, 39)

                Dim fecha As Date = Convert.ToDateTime(dt.Rows(i)(StringTable.ResolveString(18821378)))

                imprimeLinea(fecha.ToString(StringTable.ResolveString(18821931)) & puntos & String.Format(StringTable.ResolveString(18823195), dt.Rows(i)(StringTable.ResolveString(18823177)).ToString()), 0, 8, FontStyle.Regular, 39)

                importe = importe + Convert.ToDecimal(dt.Rows(i)(StringTable.ResolveString(18823177)).ToString())
                operaciones = operaciones + 1
            End If
        Next

        ' Totals print once for all accepted rows; with none accepted they print as 0.
        imprimeLineaCentrada(StringTable.ResolveString(18836290) & CStr(operaciones), 7, 10, FontStyle.Regular, 30)
        imprimeLineaCentrada(StringTable.ResolveString(18836316) & String.Format(StringTable.ResolveString(18823195), importe), 2, 10, FontStyle.Regular, 30)
        imprimeLineaCentrada(StringTable.ResolveString(18836339), 24, 12, FontStyle.Bold, 25)
        imprimeLineaCentrada(principal.CurrentTransaction.footerLinea4, 10, 10, FontStyle.Bold, 31)
        imprimeLineaCentrada(principal.CurrentTransaction.footerLinea5, 0, 8, FontStyle.Bold, 38)
        imprimeLineaCentrada(StringTable.ResolveString(18818659), 15, 1, FontStyle.Regular, 39)

    End Sub
    ''' <summary>
    ''' Same shape as imprimeBilletera, but the request carries no query suffix, the filter accepts
    ''' three names, and a nonzero id_corte prints for every transaction routed here.
    ''' </summary>
    Public Shared Sub imprimeServicio()
        Dim dsRespuesta As DataSet
        Dim dt As DataTable
        Dim operaciones As Long
        Dim strToken As String
        Dim importe As Decimal

        importe = 0
        operaciones = 0

        imprimeEncabezado()
        imprimeLineaCentrada(StringTable.ResolveString(18836735), 4, 12, FontStyle.Bold, 24)
        ponEspacio(11)

        Dim datoToken As String = AppHelpers.SerializeObject(principal.CurrentTransaction)
        Dim token As String = AppHelpers.AsciiToHex(datoToken)

        strToken = AppHelpers.SendRequest(StringTable.ResolveString(18823110) & token, 10, StringTable.ResolveString(18836761))

        datoToken = AppHelpers.HexToAscii(strToken)

        If datoToken.StartsWith(StringTable.ResolveString(18821766)) Then

            AppHelpers.conexion.Close()
            AppHelpers.lector.Close()

            If datoToken = StringTable.ResolveString(18821772) Then
                AppHelpers.ShowMessage(Mid(datoToken, 4) & StringTable.ResolveString(18821791), datoToken)
                Exit Sub
            End If

            imprimeLineaCentrada(StringTable.ResolveString(18836290) & CStr(operaciones), 7, 10, FontStyle.Regular, 30)
            imprimeLineaCentrada(StringTable.ResolveString(18836316) & String.Format(StringTable.ResolveString(18823195), importe), 2, 10, FontStyle.Regular, 30)
            imprimeLineaCentrada(StringTable.ResolveString(18836339), 24, 12, FontStyle.Bold, 25)
            imprimeLineaCentrada(principal.CurrentTransaction.footerLinea4, 10, 10, FontStyle.Bold, 31)
            imprimeLineaCentrada(principal.CurrentTransaction.footerLinea5, 0, 8, FontStyle.Bold, 38)
            imprimeLineaCentrada(StringTable.ResolveString(18818659), 15, 1, FontStyle.Regular, 39)
            Exit Sub
        End If

        dsRespuesta = New DataSet
        Dim reader As New StringReader(datoToken)
        dsRespuesta.ReadXml(reader)

        dt = dsRespuesta.Tables(0)

        ' The same last-row read as imprimeBilletera, with the same failure on an empty table.
        principal.CurrentTransaction.id_corte = Convert.ToInt64(dt.Rows(dt.Rows.Count() - 1)(StringTable.ResolveString(18821608)).ToString())

        If principal.CurrentTransaction.id_corte <> 0 Then
            imprimeLineaCentrada(StringTable.ResolveString(18836412) & CStr(principal.CurrentTransaction.id_corte), 0, 10, FontStyle.Regular, 30)
        End If

        For i As Integer = 0 To dt.Rows.Count() - 1

            Dim nombreServicio As String = AppHelpers.GetCodeName(CInt(dt.Rows(i)(StringTable.ResolveString(18821489)).ToString()))

            If nombreServicio = StringTable.ResolveString(18830435) Or
                nombreServicio = StringTable.ResolveString(18830448) Or
                nombreServicio = StringTable.ResolveString(18836052) Then

                Dim puntos As String = StringTable.ResolveString(18823757) & String.Empty.PadLeft(17 - String.Format(StringTable.ResolveString(18823195), dt.Rows(i)(StringTable.ResolveString(18823177)).ToString()).Length, "."c) & StringTable.ResolveString(18823757)

                imprimeLinea(dt.Rows(i)(StringTable.ResolveString(18836477)).ToString() & StringTable.ResolveString(18836361) & Right(dt.Rows(i)(StringTable.ResolveString(18821007)).ToString(), 4) & StringTable.ResolveString(18823757) & Mid(dt.Rows(i)(StringTable.ResolveString(18821598)).ToString(), 4) & StringTable.ResolveString(18823757) & nombreServicio.ToUpper(), 3, 8, FontStyle.Regular, 39)

                Dim fecha As Date = Convert.ToDateTime(dt.Rows(i)(StringTable.ResolveString(18821378)))

                imprimeLinea(fecha.ToString(StringTable.ResolveString(18821931)) & puntos & String.Format(StringTable.ResolveString(18823195), dt.Rows(i)(StringTable.ResolveString(18823177)).ToString()), 0, 8, FontStyle.Regular, 39)

                importe = importe + Convert.ToDecimal(dt.Rows(i)(StringTable.ResolveString(18823177)).ToString())
                operaciones = operaciones + 1
            End If
        Next

        imprimeLineaCentrada(StringTable.ResolveString(18836290) & CStr(operaciones), 7, 10, FontStyle.Regular, 30)
        imprimeLineaCentrada(StringTable.ResolveString(18836316) & String.Format(StringTable.ResolveString(18823195), importe), 2, 10, FontStyle.Regular, 30)
        imprimeLineaCentrada(StringTable.ResolveString(18836339), 24, 12, FontStyle.Bold, 25)
        imprimeLineaCentrada(principal.CurrentTransaction.footerLinea4, 10, 10, FontStyle.Bold, 31)
        imprimeLineaCentrada(principal.CurrentTransaction.footerLinea5, 0, 8, FontStyle.Bold, 38)
        imprimeLineaCentrada(StringTable.ResolveString(18818659), 15, 1, FontStyle.Regular, 39)

    End Sub
    ''' <summary>
    ''' Draws Linea at LeftX after a scaled gap, in a font of tamanoFuente×FontPercent/100 points,
    ''' wrapping at maxCaracteres. A piece is cut back to its last separator unless it already ends
    ''' on the separator or the other listed string. Example, with a one-character separator as the
    ''' +1 below assumes: a 13-character line, separators at positions 4 and 11, max 10. The first
    ''' piece (1–10) is cut to 1–3; restante becomes 10, which is not over 10, so characters 4–13
    ''' print as the last line. Linea must not be Nothing, because its Length is read first.
    ''' </summary>
    Public Shared Function imprimeLinea(ByVal Linea As String, ByVal espacioArriba As Single, ByVal tamanoFuente As Single, ByVal estilo As FontStyle, ByVal maxCaracteres As Integer) As Boolean
        Dim longitud As Long = Linea.Length

        ' ponEspacio replaces CurrentFont with its own spacer font, so the line font must be
        ' created after this call; swapping the two lines would draw the text in the spacer font.
        ' The gap is scaled twice, here and again inside ponEspacio: espacioArriba 12 at
        ' FontPercent 80 gives 9.6, then a 7.68-point spacer font.
        ponEspacio(espacioArriba * variablesGlobales.FontPercent / 100)
        If CurrentFont IsNot Nothing Then CurrentFont.Dispose()
        CurrentFont = New Font(FontName, tamanoFuente * variablesGlobales.FontPercent / 100, estilo)

        If Linea.Length > maxCaracteres Then
            Dim conEspacio As Boolean
            Dim inicio As Integer = 0
            Dim acumulado As String
            Dim restante As Integer = Linea.Length

            acumulado = String.Empty
            conEspacio = False

            While restante > maxCaracteres
                Dim ultimo As String
                Dim fin As Long = inicio + maxCaracteres

                ' When fewer than maxCaracteres characters remain, the count shrinks so Substring
                ' stays in range. The reduced maxCaracteres is kept for the loop test and any
                ' later pass.
                If fin > longitud Then
                    maxCaracteres = CInt(longitud - inicio)
                End If

                CurrentLine = Linea.Substring(inicio, maxCaracteres)

                ' A piece that starts with the separator loses it, and conEspacio makes the
                ' advance below skip that character in Linea as well.
                If CurrentLine.StartsWith(StringTable.ResolveString(18823757)) Then
                    conEspacio = True
                    CurrentLine = Mid(CurrentLine, 2, CurrentLine.Length)
                End If

                ' Mid from the last position takes the final character.
                ultimo = Mid(CurrentLine, CurrentLine.Length, CurrentLine.Length)

                ' Keeps every Split part but the last, rejoined with the separator, so a word cut
                ' at the piece's end moves to the next piece. With a single part, ultimaPalabra is
                ' -1 and the piece is drawn whole, splitting a long word mid-way.
                If Not (ultimo = StringTable.ResolveString(18823757)) And Not (ultimo = StringTable.ResolveString(18818659)) Then
                    Dim ultimaPalabra As Integer
                    Dim palabras As Array = Split(CurrentLine, StringTable.ResolveString(18823757))

                    ultimaPalabra = palabras.Length - 2

                    If ultimaPalabra >= 0 Then
                        For j As Integer = 0 To ultimaPalabra
                            If acumulado = String.Empty Then
                                acumulado = palabras(j)
                            Else
                                acumulado = acumulado & StringTable.ResolveString(18823757) & palabras(j)
                            End If
                        Next

                        CurrentLine = acumulado
                    End If
                End If

                If conEspacio Then
                    inicio = inicio + (CurrentLine.Length + 1)
                Else
                    inicio = inicio + CurrentLine.Length
                End If

                ' Each piece is drawn first and then advanced; RevisaAvanceLinea is read before
                ' ponUnSaltoDeLinea changes YOffset.
                Canvas.DrawString(CurrentLine, CurrentFont, TextBrush, LeftX, RevisaAvanceLinea(), New StringFormat())
                ponUnSaltoDeLinea(CInt(CurrentFont.GetHeight(Canvas) * variablesGlobales.FontPercent / 100))

                acumulado = String.Empty
                conEspacio = False
                ' Only drawn characters are subtracted, so for each dropped leading separator
                ' restante stays one higher than the characters actually left.
                restante = restante - CurrentLine.Length
            End While

            CurrentLine = Linea
            ' Everything after inicio is drawn as the final line, with no further wrap test.
            Canvas.DrawString(CurrentLine.Substring(inicio, CurrentLine.Length - inicio), CurrentFont, TextBrush, LeftX, RevisaAvanceLinea(), New StringFormat())
            ponUnSaltoDeLinea(CInt(CurrentFont.GetHeight(Canvas) * variablesGlobales.FontPercent / 100))
        Else
            CurrentLine = Linea
            Canvas.DrawString(CurrentLine, CurrentFont, TextBrush, LeftX, RevisaAvanceLinea(), New StringFormat())
            ponUnSaltoDeLinea(CInt(CurrentFont.GetHeight(Canvas) * variablesGlobales.FontPercent / 100))
        End If

        Return True
    End Function
    ''' <summary>
    ''' Same wrapping, gap and font scaling as imprimeLinea, but each piece is centred by
    ''' centrarTextoPorCompleto. An empty Linea draws only padding and still advances one line, so
    ''' an empty footer field leaves a blank line. A Nothing Linea throws at Length and ends the
    ''' page.
    ''' </summary>
    Public Shared Function imprimeLineaCentrada(ByVal Linea As String, ByVal espacioArriba As Single, ByVal tamanoFuente As Single, ByVal estilo As FontStyle, ByVal maxCaracteres As Integer) As Boolean
        Dim longitud As Long = Linea.Length

        ponEspacio(espacioArriba * variablesGlobales.FontPercent / 100)
        If CurrentFont IsNot Nothing Then CurrentFont.Dispose()
        ' Example: tamanoFuente 12 at FontPercent 80 gives a 9.6-point font.
        CurrentFont = New Font(FontName, tamanoFuente * variablesGlobales.FontPercent / 100, estilo)

        If Linea.Length > maxCaracteres Then
            Dim conEspacio As Boolean
            Dim inicio As Integer = 0
            Dim acumulado As String
            Dim restante As Integer = Linea.Length

            acumulado = String.Empty
            conEspacio = False

            While restante > maxCaracteres
                Dim ultimo As String
                Dim fin As Long = inicio + maxCaracteres

                If fin > longitud Then
                    maxCaracteres = CInt(longitud - inicio)
                End If

                CurrentLine = Linea.Substring(inicio, maxCaracteres)

                If CurrentLine.StartsWith(StringTable.ResolveString(18823757)) Then
                    conEspacio = True
                    CurrentLine = Mid(CurrentLine, 2, CurrentLine.Length)
                End If

                ultimo = Mid(CurrentLine, CurrentLine.Length, CurrentLine.Length)

                If Not (ultimo = StringTable.ResolveString(18823757)) And Not (ultimo = StringTable.ResolveString(18818659)) Then
                    Dim ultimaPalabra As Integer
                    Dim palabras As Array = Split(CurrentLine, StringTable.ResolveString(18823757))

                    ultimaPalabra = palabras.Length - 2

                    If ultimaPalabra >= 0 Then
                        For j As Integer = 0 To ultimaPalabra
                            If acumulado = String.Empty Then
                                acumulado = palabras(j)
                            Else
                                acumulado = acumulado & StringTable.ResolveString(18823757) & palabras(j)
                            End If
                        Next

                        CurrentLine = acumulado
                    End If
                End If

                If conEspacio Then
                    inicio = inicio + (CurrentLine.Length + 1)
                Else
                    inicio = inicio + CurrentLine.Length
                End If

                ' The width passed in is maxCaracteres scaled by FontPercent/100, and
                ' centrarTextoPorCompleto divides it back. Pieces are therefore centred within
                ' about maxCaracteres characters at any scale: max 30 at FontPercent 80 gives
                ' CInt(24), then 24*100/80 = 30.
                Canvas.DrawString(centrarTextoPorCompleto(CurrentLine, CInt(maxCaracteres * variablesGlobales.FontPercent / 100)), CurrentFont, TextBrush, LeftX, RevisaAvanceLinea(), New StringFormat())
                ponUnSaltoDeLinea(CInt(CurrentFont.GetHeight(Canvas) * variablesGlobales.FontPercent / 100))

                acumulado = String.Empty
                conEspacio = False
                restante = restante - CurrentLine.Length
            End While

            CurrentLine = Linea
            Canvas.DrawString(centrarTextoPorCompleto(CurrentLine.Substring(inicio, CurrentLine.Length - inicio), CInt(maxCaracteres * variablesGlobales.FontPercent / 100)), CurrentFont, TextBrush, LeftX, RevisaAvanceLinea(), New StringFormat())
            ponUnSaltoDeLinea(CInt(CurrentFont.GetHeight(Canvas) * variablesGlobales.FontPercent / 100))
        Else
            ' A line within the limit is centred whole, so CurrentLine holds the padded text
            ' rather than Linea.
            CurrentLine = centrarTextoPorCompleto(Linea, CInt(maxCaracteres * variablesGlobales.FontPercent / 100))
            Canvas.DrawString(CurrentLine, CurrentFont, TextBrush, LeftX, RevisaAvanceLinea(), New StringFormat())
            ponUnSaltoDeLinea(CInt(CurrentFont.GetHeight(Canvas) * variablesGlobales.FontPercent / 100))
        End If

        Return True
    End Function
    ''' <summary>
    ''' The gap is the height of an empty string drawn in a bold font of espacio×FontPercent/100
    ''' points, plus LineSpacing. It is not a distance in millimetres. Zero or negative draws
    ''' nothing and leaves CurrentFont unchanged.
    ''' </summary>
    Public Shared Sub ponEspacio(ByVal espacio As Object)
        ' espacio is an Object, so this comparison and the arithmetic below are late-bound and
        ' accept the Single and Integer values callers pass. Example: ponEspacio(11) at
        ' FontPercent 100 creates an 11-point bold spacer.
        If espacio > 0 Then
            CurrentLine = String.Empty
            If CurrentFont IsNot Nothing Then CurrentFont.Dispose()
            CurrentFont = New Font(FontName, CSng(espacio * variablesGlobales.FontPercent / 100), FontStyle.Bold)
            Canvas.DrawString(CurrentLine, CurrentFont, TextBrush, LeftX, RevisaAvanceLinea(), New StringFormat())
            ' The advance is the spacer font's height plus the scaled LineSpacing; the empty
            ' string drawn above leaves no mark.
            ponUnSaltoDeLinea(CInt(CurrentFont.GetHeight(Canvas) * variablesGlobales.FontPercent / 100))
        End If
    End Sub
    ''' <summary>
    ''' Layout for one plan type. PrepareReceiptData runs first, then the header, ReceiptType as
    ''' title, and optional numTarjeta, parcializacion and emisor lines. armaTitulo, the amount or
    ''' points breakdown, imprimeDatosTarjeta, referencia and imprimeAutorizacion follow. Unless the
    ''' status equals the listed value, imprimeFirma and the points balance come next, and the
    ''' footer comes last. It differs from imprimeTransaccion only in the PrepareReceiptData call,
    ''' the gap of 2 and the emptiness tests.
    ''' </summary>
    Public Shared Sub imprimeVentas()
        AppHelpers.PrepareReceiptData()
        imprimeEncabezado()
        imprimeLineaCentrada(ReceiptType, 12, 12, FontStyle.Bold, 25)

        If Not (principal.CurrentTransaction.numTarjeta = String.Empty) And Not IsNothing(principal.CurrentTransaction.numTarjeta) Then
            ' Only the last four characters of numTarjeta print.
            imprimeLineaCentrada(StringTable.ResolveString(18836069) & Right(principal.CurrentTransaction.numTarjeta, 4), 12, 14, FontStyle.Bold, 21)
        End If

        If principal.CurrentTransaction.parcializacion <> StringTable.ResolveString(18814644) Then
            imprimeLineaCentrada(principal.CurrentTransaction.parcializacion & StringTable.ResolveString(18836095), 0, 10, FontStyle.Bold, 30)
        End If

        If Not (principal.CurrentTransaction.emisor = String.Empty) And Not IsNothing(principal.CurrentTransaction.emisor) Then
            imprimeLineaCentrada(principal.CurrentTransaction.emisor, 0, 10, FontStyle.Regular, 31)
        End If

        armaTitulo()

        ' A nonzero PesosRedimidos replaces the plain amount line with imprimePuntos's breakdown.
        If principal.CurrentTransaction.PesosRedimidos <> 0 Then
            imprimePuntos(StringTable.ResolveString(18811711))
        Else
            imprimeLinea(String.Format(StringTable.ResolveString(18835984), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.importe)), 0, 12, FontStyle.Regular, 28)
        End If

        ponEspacio(2)
        imprimeDatosTarjeta(StringTable.ResolveString(18811711))
        ' referencia is cut to CurrentSession.caracteres_referencia characters; Left throws
        ' ArgumentException if that count is negative.
        imprimeLinea(StringTable.ResolveString(18836021) & Left(principal.CurrentTransaction.referencia, CInt(variablesGlobales.CurrentSession.caracteres_referencia)), 0, 10, FontStyle.Regular, 31)
        imprimeAutorizacion()
        ' The second imprimeDatosTarjeta call prints ARQC and AID after imprimeAutorizacion's
        ' lines, for one read mode only.
        imprimeDatosTarjeta(StringTable.ResolveString(18811908))

        ' The listed status skips imprimeFirma and the points balance. The balance also needs this
        ' ReceiptType and a nonzero PuntosAnterior.
        If principal.CurrentTransaction.status <> StringTable.ResolveString(18811711) Then
            imprimeFirma()

            If ReceiptType = StringTable.ResolveString(18836606) And Not (principal.CurrentTransaction.PuntosAnterior = 0) Then
                imprimePuntos(StringTable.ResolveString(18811908))
            End If
        End If

        imprimoPiePagina()
    End Sub
    ''' <summary>
    ''' Layout for any plan no other routine takes. It follows imprimeVentas's sequence without
    ''' PrepareReceiptData or the gap before imprimeDatosTarjeta. numTarjeta prints whenever it is
    ''' not Nothing, even if empty. emisor is skipped when it equals a resolved string, not when it
    ''' is empty.
    ''' </summary>
    Public Shared Sub imprimeTransaccion()
        imprimeEncabezado()
        imprimeLineaCentrada(ReceiptType, 12, 12, FontStyle.Bold, 25)

        If Not IsNothing(principal.CurrentTransaction.numTarjeta) Then
            imprimeLineaCentrada(StringTable.ResolveString(18836069) & Right(principal.CurrentTransaction.numTarjeta, 4), 12, 14, FontStyle.Bold, 21)
        End If

        If Not (principal.CurrentTransaction.parcializacion = StringTable.ResolveString(18814644)) And Not IsNothing(principal.CurrentTransaction.parcializacion) Then
            imprimeLineaCentrada(principal.CurrentTransaction.parcializacion & StringTable.ResolveString(18836095), 0, 10, FontStyle.Bold, 30)
        End If

        If Not IsNothing(principal.CurrentTransaction.emisor) And Not (principal.CurrentTransaction.emisor = StringTable.ResolveString(18812020)) Then
            imprimeLineaCentrada(principal.CurrentTransaction.emisor, 0, 10, FontStyle.Regular, 31)
        End If

        armaTitulo()

        If principal.CurrentTransaction.PesosRedimidos <> 0 Then
            imprimePuntos(StringTable.ResolveString(18811711))
        Else
            imprimeLinea(String.Format(StringTable.ResolveString(18835984), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.importe)), 0, 12, FontStyle.Regular, 28)
        End If

        imprimeDatosTarjeta(StringTable.ResolveString(18811711))
        imprimeLinea(StringTable.ResolveString(18836021) & Left(principal.CurrentTransaction.referencia, CInt(variablesGlobales.CurrentSession.caracteres_referencia)), 0, 10, FontStyle.Regular, 31)
        imprimeAutorizacion()
        imprimeDatosTarjeta(StringTable.ResolveString(18811908))

        If principal.CurrentTransaction.status <> StringTable.ResolveString(18811711) Then
            imprimeFirma()

            If ReceiptType = StringTable.ResolveString(18836606) And Not (principal.CurrentTransaction.PuntosAnterior = 0) Then
                imprimePuntos(StringTable.ResolveString(18811908))
            End If
        End If

        imprimoPiePagina()
    End Sub
    ''' <summary>
    ''' Prints nombreComercial, three address lines, numAfiliacion with the terminal,
    ''' nombreAfiliacion, then a date line and a time line. The listed plan types use
    ''' fechaCancelacion for those lines; the first of them does so only with one of two statuses.
    ''' All other transactions use fecha. The three fechaCancelacion branches print identical lines.
    ''' </summary>
    Public Shared Sub imprimeEncabezado()

        imprimeLineaCentrada(principal.CurrentTransaction.nombreComercial, 7, 10, FontStyle.Bold, 28)

        imprimeLineaCentrada(principal.CurrentTransaction.direccionLinea1, 0, 8, FontStyle.Regular, 39)
        imprimeLineaCentrada(principal.CurrentTransaction.direccionLinea2, 0, 8, FontStyle.Regular, 39)
        imprimeLineaCentrada(principal.CurrentTransaction.direccionLinea3, 0, 8, FontStyle.Regular, 39)

        imprimeLineaCentrada(principal.CurrentTransaction.numAfiliacion & StringTable.ResolveString(18832960) & principal.CurrentTransaction.terminal.ToString(), 12, 14, FontStyle.Bold, 21)
        imprimeLineaCentrada(principal.CurrentTransaction.nombreAfiliacion, 0, 8, FontStyle.Regular, 39)

        If principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18839226) And (principal.CurrentTransaction.status = StringTable.ResolveString(18817684) Or principal.CurrentTransaction.status = StringTable.ResolveString(18817692)) Then
            imprimeLineaCentrada(StringTable.ResolveString(18836426) & principal.CurrentTransaction.fechaCancelacion.ToString(StringTable.ResolveString(18836439)), 0, 12, FontStyle.Bold, 25)
            imprimeLineaCentrada(StringTable.ResolveString(18836454) & principal.CurrentTransaction.fechaCancelacion.ToString(StringTable.ResolveString(18836466)), 0, 12, FontStyle.Bold, 25)

        ElseIf principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18821890) Or principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18811871) Or principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18838869) Or principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18838993) Then

            imprimeLineaCentrada(StringTable.ResolveString(18836426) & principal.CurrentTransaction.fechaCancelacion.ToString(StringTable.ResolveString(18836439)), 0, 12, FontStyle.Bold, 25)
            imprimeLineaCentrada(StringTable.ResolveString(18836454) & principal.CurrentTransaction.fechaCancelacion.ToString(StringTable.ResolveString(18836466)), 0, 12, FontStyle.Bold, 25)
        ElseIf principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18823168) Or principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18823207) Then

            imprimeLineaCentrada(StringTable.ResolveString(18836426) & principal.CurrentTransaction.fechaCancelacion.ToString(StringTable.ResolveString(18836439)), 0, 12, FontStyle.Bold, 25)
            imprimeLineaCentrada(StringTable.ResolveString(18836454) & principal.CurrentTransaction.fechaCancelacion.ToString(StringTable.ResolveString(18836466)), 0, 12, FontStyle.Bold, 25)

        Else

            imprimeLineaCentrada(StringTable.ResolveString(18836426) & principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18836439)), 0, 12, FontStyle.Bold, 25)
            imprimeLineaCentrada(StringTable.ResolveString(18836454) & principal.CurrentTransaction.fecha.ToString(StringTable.ResolveString(18836466)), 0, 12, FontStyle.Bold, 25)
        End If
    End Sub
    ''' <summary>
    ''' The first two plan types each get their own title. For the third plan type, or the three
    ''' listed servicio values, the Select chooses by status: two statuses reuse those two titles,
    ''' and every other status gets the generic title. Every remaining transaction also gets the
    ''' generic title.
    ''' </summary>
    Public Shared Sub armaTitulo()

        If principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18821890) Then
            imprimeLineaCentrada(StringTable.ResolveString(18822535), 14, 12, FontStyle.Bold, 25)

        ElseIf principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18811871) Then

            imprimeLineaCentrada(StringTable.ResolveString(18822569), 14, 12, FontStyle.Bold, 25)

        ElseIf principal.CurrentTransaction.tipoPlan = StringTable.ResolveString(18839226) Or principal.CurrentTransaction.servicio = StringTable.ResolveString(18812028) Or principal.CurrentTransaction.servicio = StringTable.ResolveString(18830128) Or principal.CurrentTransaction.servicio = StringTable.ResolveString(18811557) Then

            Select Case principal.CurrentTransaction.status

                Case StringTable.ResolveString(18811711)
                    imprimeLineaCentrada(StringTable.ResolveString(18836161), 14, 12, FontStyle.Bold, 25)

                Case StringTable.ResolveString(18811908)
                    imprimeLineaCentrada(StringTable.ResolveString(18836161), 14, 12, FontStyle.Bold, 25)

                Case StringTable.ResolveString(18812028)
                    imprimeLineaCentrada(StringTable.ResolveString(18836161), 14, 12, FontStyle.Bold, 25)

                Case StringTable.ResolveString(18830128)
                    imprimeLineaCentrada(StringTable.ResolveString(18836161), 14, 12, FontStyle.Bold, 25)

                Case StringTable.ResolveString(18817684)
                    imprimeLineaCentrada(StringTable.ResolveString(18822535), 14, 12, FontStyle.Bold, 25)

                Case StringTable.ResolveString(18817692)
                    imprimeLineaCentrada(StringTable.ResolveString(18822569), 14, 12, FontStyle.Bold, 25)

                Case Else

                    imprimeLineaCentrada(StringTable.ResolveString(18836161), 14, 12, FontStyle.Bold, 25)
            End Select
        Else
            imprimeLineaCentrada(StringTable.ResolveString(18836161), 14, 12, FontStyle.Bold, 25)

        End If
    End Sub
    Public Shared Sub imprimoPiePagina()
        If (principal.CurrentTransaction.status <> StringTable.ResolveString(18811711)) Then

            imprimeLineaCentrada(principal.CurrentTransaction.footerLinea1, 7, 8, FontStyle.Regular, 39)
            imprimeLineaCentrada(principal.CurrentTransaction.footerLinea2, 0, 8, FontStyle.Regular, 39)
            imprimeLineaCentrada(principal.CurrentTransaction.footerLinea3, 8, 6, FontStyle.Regular, 50)

        End If

        imprimeLineaCentrada(principal.CurrentTransaction.footerLinea4, 7, 10, FontStyle.Bold, 31)

        imprimeLineaCentrada(principal.CurrentTransaction.footerLinea5, 0, 8, FontStyle.Bold, 39)

        If (principal.CurrentTransaction.terminalAutoAtendida = StringTable.ResolveString(18811711)) Then
            imprimeLineaCentrada(StringTable.ResolveString(18818659), 30, 2, FontStyle.Regular, 25)
        End If
    End Sub
    ''' <summary>
    ''' With the first tipo, the amount, PesosRedimidos, a label and the difference print only when
    ''' 0 &lt; PesosRedimidos ≤ importe. importe 100 with 40 redeemed prints 60 as the difference;
    ''' equal values print 0 and use a bold redeemed line. A value above importe, or below 0, prints
    ''' nothing. The second tipo prints PuntosAnterior, PuntosRedimidos and PuntosDisponibles, each
    ''' followed by its Pesos amount and framed by the same bold line.
    ''' </summary>
    Public Shared Sub imprimePuntos(ByVal tipo As String)
        If tipo = StringTable.ResolveString(18811711) Then

            If principal.CurrentTransaction.PesosRedimidos < principal.CurrentTransaction.importe And principal.CurrentTransaction.PesosRedimidos > 0 Then
                imprimeLinea(String.Format(StringTable.ResolveString(18836173), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.importe)), 0, 10, FontStyle.Regular, 30)
                imprimeLinea(String.Format(StringTable.ResolveString(18836197), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.PesosRedimidos)), 0, 8, FontStyle.Regular, 39)
                imprimeLinea(String.Format(StringTable.ResolveString(18836109), StringTable.ResolveString(18836126)), 0, 10, FontStyle.Regular, 30)
                imprimeLinea(String.Format(StringTable.ResolveString(18836137), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.importe - principal.CurrentTransaction.PesosRedimidos)), 0, 10, FontStyle.Regular, 39)

            ElseIf principal.CurrentTransaction.PesosRedimidos = principal.CurrentTransaction.importe Then
                imprimeLinea(String.Format(StringTable.ResolveString(18836173), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.importe)), 0, 10, FontStyle.Regular, 30)
                imprimeLinea(String.Format(StringTable.ResolveString(18835781), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.PesosRedimidos)), 0, 8, FontStyle.Bold, 39)
                imprimeLinea(String.Format(StringTable.ResolveString(18836109), StringTable.ResolveString(18836126)), 0, 10, FontStyle.Regular, 30)
                imprimeLinea(String.Format(StringTable.ResolveString(18836137), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.importe - principal.CurrentTransaction.PesosRedimidos)), 0, 10, FontStyle.Regular, 39)
            End If

        ElseIf tipo = StringTable.ResolveString(18811908) Then

            imprimeLineaCentrada(StringTable.ResolveString(18835821), 14, 14, FontStyle.Bold, 21)
            imprimeLineaCentrada(StringTable.ResolveString(18835721), 0, 10, FontStyle.Bold, 31)
            ' FormatNumber with 0 decimals and digit grouping on prints whole points using the
            ' culture's group separator.
            imprimeLinea(String.Format(StringTable.ResolveString(18835747), FormatNumber(principal.CurrentTransaction.PuntosAnterior, 0, TriState.UseDefault, TriState.UseDefault, TriState.True)), 0, 10, FontStyle.Regular, 30)
            imprimeLinea(String.Format(StringTable.ResolveString(18835907), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.PesosAnterior)), 0, 10, FontStyle.Regular, 30)
            ponEspacio(10)
            imprimeLinea(String.Format(StringTable.ResolveString(18835935), FormatNumber(principal.CurrentTransaction.PuntosRedimidos, 0, TriState.UseDefault, TriState.UseDefault, TriState.True)), 0, 10, FontStyle.Regular, 30)
            imprimeLinea(String.Format(StringTable.ResolveString(18835907), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.PesosRedimidos)), 0, 10, FontStyle.Regular, 30)
            ponEspacio(10)
            imprimeLinea(String.Format(StringTable.ResolveString(18835962), FormatNumber(principal.CurrentTransaction.PuntosDisponibles, 0, TriState.UseDefault, TriState.UseDefault, TriState.True)), 0, 10, FontStyle.Regular, 30)
            imprimeLinea(String.Format(StringTable.ResolveString(18835907), String.Format(StringTable.ResolveString(18836008), principal.CurrentTransaction.PesosDisponibles)), 0, 10, FontStyle.Regular, 30)
            imprimeLineaCentrada(StringTable.ResolveString(18835821), 14, 14, FontStyle.Bold, 21)
        End If
    End Sub
    ''' <summary>
    ''' The listed status prints a heading and causaDenegada. Otherwise numAprobacion prints
    ''' left-aligned when it is not Nothing.
    ''' </summary>
    Public Shared Sub imprimeAutorizacion()
        If principal.CurrentTransaction.status = StringTable.ResolveString(18811711) Then
            imprimeLineaCentrada(StringTable.ResolveString(18835860), 12, 16, FontStyle.Regular, 20)
            imprimeLineaCentrada(principal.CurrentTransaction.causaDenegada, 0, 12, FontStyle.Regular, 25)
        ElseIf Not IsNothing(principal.CurrentTransaction.numAprobacion) Then
            imprimeLinea(StringTable.ResolveString(18835879) & principal.CurrentTransaction.numAprobacion, 12, 14, FontStyle.Bold, 21)
        End If
    End Sub
    ''' <summary>
    ''' The first tipo prints id_transaccion with a prefix chosen by ModoLectura: two modes share
    ''' one prefix, and any unlisted mode prints the bare number. The second tipo prints ARQC and
    ''' AID for one mode only, and only when both are non-empty.
    ''' </summary>
    Public Shared Sub imprimeDatosTarjeta(ByVal tipo As String)
        If tipo = StringTable.ResolveString(18811711) Then

            Select Case principal.CurrentTransaction.ModoLectura
                Case StringTable.ResolveString(18811466)
                    imprimeLinea(StringTable.ResolveString(18835898) & CStr(principal.CurrentTransaction.id_transaccion), 0, 10, FontStyle.Regular, 39)
                Case StringTable.ResolveString(18834009)
                    imprimeLinea(StringTable.ResolveString(18835527) & CStr(principal.CurrentTransaction.id_transaccion), 0, 10, FontStyle.Regular, 39)
                Case StringTable.ResolveString(18811408)
                    imprimeLinea(StringTable.ResolveString(18835527) & CStr(principal.CurrentTransaction.id_transaccion), 0, 10, FontStyle.Regular, 39)
                Case StringTable.ResolveString(18811433)
                    imprimeLinea(StringTable.ResolveString(18835536) & CStr(principal.CurrentTransaction.id_transaccion), 0, 10, FontStyle.Regular, 39)
                Case Else
                    imprimeLinea(CStr(principal.CurrentTransaction.id_transaccion), 0, 10, FontStyle.Regular, 39)
            End Select

        ElseIf tipo = StringTable.ResolveString(18811908) Then

            If principal.CurrentTransaction.ModoLectura = StringTable.ResolveString(18811466) And Not (principal.CurrentTransaction.ARQC = String.Empty) And Not (principal.CurrentTransaction.AID = String.Empty) Then
                imprimeLinea(StringTable.ResolveString(18835549) & principal.CurrentTransaction.ARQC, 0, 8, FontStyle.Regular, 39)
                imprimeLinea(StringTable.ResolveString(18835566) & principal.CurrentTransaction.AID, 0, 8, FontStyle.Regular, 39)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Always starts with a gap of 10, and attended terminals get nothing more. Self-service
    ''' terminals with one of three servicio values get concepto, a gap of 100, labelled lines,
    ''' titularTarjeta and referencia2. Other self-service terminals branch on the last two
    ''' characters of tokenE1_9f34 and on tokenE1_C2. One pair prints a single line; two pairs, or
    ''' both values empty, print a gap of 50 and two label lines. Any other combination prints none
    ''' of these.
    ''' </summary>
    Public Shared Sub imprimeFirma()
        ponEspacio(10)

        If principal.CurrentTransaction.terminalAutoAtendida = StringTable.ResolveString(18812020) And (principal.CurrentTransaction.servicio = StringTable.ResolveString(18812028) Or principal.CurrentTransaction.servicio = StringTable.ResolveString(18830128) Or principal.CurrentTransaction.servicio = StringTable.ResolveString(18811557)) Then

            imprimeLineaCentrada(StringTable.ResolveString(18835579), 0, 8, FontStyle.Bold, 39)
            imprimeLineaCentrada(principal.CurrentTransaction.concepto, 0, 10, FontStyle.Bold, 30)
            ponEspacio(100)
            imprimeLineaCentrada(StringTable.ResolveString(18835473), 14, 16, FontStyle.Bold, 19)
            imprimeLineaCentrada(StringTable.ResolveString(18835502), 0, 10, FontStyle.Bold, 31)

            If Not (principal.CurrentTransaction.titularTarjeta = StringTable.ResolveString(18832339)) And Not IsNothing(principal.CurrentTransaction.titularTarjeta) Then
                imprimeLineaCentrada(principal.CurrentTransaction.titularTarjeta, 0, 10, FontStyle.Bold, 30)
            End If

            ponEspacio(10)

            If Not IsNothing(principal.CurrentTransaction.referencia2) And Not (principal.CurrentTransaction.referencia2 = String.Empty) Then
                ' One referencia2 value prints two fixed lines; any other non-empty value prints a
                ' label followed by referencia2 itself.
                If principal.CurrentTransaction.referencia2 = StringTable.ResolveString(18835651) Then
                    imprimeLineaCentrada(StringTable.ResolveString(18835657), 0, 10, FontStyle.Regular, 31)
                    imprimeLineaCentrada(StringTable.ResolveString(18835687), 15, 10, FontStyle.Bold, 30)
                Else
                    imprimeLineaCentrada(StringTable.ResolveString(18835586), 0, 10, FontStyle.Regular, 31)
                    imprimeLineaCentrada(principal.CurrentTransaction.referencia2, 0, 10, FontStyle.Bold, 30)
                End If
            End If

            imprimeLineaCentrada(StringTable.ResolveString(18835618), 6, 8, FontStyle.Bold, 37)

        ElseIf principal.CurrentTransaction.terminalAutoAtendida = StringTable.ResolveString(18812020) Then

            If Right(principal.CurrentTransaction.tokenE1_9f34, 2) = StringTable.ResolveString(18814330) And principal.CurrentTransaction.tokenE1_C2 = StringTable.ResolveString(18814644) Then
                imprimeLineaCentrada(StringTable.ResolveString(18847490), 14, 10, FontStyle.Bold, 30)

            ElseIf (Right(principal.CurrentTransaction.tokenE1_9f34, 2) = StringTable.ResolveString(18814644) And principal.CurrentTransaction.tokenE1_C2 = StringTable.ResolveString(18814289)) Or (Right(principal.CurrentTransaction.tokenE1_9f34, 2) = StringTable.ResolveString(18814330) And principal.CurrentTransaction.tokenE1_C2 = StringTable.ResolveString(18814289)) Then
                ponEspacio(50)
                imprimeLineaCentrada(StringTable.ResolveString(18835473), 14, 16, FontStyle.Bold, 19)
                imprimeLineaCentrada(StringTable.ResolveString(18847534), 0, 10, FontStyle.Bold, 31)

            ElseIf principal.CurrentTransaction.tokenE1_9f34 = String.Empty And principal.CurrentTransaction.tokenE1_C2 = String.Empty Then
                ponEspacio(50)
                imprimeLineaCentrada(StringTable.ResolveString(18835473), 14, 16, FontStyle.Bold, 19)
                imprimeLineaCentrada(StringTable.ResolveString(18847534), 0, 10, FontStyle.Bold, 31)
            End If

            If principal.CurrentTransaction.titularTarjeta <> StringTable.ResolveString(18832339) Then
                imprimeLineaCentrada(principal.CurrentTransaction.titularTarjeta, 0, 10, FontStyle.Bold, 30)
            End If
        End If
    End Sub
    ''' <summary>
    ''' A fixed-layout report that reads no transaction data. It prints the session's
    ''' nombreComercial_sesion and id_terminal, an ini value, ProgramVersion and PrinterName, each
    ''' after a gap of 5. Fixed lines follow, then a closing 1-point line after a gap of 20.
    ''' </summary>
    Public Shared Sub imprimeCorteGenerico()
        imprimeLineaCentrada(StringTable.ResolveString(18847546), 7, 10, FontStyle.Bold, 28)
        ponEspacio(5)
        imprimeLineaCentrada(StringTable.ResolveString(18847704), 0, 10, FontStyle.Bold, 28)
        ponEspacio(5)
        imprimeLinea(StringTable.ResolveString(18847734) & variablesGlobales.CurrentSession.nombreComercial_sesion, 0, 10, FontStyle.Bold, 28)
        ponEspacio(5)
        imprimeLinea(StringTable.ResolveString(18847623) & CStr(variablesGlobales.CurrentSession.id_terminal), 0, 10, FontStyle.Bold, 28)
        ponEspacio(5)
        imprimeLinea(StringTable.ResolveString(18847647) & AppSettings.IniValue(StringTable.ResolveString(18835430)), 0, 10, FontStyle.Bold, 28)
        ponEspacio(5)
        imprimeLinea(StringTable.ResolveString(18847662), 0, 10, FontStyle.Bold, 28)
        ponEspacio(5)
        imprimeLinea(StringTable.ResolveString(18814628) & CStr(variablesGlobales.ProgramVersion), 0, 10, FontStyle.Bold, 28)
        ponEspacio(5)
        imprimeLinea(StringTable.ResolveString(18847307) & variablesGlobales.PrinterName, 0, 10, FontStyle.Bold, 28)
        ponEspacio(15)
        imprimeLineaCentrada(StringTable.ResolveString(18847335), 0, 10, FontStyle.Bold, 28)
        imprimeLinea(StringTable.ResolveString(18847357), 7, 10, FontStyle.Bold, 28)
        imprimeLinea(StringTable.ResolveString(18847256), 0, 10, FontStyle.Regular, 28)
        imprimeLinea(StringTable.ResolveString(18847277), 7, 10, FontStyle.Bold, 28)
        imprimeLinea(StringTable.ResolveString(18847435), 0, 10, FontStyle.Regular, 28)
        imprimeLineaCentrada(StringTable.ResolveString(18847546), 7, 10, FontStyle.Bold, 28)
        imprimeLineaCentrada(StringTable.ResolveString(18847460), 7, 10, FontStyle.Bold, 28)
        imprimeLineaCentrada(StringTable.ResolveString(18818659), 20, 1, FontStyle.Bold, 25)
    End Sub
    ''' <summary>
    ''' The logo is rescaled and drawn again after PrintPageHandler has already done so. The second
    ''' draw lands in the same place and sets YOffset back to 0 before any text. The last gap is
    ''' scaled twice: at FontPercent 100, 750 makes a 750-point spacer, an em of about 26 cm. At 80,
    ''' 750 becomes 600 and then a 480-point spacer.
    ''' </summary>
    Public Shared Sub imprimeReporteParcial()
        redimensionaLogo(3)
        imprimeLogo()
        imprimeLineaCentrada(StringTable.ResolveString(18847484), 3, 10, FontStyle.Bold, 30)
        imprimeLineaCentrada(StringTable.ResolveString(18847393), 0, 10, FontStyle.Bold, 30)
        imprimeLineaCentrada(StringTable.ResolveString(18818659), 750, 2, FontStyle.Regular, 25)
    End Sub

End Class
