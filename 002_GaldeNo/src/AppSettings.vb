' Ajustes compartidos con el actualizador: config.ini junto al programa, una línea clave=valor (UTF-8).
Public NotInheritable Class AppSettings
    Private Shared ReadOnly Property Archivo As String
        Get
            Return IO.Path.Combine(Application.StartupPath, "config.ini")
        End Get
    End Property

    Private Shared Function Lineas() As List(Of String)
        ' The whole file is read on every call, so changes written by the updater are seen at
        ' once; a missing file reads as no lines.
        If IO.File.Exists(Archivo) Then Return New List(Of String)(IO.File.ReadAllLines(Archivo, Text.Encoding.UTF8))
        Return New List(Of String)()
    End Function

    Private Shared Function Indice(lineas As List(Of String), clave As String) As Integer
        ' A key is the text before the first '='; lines that have no '=' or start with one never
        ' match, and the first match wins.
        Return lineas.FindIndex(Function(l) l.IndexOf("="c) > 0 AndAlso l.Substring(0, l.IndexOf("="c)) = clave)
    End Function

    Public Shared Function IniValue(clave As String) As String
        Dim l As List(Of String) = Lineas()
        Dim i As Integer = Indice(l, clave)
        ' Sin la clave: Nothing, que VB toma por "" al comparar texto y por 0 en IniValue(clave) = 1.
        If i < 0 Then Return Nothing
        Return l(i).Substring(l(i).IndexOf("="c) + 1)
    End Function

    Public Shared Sub IniValue(clave As String, valor As String)
        Dim l As List(Of String) = Lineas()
        Dim i As Integer = Indice(l, clave)
        ' A new key is added at the end, and an existing key is rewritten in place, which keeps
        ' the line order.
        If i < 0 Then l.Add(clave & "=" & valor) Else l(i) = clave & "=" & valor
        ' The whole file is rewritten without a byte-order mark and is created if it does not
        ' exist.
        IO.File.WriteAllLines(Archivo, l, New Text.UTF8Encoding(False))
    End Sub

    Public Shared Sub DeleteSetting(clave As String)
        Dim l As List(Of String) = Lineas()
        Dim i As Integer = Indice(l, clave)
        ' Deleting a key that is not there leaves the file untouched.
        If i < 0 Then Return
        l.RemoveAt(i)
        IO.File.WriteAllLines(Archivo, l, New Text.UTF8Encoding(False))
    End Sub
End Class
