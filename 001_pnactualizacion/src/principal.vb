#Region "Imports"
Imports System.Net.Mail
Imports System.Threading
Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Net
Imports System.Xml.Serialization
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
#End Region
''' <summary>
''' Form that fetches the server's version list, updates Drarodex.exe when the remote version is
''' newer or the file is missing, launches it, and then ends the whole process.
''' </summary>
Public Class principal
    ''' <summary>
    ''' Read from config, or 0 when the key is empty, and appended to the version URL as the random
    ''' query value.
    ''' </summary>
    Public id_terminal As Long
    ''' <summary>
    ''' Default host and port of the version server, replaced when the config key ip_ws has a value.
    ''' </summary>
    Public ip_ws As String = "203.0.113.10:8080"
    Public Shared ping_google_exitoso As Boolean = False
    Public Shared sitio_DV_linea As Boolean = False
    Public Shared enviePush As Boolean = False
    ''' <summary>
    ''' The whole check, download and launch runs inside Load, and every path through it finishes
    ''' with End.
    ''' </summary>
    Private Sub principal_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ConfigReader.escribir_log("El programa de actualizaciones [se ejecutó Correctamente]", "Log_Actualizaciones")
        TrayIcon.Visible = True
        ServerGateway.inicializar()

        Dim minimizarDespues As String

        ' When the key is empty the value becomes "minimizar_necesario", so only the exact text
        ' "minimizar" keeps the window hidden.
        If ConfigReader.leer_valor("minimizar_despuesDe_txt") <> String.Empty Then
            minimizarDespues = ConfigReader.leer_valor("minimizar_despuesDe_txt")
        Else
            minimizarDespues = "minimizar_necesario"
        End If

        If minimizarDespues = "minimizar" Then
            Visible = False
        Else
            Visible = False 'Bajo Mono la ventana solo aparece durante Load si cambia de estado.
            Visible = True
        End If

        'Localización de la ventana
        Me.Location = New Point(Screen.PrimaryScreen.WorkingArea.Width - Me.Width - 5, Screen.PrimaryScreen.WorkingArea.Height - Me.Height - 5)
        'Animación entrada ventana
        For i As Integer = 1 To 100 Step 15
            Me.Opacity = i / 100
            Me.Refresh()
            Threading.Thread.Sleep(50)
        Next

        If ConfigReader.leer_valor("id_terminal_txt") <> String.Empty Then
            ' Convert.ToInt64 throws on non-numeric text, and nothing here catches it.
            id_terminal = Convert.ToInt64(ConfigReader.leer_valor("id_terminal_txt"))
        Else
            id_terminal = 0
        End If

        StatusLabel.Text = "Comprobando Versiones"


        If ConfigReader.leer_valor("ip_ws") <> String.Empty Then ip_ws = ConfigReader.leer_valor("ip_ws")
        ServerGateway.pause(0.001)
        ' Builds the address from ip_ws, so a configured value must be host[:port] without a
        ' scheme.
        Dim respuestaComprimida = ServerGateway.Descargar("http://" + ip_ws + "/cajero_spay_2111/archivos/version_dv.spay?random=" + CStr(id_terminal), 5, "Error al buscar actualizaciones, se cerrará el programa.")
        Dim versionesXml As String = ServerGateway.Descomprimir(respuestaComprimida) 'Esta línea descomprime el documento XML.
        ' A result starting with "ERR" carries its message after those three characters; Mid(…, 4)
        ' drops the prefix before showing it.
        If versionesXml.StartsWith("ERR") Then
            MsgBox(Mid(versionesXml, 4) + " Se cerrará el programa.")
            ' The tray icon is hidden and disposed before End, because End stops the process
            ' without running form cleanup.
            TrayIcon.Visible = False
            TrayIcon.Dispose()
            End
        End If
        ServerGateway.pause(0.001)
        ' The deserialization sits outside the Try below, so malformed XML aborts Load instead of
        ' falling through to the launch.
        Dim serializador As New XmlSerializer(GetType(estructuras.version_sistemas))
        'Codigo para leer la estructura XML
        Dim sr As New StringReader(versionesXml)
        Dim archivo_xml As estructuras.version_sistemas = DirectCast(serializador.Deserialize(sr), estructuras.version_sistemas)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''''''''''''''''''''''''''''''''''''''''Drarodex
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Try
            ServerGateway.registrar("Comparando Versiones")
            Dim version_actual_drarodex As Double

            ' With no stored version the local value is 0, so any positive remote version triggers
            ' a download.
            If ConfigReader.leer_valor("version_drarodex_txt") <> String.Empty Then
                version_actual_drarodex = Convert.ToDouble(ConfigReader.leer_valor("version_drarodex_txt"))
            Else
                version_actual_drarodex = 0
            End If

            'Si la versión actual es MENOR a la nueva se ejecuta la actualización.
            If archivo_xml.Drarodex > version_actual_drarodex Or Not System.IO.File.Exists(Application.StartupPath + "\Drarodex.exe") Then
                StatusLabel.Text = "Descargando nueva versión de Drarodex"
                DetailLabel.Text = "Del 0% al Finalizar"
                '''''''''''''''''''''''''''''Descargo el archivo de la versión
                ServerGateway.pause(0.01)
                Dim descargador As New System.Net.WebClient
                AddHandler descargador.DownloadProgressChanged, AddressOf Me.WebClient_DownloadProgressChanged
                ' Writes to Drarodex.tmp and polls IsCompleted, while the progress handler moves
                ' the bar.
                Dim descarga = descargador.DownloadFileTaskAsync(New Uri(archivo_xml.Drarodex_url), Application.StartupPath + "\Drarodex.tmp")
                While Not descarga.IsCompleted
                    ServerGateway.pause(0.1)
                End While
                RemoveHandler descargador.DownloadProgressChanged, AddressOf WebClient_DownloadProgressChanged
                descarga.Wait() 'Si la descarga falló, lanza su error y el Drarodex.exe instalado queda intacto.
                ' Overwrites the installed exe only after the download task has completed without
                ' error, then removes the temporary file.
                File.Copy(Application.StartupPath + "\Drarodex.tmp", Application.StartupPath + "\Drarodex.exe", True)
                File.Delete(Application.StartupPath + "\Drarodex.tmp")
                ServerGateway.pause(5)
            End If

        Catch ex As Exception
            MsgBox("Ocurrió un problema al descargar la actualización de Drarodex.")
            ServerGateway.pause(0.25)
        End Try

        ' From here on the close and minimize buttons are disabled.
        CloseButton.Enabled = False
        MinimizeButton.Enabled = False


        StatusLabel.Text = "Ejecutando DVLinea..."
        ServerGateway.pause(0.01)
        If System.IO.File.Exists(Application.StartupPath + "\Drarodex.exe") Then
            ' Starts the program minimized with focus and does not wait for it before this process
            ' ends.
            Shell(Application.StartupPath + "\Drarodex.exe", AppWinStyle.MinimizedFocus)
        Else
            MsgBox("El progama DVLinea no se encuentra instalado. A es necesario el programa para hacer ventas y activaciones.")
        End If
        TrayIcon.Visible = False
        TrayIcon.Dispose()
        End

    End Sub
    Private Sub WebClient_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        ' Assigns the 0–100 percentage straight to the bar.
        DownloadProgressBar.Value = e.ProgressPercentage
    End Sub
    ''' <summary>
    ''' Closing ends the whole process; the tray icon is removed first.
    ''' </summary>
    Private Sub Bcerrar_Click(sender As System.Object, e As System.EventArgs) Handles CloseButton.Click
        TrayIcon.Visible = False
        TrayIcon.Dispose()
        End
    End Sub

    ''' <summary>
    ''' Only hides the form; double-clicking the tray icon shows it again.
    ''' </summary>
    Private Sub Bminimizar_Click(sender As System.Object, e As System.EventArgs) Handles MinimizeButton.Click
        MyBase.Visible = False
    End Sub

    Private Sub Nicon_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TrayIcon.MouseDoubleClick
        Me.Visible = True
    End Sub
End Class
