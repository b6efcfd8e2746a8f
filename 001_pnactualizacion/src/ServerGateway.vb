Imports System.IO
Imports System.IO.Compression
Imports System.Net
' Acceso al servidor de actualizaciones.
Public Module ServerGateway
    Private cliente As WebClient

    Public Sub inicializar()
        cliente = New WebClient With {.Encoding = Text.Encoding.UTF8}
    End Sub

    'Espera sin dejar de pintar la ventana.
    Public Sub pause(segundos As Double)
        Dim fin As Date = Now.AddSeconds(segundos)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(1)
        Loop While Now < fin
    End Sub

    'Descarga un texto; si falla o pasa el tiempo, avisa y termina el programa.
    Public Function Descargar(url As String, segundos As Double, mensajeError As String) As String
        Dim tarea = cliente.DownloadStringTaskAsync(url)
        Dim fin As Date = Now.AddSeconds(segundos)
        While Not tarea.IsCompleted AndAlso Now < fin
            pause(0.05)
        End While
        If tarea.Status = Threading.Tasks.TaskStatus.RanToCompletion Then Return tarea.Result
        cliente.CancelAsync()
        registrar("Falló la descarga de " + url)
        MsgBox(mensajeError)
        End
    End Function

    'Base64 de un texto UTF-8 comprimido con GZip.
    Public Function Descomprimir(texto As String) As String
        Using gz As New GZipStream(New MemoryStream(Convert.FromBase64String(texto)), CompressionMode.Decompress), lector As New StreamReader(gz, Text.Encoding.UTF8)
            Return lector.ReadToEnd()
        End Using
    End Function

    Public Sub registrar(texto As String)
        ConfigReader.escribir_log(texto, "Log_Actualizaciones")
    End Sub
End Module
