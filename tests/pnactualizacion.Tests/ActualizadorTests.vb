Imports System.Diagnostics

' Corre pnactualizacion.exe (mono) en una carpeta nueva contra el stand-in ServidorPruebas.
Public Class ActualizadorTests
    Implements IDisposable
    ''' <summary>
    ''' The test output directory, which must hold pnactualizacion.exe, ServidorPruebas.exe,
    ''' Marcador.exe and the System.*.dll files that Correr copies or launches.
    ''' </summary>
    Private ReadOnly bin As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' A GUID-named temp folder, so each test instance works in its own empty directory; Dispose
    ''' deletes it.
    ''' </summary>
    Private ReadOnly carpeta As String = Path.Combine(Path.GetTempPath(), "upd" + Guid.NewGuid().ToString("N"))
    Private ReadOnly drarodex As String = Path.Combine(carpeta, "Drarodex.exe")
    ''' <summary>
    ''' The updater run counts as having launched the installed program only if this file appears;
    ''' Marcado polls for it.
    ''' </summary>
    Private ReadOnly marca As String = Path.Combine(carpeta, "iniciado.txt")

    Private Function Iniciar(archivo As String, args As String, Optional redirigir As Boolean = False) As Process
        ' Runs the assembly under mono with carpeta as working directory. Stdout is redirected
        ' only on request, because only the server's first line is read.
        Dim psi As New ProcessStartInfo("mono", archivo + " " + args) With {.UseShellExecute = False, .WorkingDirectory = carpeta, .RedirectStandardOutput = redirigir}
        ' MONO_IOMAP=all asks Mono to map Windows-style paths and file-name case.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(psi)
    End Function

    ' Publica Marcador.exe con la versión dada y corre el actualizador; devuelve el proceso del actualizador.
    Private Function Correr(publicada As String, config As String, Optional err As String = "", Optional alCorrer As Action = Nothing, Optional publicado As String = "Marcador.exe") As Process
        Directory.CreateDirectory(carpeta)
        ' Only the updater and the System.*.dll files are copied, so the updater runs from carpeta
        ' and reads the config.ini written there.
        For Each f In Directory.GetFiles(bin, "System.*.dll").Concat({Path.Combine(bin, "pnactualizacion.exe")})
            File.Copy(f, Path.Combine(carpeta, Path.GetFileName(f)))
        Next
        ' Binding to port 0 lets the OS choose a free loopback port. The listener is stopped at
        ' once so the server can bind that port.
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim puerto = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        ' ip_ws goes first, followed by the test's own lines, separated by LF.
        File.WriteAllText(Path.Combine(carpeta, "config.ini"), "ip_ws=127.0.0.1:" & puerto & vbLf & config)
        ' The server gets the port, the file to publish, its version and the optional error text.
        ' For example, Correr("2.5", …) passes "<port> <bin>/Marcador.exe 2.5 ".
        Dim servidor = Iniciar(Path.Combine(bin, "ServidorPruebas.exe"), puerto & " " + Path.Combine(bin, publicado) + " " + publicada + " " + err, True)
        Try
            ' Blocks until the server prints its first line, so the updater does not connect
            ' before the server is ready.
            servidor.StandardOutput.ReadLine()
            Dim p = Iniciar("pnactualizacion.exe", "")
            ' Runs while the updater is still alive, so a callback can dismiss its message box
            ' before the 60 s wait expires.
            If alCorrer IsNot Nothing Then alCorrer()
            Assert.True(p.WaitForExit(60000))
            Return p
        Finally
            ' Kills the server even when the wait assertion throws.
            servidor.Kill()
        End Try
    End Function

    Private Function Marcado() As Boolean
        ' Polls 100 times at 100 ms, about 10 s in all.
        For i = 1 To 100
            If File.Exists(marca) Then Return True
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    <Fact>
    Public Sub VersionNueva_DescargaYArranca()
        Directory.CreateDirectory(carpeta)
        File.WriteAllText(drarodex, "viejo")
        ' The configured version is 2 and the published one is 2.5, so the download must replace
        ' the file byte for byte.
        Correr("2.5", "version_drarodex_txt=2")
        Assert.Equal(File.ReadAllBytes(Path.Combine(bin, "Marcador.exe")), File.ReadAllBytes(drarodex))
        Assert.True(Marcado())
    End Sub

    <Fact>
    Public Sub MismaVersionConArchivo_SoloArranca()
        Directory.CreateDirectory(carpeta)
        File.Copy(Path.Combine(bin, "Marcador.exe"), drarodex)
        ' If this old write time survives the run, the file was not rewritten.
        Dim antes As New Date(2001, 1, 1)
        File.SetLastWriteTime(drarodex, antes)
        Correr("3", "version_drarodex_txt=3")
        Assert.Equal(antes, File.GetLastWriteTime(drarodex))
        Assert.True(Marcado())
    End Sub

    <Fact>
    Public Sub SinArchivo_DescargaAunqueLaVersionSeaMenor()
        ' With no installed file, the download happens even though the published 1 is below the
        ' configured 9.
        Correr("1", "version_drarodex_txt=9")
        Assert.True(File.Exists(drarodex))
        Assert.True(Marcado())
    End Sub

    ' Una descarga fallida (el servidor responde 500) se avisa y deja intacto el Drarodex.exe instalado, que arranca.
    <Fact>
    Public Sub DescargaFallida_AvisaYArrancaElInstalado()
        Directory.CreateDirectory(carpeta)
        File.Copy(Path.Combine(bin, "Marcador.exe"), drarodex)
        Dim dialogo = ""
        ' The dialog must be accepted or the updater would not exit.
        Correr("5", "version_drarodex_txt=2", alCorrer:=Sub() dialogo = Responder(), publicado:="NoExiste.exe")
        Assert.NotEqual("", dialogo)
        Assert.Equal(File.ReadAllBytes(Path.Combine(bin, "Marcador.exe")), File.ReadAllBytes(drarodex))
        Assert.True(Marcado())
    End Sub

    <Fact>
    Public Sub RespuestaERR_MuestraElTextoYTermina()
        Dim dialogo = ""
        ' The config holds only ip_ws, and the server is given the ERR text. The updater must show
        ' it and exit without creating the executable.
        Correr("2", "", "ERRTerminal_bloqueada", Sub() dialogo = Responder())
        Assert.NotEqual("", dialogo)
        Assert.False(File.Exists(drarodex))
    End Sub

    ' Espera el cuadro de mensaje del actualizador y lo acepta; devuelve su ventana.
    Private Function Responder() As String
        Dim dialogo = ""
        For i = 1 To 100
            ' xdotool prints one ID per line for visible windows titled exactly pnactualizacion,
            ' or nothing. 100 tries at 200 ms give about 20 s.
            dialogo = Xdotool("search --onlyvisible --name ^pnactualizacion$")
            If dialogo <> "" Then Exit For
            Threading.Thread.Sleep(200)
        Next
        ' Only the first window ID receives the Return key.
        If dialogo <> "" Then Xdotool("key --window " + dialogo.Split(CChar(vbLf))(0) + " Return")
        Return dialogo
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(carpeta) Then Directory.Delete(carpeta, True)
    End Sub

    Private Function Xdotool(args As String) As String
        Dim p = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' All output is read before WaitForExit, so a full pipe cannot block the child process.
        Dim salida = p.StandardOutput.ReadToEnd().Trim()
        p.WaitForExit()
        Return salida
    End Function
End Class
