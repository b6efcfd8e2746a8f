Imports System.IO
' Almacén de ajustes compartido con Drarodex: config.ini junto al programa, una línea clave=valor (UTF-8).
Public Module ConfigReader
    ''' <summary>
    ''' Returns the text after the first '=' of the first line whose key matches exactly, so a value
    ''' may itself contain '='.
    ''' </summary>
    Public Function leer_valor(clave As String) As String
        Dim archivo As String = Path.Combine(Application.StartupPath, "config.ini")
        If File.Exists(archivo) Then
            For Each linea As String In File.ReadAllLines(archivo, Text.Encoding.UTF8)
                ' A line that starts with '=' or has no '=' never matches.
                Dim i As Integer = linea.IndexOf("="c)
                If i > 0 AndAlso linea.Substring(0, i) = clave Then Return linea.Substring(i + 1)
            Next
        End If
        ' A missing file and a missing key both give an empty string.
        Return String.Empty
    End Function

    Public Sub escribir_log(texto As String, nombreLog As String)
        File.AppendAllText(Path.Combine(Application.StartupPath, nombreLog + ".log"), Now.ToString("yyyy-MM-dd HH:mm:ss") + " " + texto + vbCrLf)
    End Sub
End Module
