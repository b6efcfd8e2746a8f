Imports System.IO
Imports System.Xml.Serialization
Public Class FormTicket
    ''' <summary>
    ''' Evento de tecla que cierra
    ''' la pantalla con Escape
    ''' </summary>
    Private Sub FormTicket_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            variablesGlobales.LastDialogResult = DialogResult.No
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Evento de carga
    ''' que instancia los objetos y 
    ''' configuraciones de los mismos 
    ''' </summary>
    Private Sub FormTicket_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Me.TypeComboBox.Text = String.Empty
            Me.FileTextBox.Text = String.Empty
            Me.UploadButton.Visible = False
            Me.FolioLabel.Text = "Xing: " & principal.CurrentTransaction.id_transaccion

            'Deseleccionar Items
            If Me.TypeComboBox.SelectedIndex > -1 Then Me.TypeComboBox.SelectedIndex = -1
        Catch ex As Exception
            AppHelpers.ShowError(String.Empty, ex.ToString)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' método enviar
    ''' </summary>
    Private Sub NoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoButton.Click
        Try
            'Construir cadena para enviar

            Dim xmlSerialized = AppHelpers.SerializeObject(principal.CurrentTransaction)
            Dim cadenaHex = AppHelpers.AsciiToHex(xmlSerialized)

            Dim respuestaHex = AppHelpers.enviar("edc=" + cadenaHex, 10, "http://Application.CrearOrden.acep")

            Dim xmlRespuesta = AppHelpers.HexToAscii(respuestaHex)

            If xmlRespuesta.StartsWith(StringTable.ResolveString(18821766)) Then
                If xmlRespuesta = StringTable.ResolveString(18821772) Then
                    AppHelpers.ShowError(Mid(xmlRespuesta, 4) + StringTable.ResolveString(18821791), xmlRespuesta)
                Else
                    AppHelpers.ShowError(Mid(xmlRespuesta, 4), xmlRespuesta)
                End If

                variablesGlobales.LastDialogResult = DialogResult.No
                My.Forms.principal.Show()
                Me.Close()
                Exit Sub
            End If

            AppHelpers.ShowError(Mid(xmlRespuesta, 4), String.Empty)
            variablesGlobales.LastDialogResult = DialogResult.No
            Me.Close()

        Catch ex As Exception
            AppHelpers.ShowError(String.Empty, ex.ToString)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' método imprimir
    ''' </summary>
    Private Sub PrintYesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintYesButton.Click

        Try

            'limpiamos variables globales
            variablesGlobales.VerificationCard = String.Empty
            variablesGlobales.VerificationAffiliationName = String.Empty
            variablesGlobales.VerificationAffiliationNumber = String.Empty

            'desactivamos los objetos usados en
            'esta pantalla
            Me.Visible = False

            Dim concepto = principal.CurrentTransaction.concepto
            Dim referencia = "IPHD EMV ORDEN FOLIO " + principal.CurrentTransaction.id_transaccion.ToString() + " MANUAL " + principal.CurrentTransaction.referencia

            variablesGlobales.VerificationCard = principal.CurrentTransaction.numTarjeta
            Dim nombre = principal.CurrentTransaction.nombre
            Dim correo = principal.CurrentTransaction.correo
            Dim idTrans = principal.CurrentTransaction.id_transaccion

            variablesGlobales.VerificationAffiliationNumber = principal.CurrentTransaction.numAfiliacion
            variablesGlobales.VerificationAffiliationName = principal.CurrentTransaction.nombreAfiliacion

            'actualizamos la transaccion
            AppHelpers.resetear_transaccion()

            'cargar datos
            'Precio a operar
            principal.CurrentTransaction.importe = 0.01D
            principal.CurrentTransaction.tipoPlan = "3"

            'actualizamos todos los datos
            principal.CurrentTransaction.referencia = referencia
            principal.CurrentTransaction.concepto = concepto
            principal.CurrentTransaction.nombre = nombre
            principal.CurrentTransaction.correo = correo

            ' invocamos a las operaciones
            My.Forms.principal.iniciarOperaciones()

            'verificamos los estatus de la trasaccioN
            If (principal.CurrentTransaction.status = 1) Then
                AppHelpers.ShowError(principal.CurrentTransaction.causaDenegada + StringTable.ResolveString(18820418), String.Empty)
                variablesGlobales.LastDialogResult = DialogResult.No
                Me.Close()
                Exit Sub
            End If

            Me.Visible = True

            'AL TERMINAR las operaciones si se proceso 

            'actualizamos la transaccion inicial
            AppHelpers.resetear_transaccion()
            principal.CurrentTransaction.id_transaccion = idTrans
            principal.CurrentTransaction.cadenaEncriptada = AppHelpers.calcularMD5(principal.CurrentTransaction.terminal & principal.CurrentTransaction.id_transaccion & variablesGlobales.TerminalId)

            'Construir cadena para enviar
            Dim xmlSerialized = AppHelpers.SerializeObject(principal.CurrentTransaction)
            Dim cadenaHex = AppHelpers.AsciiToHex(xmlSerialized)

            Dim respuestaHex = AppHelpers.enviar("edc=" + cadenaHex, 10, "http://Application.CrearOrden.acep")

            'Procesamos el resultado de la transaccion
            Dim xmlRespuesta = AppHelpers.HexToAscii(respuestaHex)

            If xmlRespuesta.StartsWith(StringTable.ResolveString(18821766)) Then
                If xmlRespuesta = StringTable.ResolveString(18821772) Then
                    AppHelpers.ShowError(Mid(xmlRespuesta, 4) + StringTable.ResolveString(18821791), xmlRespuesta)
                Else
                    AppHelpers.ShowError(Mid(xmlRespuesta, 4), xmlRespuesta)
                End If
                variablesGlobales.LastDialogResult = DialogResult.No
                Me.Close()
                Exit Sub
            End If

            'deserializamos el resultado y lo pasamos a un objeto en memoria de la clase TransaccionEstructura
            Dim serializador As New XmlSerializer(GetType(estructuras.TransaccionEstructura))
            Dim lectorXml As New StringReader(xmlRespuesta)
            principal.CurrentTransaction = DirectCast(serializador.Deserialize(lectorXml), estructuras.TransaccionEstructura)

            'calcular md5
            principal.CurrentTransaction.cadenaEncriptada = AppHelpers.calcularMD5(principal.CurrentTransaction.id_transaccion & variablesGlobales.TerminalId)

            Dim enviarResultado = StringTable.ResolveString(18820362) & AppHelpers.AsciiToHex(CStr(principal.CurrentTransaction.id_transaccion)) & "&idc=" & AppHelpers.AsciiToHex(CStr(variablesGlobales.CurrentSession.id_terminal)) & "&em=" & principal.CurrentTransaction.cadenaEncriptada
            AppHelpers.enviar(enviarResultado, 10, "http://Application.EnviarResultado.acep")

            'le asignamos Yes a LastDialogResult

            variablesGlobales.LastDialogResult = DialogResult.Yes
            Me.Close()

        Catch ex As Exception
            AppHelpers.ShowError(String.Empty, ex.ToString)
            variablesGlobales.LastDialogResult = DialogResult.No
            Me.Close()
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' método que se manda a llamar 
    ''' cuando el usuario da clic en 
    ''' el botón subir, copia el archivo
    ''' seleccionado y lo envía al
    ''' servicio de documentos
    ''' </summary>
    Private Sub UploadButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UploadButton.Click
        Try
            'tipo de documento
            Dim tipo As String = Me.TypeComboBox.Text
            If tipo = String.Empty Or IsNothing(tipo) Then
                AppHelpers.ShowError(StringTable.ResolveString(18820586), String.Empty)
                Exit Sub
            End If

            'ruta del archivo
            Dim archivo As String = Me.FileTextBox.Text
            If archivo = String.Empty Or IsNothing(archivo) Then
                AppHelpers.ShowError(StringTable.ResolveString(18820495), String.Empty)
                Exit Sub
            End If

            'validamos la extension
            If Not archivo.EndsWith(StringTable.ResolveString(18820520)) And Not archivo.EndsWith(StringTable.ResolveString(18820535)) And Not archivo.EndsWith(StringTable.ResolveString(18820162)) And Not archivo.EndsWith(StringTable.ResolveString(18820174)) Then
                Me.FileTextBox.Text = String.Empty
                Me.UploadButton.Visible = False
                AppHelpers.ShowError(StringTable.ResolveString(18820181), String.Empty)
                Exit Sub
            End If

            If Not Directory.Exists(StringTable.ResolveString(18820097)) Then
                Directory.CreateDirectory(StringTable.ResolveString(18820097))
            End If

            'armamos el nombre del archivo
            Dim extension As String = Path.GetExtension(archivo)
            Dim nombreBase As String = tipo & StringTable.ResolveString(18820794) & principal.CurrentTransaction.id_transaccion & StringTable.ResolveString(18820794) & DateTime.Now.ToString(StringTable.ResolveString(18820127)) & StringTable.ResolveString(18820794) & DateTime.Now.ToString(StringTable.ResolveString(18811847))
            Dim nombreArchivo As String = nombreBase & extension

            If File.Exists(archivo) Then
                File.Copy(archivo, StringTable.ResolveString(18820136) & nombreArchivo, True)
            Else
                AppHelpers.ShowError(StringTable.ResolveString(18820495), String.Empty)
                Exit Sub
            End If

            Dim contenido As Byte() = File.ReadAllBytes(StringTable.ResolveString(18820295) & nombreArchivo)
            Dim carpeta As String = StringTable.ResolveString(18820322) & variablesGlobales.CurrentSession.id_terminal
            Dim firma As String = AppHelpers.calcularMD5(variablesGlobales.CurrentSession.id_terminal & nombreArchivo & variablesGlobales.CurrentSession.clave)

            'enviamos el documento al servicio
            Dim servicio As New mx_velraren.ws_documentos()
            Dim guardado As Boolean = servicio.guardar(nombreArchivo, contenido, StringTable.ResolveString(18812028), tipo, principal.CurrentTransaction.id_transaccion, carpeta, variablesGlobales.CurrentSession.id_terminal, firma)

            If File.Exists(StringTable.ResolveString(18820136) & nombreArchivo) Then
                File.Delete(StringTable.ResolveString(18820136) & nombreArchivo)
            End If

            If Not guardado Then
                AppHelpers.ShowError(StringTable.ResolveString(18820350), String.Empty)
                variablesGlobales.IsOperationRunning = False
                My.Forms.principal.Show()
                variablesGlobales.LastDialogResult = DialogResult.No
                Me.Close()
                Exit Sub
            End If

            AppHelpers.ShowError(StringTable.ResolveString(18819922) & tipo.ToUpper() & StringTable.ResolveString(18819958) & principal.CurrentTransaction.id_transaccion, String.Empty)

            AppHelpers.enviar(StringTable.ResolveString(18819845) & principal.CurrentTransaction.id_transaccion & StringTable.ResolveString(18820381) & principal.CurrentTransaction.terminal & StringTable.ResolveString(18819876) & tipo, 20, StringTable.ResolveString(18819889))

            variablesGlobales.LastDialogResult = DialogResult.No
            Me.Close()

        Catch ex As Exception
            variablesGlobales.LastDialogResult = DialogResult.No
            AppHelpers.ShowError(String.Empty, ex.ToString)
            Me.Close()
        End Try
    End Sub
    ''' <summary>
    ''' método que se manda a llamar 
    ''' cuando el usuario da clic en 
    ''' el botón que abre el exporador 
    ''' de archivos
    ''' </summary>
    Private Sub ExamineButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExamineButton.Click
        Dim dialogo As New OpenFileDialog()
        dialogo.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        'Archivos de imagen y documentos
        dialogo.Filter = "Archivos *.jpg;*.pdf |*.jpg;*.pdf"
        dialogo.Multiselect = True

        If dialogo.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            Me.FileTextBox.Text = dialogo.FileName

        End If

    End Sub
    ''' <summary>
    ''' método que se llama cuando 
    ''' cambia el estado de texto
    ''' de la caja de texto que 
    ''' obtiene la ruta del archivo
    ''' y cuando existe el path del
    ''' mismo hace visible el botón 
    ''' subir
    ''' </summary>
    Private Sub FileTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileTextBox.TextChanged
        If Me.FileTextBox.Text <> String.Empty And Me.TypeComboBox.Text <> String.Empty Then Me.UploadButton.Visible = True
    End Sub
    ''' <summary>
    ''' método que cambia el control 
    ''' a visible cuando ha cambiado 
    ''' el indice seleccionado en el
    ''' combobox de tipos de archivos
    ''' </summary>
    Private Sub TypeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TypeComboBox.SelectedIndexChanged
        If Me.FileTextBox.Text <> String.Empty And Me.TypeComboBox.Text <> String.Empty Then Me.UploadButton.Visible = True
    End Sub
    ''' <summary>
    ''' método que envía el resultado
    ''' sin imprimir
    ''' </summary>
    Private Sub PrintNoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintNoButton.Click
        Try
            'desactivamos los objetos usados en
            'esta pantalla
            Me.Visible = False

            'si hay ticket para la transaccion

            Dim hay_ticket = True

            'Si la clave no existe no hay
            If AppHelpers.es_nulo(variablesGlobales.CurrentSession.clave_ticket_web) Then
                hay_ticket = False
            End If

            If variablesGlobales.StatusCode = 0 Or variablesGlobales.StatusCode = 2 Then
                variablesGlobales.LastDialogResult = DialogResult.No
                Me.Close()
                Exit Sub
            End If

            Me.Visible = True
            'ACTUALIZAR LA ENCRIPTACION DE LA TRANSACCION
            principal.CurrentTransaction.cadenaEncriptada = AppHelpers.calcularMD5(principal.CurrentTransaction.id_transaccion & variablesGlobales.TerminalId)

            Dim enviarResultado = StringTable.ResolveString(18820362) & AppHelpers.AsciiToHex(CStr(principal.CurrentTransaction.id_transaccion)) & "&idc=" & AppHelpers.AsciiToHex(CStr(variablesGlobales.CurrentSession.id_terminal)) & "&em=" & principal.CurrentTransaction.cadenaEncriptada
            AppHelpers.enviar(enviarResultado, 10, "http://Application.EnviarResultado.acep")

            variablesGlobales.LastDialogResult = DialogResult.Yes
            Me.Close()

        Catch ex As Exception
            AppHelpers.ShowError(String.Empty, ex.ToString)
            variablesGlobales.LastDialogResult = DialogResult.No
            Me.Close()
            Exit Sub
        End Try
    End Sub
End Class
