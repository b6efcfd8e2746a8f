' Stand-in (sustituto) del servidor de actualizaciones, solo para pruebas en esta máquina.
' Uso: ServidorPruebas <puerto> <archivo a publicar> <versión> [ERR<texto>]
' Publica version_dv.spay (XML de version_sistemas, Base64 de GZip) y el archivo; con ERR<texto> responde eso en su lugar.
Public Module Servidor
    Public Structure version_sistemas
        Public Drarodex As Double
        Public pnactualizacion As Double
        Public cajero_spay As Double
        Public monitor_cat As Double
        Public Drarodex_url As String
        Public pnactualizacion_url As String
        Public cajero_spay_url As String
        Public monitor_cat_url As String
    End Structure

    Public Function Comprimir(texto As String) As String
        Dim ms As New MemoryStream()
        Using gz As New Compression.GZipStream(ms, Compression.CompressionMode.Compress)
            Dim b = Text.Encoding.UTF8.GetBytes(texto)
            gz.Write(b, 0, b.Length)
        End Using
        Return Convert.ToBase64String(ms.ToArray())
    End Function

    Sub Main(args As String())
        Dim raiz = "http://127.0.0.1:" + args(0) + "/"
        Dim archivo = Path.GetFullPath(args(1))
        Dim rutaArchivo = "/cajero_spay_2111/archivos/" + Path.GetFileName(archivo)
        Dim v As New version_sistemas With {.Drarodex = Val(args(2)), .Drarodex_url = raiz + rutaArchivo.Substring(1)}
        Dim sw As New StringWriter()
        Call New Xml.Serialization.XmlSerializer(GetType(version_sistemas)).Serialize(sw, v)
        Dim version = Comprimir(If(args.Length > 3, args(3), sw.ToString()))
        Dim oyente As New HttpListener()
        oyente.Prefixes.Add(raiz)
        oyente.Start()
        Console.WriteLine("Escuchando en " + raiz)
        Do
            Dim ctx = oyente.GetContext()
            Dim ruta = ctx.Request.Url.AbsolutePath
            Console.WriteLine(ctx.Request.HttpMethod + " " + ruta)
            Dim datos As Byte() = {}
            Select Case ruta
                Case "/cajero_spay_2111/archivos/version_dv.spay"
                    datos = Text.Encoding.UTF8.GetBytes(version)
                Case rutaArchivo
                    datos = File.ReadAllBytes(archivo)
                Case Else
                    ctx.Response.StatusCode = 404
            End Select
            ctx.Response.ContentLength64 = datos.Length
            ctx.Response.OutputStream.Write(datos, 0, datos.Length)
            ctx.Response.Close()
        Loop
    End Sub
End Module
