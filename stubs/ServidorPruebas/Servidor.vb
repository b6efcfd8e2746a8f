' Stand-in (sustituto) del servidor de actualizaciones, solo para pruebas en esta máquina.
' Uso: ServidorPruebas <puerto> <archivo a publicar> <versión> [ERR<texto>] [--tickets=<carpeta>] [--terminal=<archivo>] [--promociones=<archivo>]
' Publica version_dv.spay (XML de version_sistemas, Base64 de GZip) y el archivo; con ERR<texto> responde eso en su lugar.
' También hace de servicio de tickets (/ticket?t=<hex de la transacción>: responde en hex <carpeta>/<folio>.xml,
' folio 0 el mayor) y de servicio de terminales (terminales.example por http_proxy: anota en consola y en
' <archivo> la descripción y las tres líneas de dirección de la sesión recibida) y de servicio de promociones
' (/promociones: responde en hex los mínimos de las promociones que guarda <archivo>) y de servicio de órdenes
' (Application.CrearOrden.acep por http_proxy: guarda en <carpeta> la transacción del campo edc con el folio
' siguiente al mayor y la responde en hex).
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

    Function EnHex(texto As String) As String
        Return BitConverter.ToString(Text.Encoding.UTF8.GetBytes(texto)).Replace("-", "")
    End Function

    Function DeHex(hex As String) As Xml.XmlDocument
        Dim b(hex.Length \ 2 - 1) As Byte
        For i = 0 To b.Length - 1
            b(i) = Convert.ToByte(hex.Substring(i * 2, 2), 16)
        Next
        Dim x As New Xml.XmlDocument()
        x.LoadXml(Text.Encoding.UTF8.GetString(b))
        Return x
    End Function

    Function Folios(carpeta As String) As IEnumerable(Of Long)
        Return Directory.GetFiles(carpeta, "*.xml").Select(Function(f) Path.GetFileNameWithoutExtension(f)).Where(Function(f) IsNumeric(f)).Select(Function(f) CLng(f))
    End Function

    Function Ticket(carpeta As String, hex As String) As String
        Dim folio = DeHex(hex).DocumentElement("id_transaccion").InnerText
        If folio = "0" AndAlso Folios(carpeta).Any() Then folio = CStr(Folios(carpeta).Max())
        Dim archivo = Path.Combine(carpeta, folio + ".xml")
        Return EnHex(If(File.Exists(archivo), File.ReadAllText(archivo), "ERROR: EL FOLIO " + folio + " NO EXISTE"))
    End Function

    ' Crea la orden: guarda la transacción del campo edc con el folio siguiente y la responde en hex.
    Function Orden(carpeta As String, cuerpo As String) As String
        Dim x = DeHex(cuerpo.Split("&"c).First(Function(c) c.StartsWith("edc=")).Substring(4))
        Dim folio = Folios(carpeta).DefaultIfEmpty(0).Max() + 1
        x.DocumentElement("id_transaccion").InnerText = CStr(folio)
        File.WriteAllText(Path.Combine(carpeta, folio & ".xml"), x.OuterXml)
        Console.WriteLine("Orden " & folio)
        Return EnHex(x.OuterXml)
    End Function

    Function Terminal(archivo As String, hex As String) As String
        Dim s = DeHex(hex).DocumentElement
        Dim datos = String.Join(vbLf, {"descripcion_terminal", "direccionLinea1", "direccionLinea2", "direccionLinea3"}.Select(Function(n) s(n)?.InnerText))
        Console.WriteLine(datos)
        If archivo <> "" Then File.WriteAllText(archivo, datos)
        Return EnHex("<T_terminal><id_terminal>" + s("id_terminal")?.InnerText + "</id_terminal></T_terminal>")
    End Function

    Sub Main(todos As String())
        Dim args = todos.Where(Function(a) Not a.StartsWith("--")).ToArray()
        Dim opcion = Function(n As String) If(todos.FirstOrDefault(Function(a) a.StartsWith("--" + n + "=")), "=").Split({"="c}, 2)(1)
        Dim raiz = "http://127.0.0.1:" + args(0) + "/"
        Dim archivo = Path.GetFullPath(args(1))
        Dim rutaArchivo = "/cajero_spay_2111/archivos/" + Path.GetFileName(archivo)
        Dim v As New version_sistemas With {.Drarodex = Val(args(2)), .Drarodex_url = raiz + rutaArchivo.Substring(1)}
        Dim sw As New StringWriter()
        Call New Xml.Serialization.XmlSerializer(GetType(version_sistemas)).Serialize(sw, v)
        Dim version = Comprimir(If(args.Length > 3, args(3), sw.ToString()))
        Dim oyente As New HttpListener()
        oyente.Prefixes.Add("http://*:" + args(0) + "/")
        oyente.Start()
        Console.WriteLine("Escuchando en " + raiz)
        Do
            Dim ctx = oyente.GetContext()
            Dim ruta = ctx.Request.Url.AbsolutePath
            Console.WriteLine(ctx.Request.HttpMethod + " " + ctx.Request.Url.Host + ruta)
            Dim datos As Byte() = {}
            Try
                Select Case ruta
                    Case "/ticket"
                        datos = Text.Encoding.UTF8.GetBytes(Ticket(opcion("tickets"), ctx.Request.QueryString("t")))
                    Case "/promociones"
                        datos = Text.Encoding.UTF8.GetBytes(EnHex(File.ReadAllText(opcion("promociones"))))
                    Case "/tr/xmlterminal.aspx"
                        datos = Text.Encoding.UTF8.GetBytes(Terminal(opcion("terminal"), ctx.Request.QueryString("xml")))
                    Case "/cajero_spay_2111/archivos/version_dv.spay"
                        datos = Text.Encoding.UTF8.GetBytes(version)
                    Case rutaArchivo
                        datos = File.ReadAllBytes(archivo)
                    Case "/"
                        If ctx.Request.Url.Host.ToLower() = "application.crearorden.acep" Then datos = Text.Encoding.UTF8.GetBytes(Orden(opcion("tickets"), New StreamReader(ctx.Request.InputStream).ReadToEnd())) Else ctx.Response.StatusCode = 404
                    Case Else
                        ctx.Response.StatusCode = 404
                End Select
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                ctx.Response.StatusCode = 500
            End Try
            ctx.Response.ContentLength64 = datos.Length
            ctx.Response.OutputStream.Write(datos, 0, datos.Length)
            ctx.Response.Close()
        Loop
    End Sub
End Module
