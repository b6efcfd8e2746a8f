''' <summary>
''' Raw ticket printer: Open starts a job, PrintText adds text to it and Close sends it unchanged
''' to the print system queue of the printer (CUPS: lp -d printer -o raw).
''' </summary>
Public Class TicketPrinter
    Private trabajo As Text.StringBuilder
    Private impresora As String

    Public Sub Open()
        impresora = variablesGlobales.PrinterName
        trabajo = If(String.IsNullOrEmpty(impresora), Nothing, New Text.StringBuilder())
    End Sub

    Public Function IsOpen() As Boolean
        Return trabajo IsNot Nothing
    End Function

    Public Sub PrintText(ByVal nombreImpresora As String, ByVal texto As String)
        If trabajo Is Nothing Then Exit Sub
        impresora = nombreImpresora
        trabajo.Append(texto)
    End Sub

    Public Sub Close()
        If trabajo Is Nothing Then Exit Sub
        Dim datos As Byte() = Text.Encoding.GetEncoding(28591).GetBytes(trabajo.ToString())
        trabajo = Nothing
        If datos.Length = 0 Then Exit Sub
        Dim info As New Diagnostics.ProcessStartInfo("lp", "-d """ & impresora & """ -o raw") With {.UseShellExecute = False, .RedirectStandardInput = True}
        Using lp As Diagnostics.Process = Diagnostics.Process.Start(info)
            lp.StandardInput.BaseStream.Write(datos, 0, datos.Length)
            lp.StandardInput.Close()
            lp.WaitForExit()
        End Using
    End Sub
End Class
