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
            Delay.mostrar_error(String.Empty, ex.ToString)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' método enviar
    ''' </summary>
    Private Sub B_verificar_imprimir_NO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoButton.Click
        Try
            'Construir cadena para enviar

            Dim xmlSerialized = Delay.serializar(principal.CurrentTransaction)
            Dim cadenaEncriptada = Delay.cadenaEnBase64ToUrl(xmlSerialized)

            Dim xmlRecibido = Delay.enviar("edc=" + cadenaEncriptada, 10, "http://Application.CrearOrden.acep")

            Dim xmlIso = Delay.xmlADecodificar(xmlRecibido)

            If xmlIso.StartsWith(StringCatalog.ResolveString(18821766)) Then
                If xmlIso = StringCatalog.ResolveString(18821772) Then
                    Delay.mostrar_error(Mid(xmlIso, 4) + StringCatalog.ResolveString(18821791), xmlIso)
                Else
                    Delay.mostrar_error(Mid(xmlIso, 4), xmlIso)
                End If

                variablesGlobales.LastDialogResult = DialogResult.No
                My.Forms.principal.Show()
                Me.Close()
                Exit Sub
            End If

            Delay.mostrar_error(Mid(xmlIso, 4), String.Empty)
            variablesGlobales.LastDialogResult = DialogResult.No
            Me.Close()

        Catch ex As Exception
            Delay.mostrar_error(String.Empty, ex.ToString)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' método imprimir
    ''' </summary>
    Private Sub B_verificar_imprimir_si_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintYesButton.Click

        Try

            'limpiamos variables globales
            variablesGlobales.LastResponse = String.Empty
            variablesGlobales.LastRequest = String.Empty
            variablesGlobales.AuthCode = String.Empty

            'desactivamos los objetos usados en
            'esta pantalla
            Me.Visible = False

            Dim concepto = principal.CurrentTransaction.concepto
            Dim referencia = "IPHD EMV ORDEN FOLIO " + principal.CurrentTransaction.id_transaccion.ToString() + " MANUAL " + principal.CurrentTransaction.referencia

            variablesGlobales.LastResponse = principal.CurrentTransaction.numTarjeta
            Dim nombre = principal.CurrentTransaction.nombre
            Dim correo = principal.CurrentTransaction.correo
            Dim idTrans = principal.CurrentTransaction.id_transaccion

            variablesGlobales.AuthCode = principal.CurrentTransaction.numAfiliacion
            variablesGlobales.LastRequest = principal.CurrentTransaction.nombreAfiliacion

            'actualizamos la transaccion
            Delay.resetear_transaccion()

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
                Delay.mostrar_error(principal.CurrentTransaction.causaDenegada + StringCatalog.ResolveString(18820418), String.Empty)
                variablesGlobales.LastDialogResult = DialogResult.No
                Me.Close()
                Exit Sub
            End If

            Me.Visible = True

            'AL TERMINAR las operaciones si se proceso 

            'actualizamos la transaccion inicial
            Delay.resetear_transaccion()
            principal.CurrentTransaction.id_transaccion = idTrans
            principal.CurrentTransaction.cadenaEncriptada = Delay.calcularMD5(principal.CurrentTransaction.terminal & principal.CurrentTransaction.id_transaccion & variablesGlobales.TerminalId).ToString.ToLower()

            'Construir cadena para enviar
            Dim xmlSerialized = Delay.serializar(principal.CurrentTransaction)
            Dim cadenaEncriptada = Delay.cadenaEnBase64ToUrl(xmlSerialized)

            Dim xmlRecibido = Delay.enviar("edc=" + cadenaEncriptada, 10, "http://Application.CrearOrden.acep")

            'Procesamos el resultado de la transaccion
            Dim xmlIso = Delay.xmlADecodificar(xmlRecibido)

            If xmlIso.StartsWith(StringCatalog.ResolveString(18821766)) Then
                If xmlIso = StringCatalog.ResolveString(18821772) Then
                    Delay.mostrar_error(Mid(xmlIso, 4) + StringCatalog.ResolveString(18821791), xmlIso)
                Else
                    Delay.mostrar_error(Mid(xmlIso, 4), xmlIso)
                End If
                variablesGlobales.LastDialogResult = DialogResult.No
                Me.Close()
                Exit Sub
            End If

            'deserializamos el resultado y lo pasamos a un objeto en memoria de la clase TransaccionEstructura
            Dim serializador As New XmlSerializer(GetType(estructuras.TransaccionEstructura))
            Dim leer_texto_pantalla As New StringReader(xmlIso)
            principal.CurrentTransaction = DirectCast(serializador.Deserialize(leer_texto_pantalla), estructuras.TransaccionEstructura)

            'calcular md5
            principal.CurrentTransaction.cadenaEncriptada = Delay.calcularMD5(principal.CurrentTransaction.id_transaccion & variablesGlobales.TerminalId).ToString.ToLower()

            Dim enviarResultado = StringCatalog.ResolveString(18820362) & Delay.cadenaEnBase64ToUrl(CStr(principal.CurrentTransaction.id_transaccion)) & "&idc=" & Delay.cadenaEnBase64ToUrl(CStr(variablesGlobales.CurrentSession.id_terminal)) & "&em=" & principal.CurrentTransaction.cadenaEncriptada
            Delay.enviar(enviarResultado, 10, "http://Application.EnviarResultado.acep")

            'le asignamos el valor OK a la variable de cancelo

            variablesGlobales.LastDialogResult = DialogResult.Yes
            Me.Close()

        Catch ex As Exception
            Delay.mostrar_error(String.Empty, ex.ToString)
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
                Delay.mostrar_error(StringCatalog.ResolveString(18820586), String.Empty)
                Exit Sub
            End If

            'ruta del archivo
            Dim archivo As String = Me.FileTextBox.Text
            If archivo = String.Empty Or IsNothing(archivo) Then
                Delay.mostrar_error(StringCatalog.ResolveString(18820495), String.Empty)
                Exit Sub
            End If

            'validamos la extension
            If Not archivo.EndsWith(StringCatalog.ResolveString(18820520)) And Not archivo.EndsWith(StringCatalog.ResolveString(18820535)) And Not archivo.EndsWith(StringCatalog.ResolveString(18820162)) And Not archivo.EndsWith(StringCatalog.ResolveString(18820174)) Then
                Me.FileTextBox.Text = String.Empty
                Me.UploadButton.Visible = False
                Delay.mostrar_error(StringCatalog.ResolveString(18820181), String.Empty)
                Exit Sub
            End If

            If Not Directory.Exists(StringCatalog.ResolveString(18820097)) Then
                Directory.CreateDirectory(StringCatalog.ResolveString(18820097))
            End If

            'armamos el nombre del archivo
            Dim extension As String = Path.GetExtension(archivo)
            Dim nombreBase As String = tipo & StringCatalog.ResolveString(18820794) & principal.CurrentTransaction.id_transaccion & StringCatalog.ResolveString(18820794) & DateTime.Now.ToString(StringCatalog.ResolveString(18820127)) & StringCatalog.ResolveString(18820794) & DateTime.Now.ToString(StringCatalog.ResolveString(18811847))
            Dim nombreArchivo As String = nombreBase & extension

            If File.Exists(archivo) Then
                File.Copy(archivo, StringCatalog.ResolveString(18820136) & nombreArchivo, True)
            Else
                Delay.mostrar_error(StringCatalog.ResolveString(18820495), String.Empty)
                Exit Sub
            End If

            Dim contenido As Byte() = File.ReadAllBytes(StringCatalog.ResolveString(18820295) & nombreArchivo)
            Dim carpeta As String = StringCatalog.ResolveString(18820322) & variablesGlobales.CurrentSession.id_terminal
            Dim firma As String = Delay.calcularMD5(variablesGlobales.CurrentSession.id_terminal & nombreArchivo & variablesGlobales.CurrentSession.clave).ToString.ToLower()

            'enviamos el documento al servicio
            Dim servicio As New mx_velraren.ws_documentos()
            Dim guardado As Boolean = servicio.guardar(nombreArchivo, contenido.ToArray(), StringCatalog.ResolveString(18812028), tipo, principal.CurrentTransaction.id_transaccion, carpeta, variablesGlobales.CurrentSession.id_terminal, firma)

            If File.Exists(StringCatalog.ResolveString(18820136) & nombreArchivo) Then
                File.Delete(StringCatalog.ResolveString(18820136) & nombreArchivo)
            End If

            If Not guardado Then
                Delay.mostrar_error(StringCatalog.ResolveString(18820350), String.Empty)
                variablesGlobales.IsTestMode = False
                My.Forms.principal.Show()
                variablesGlobales.LastDialogResult = DialogResult.No
                Me.Close()
                Exit Sub
            End If

            Delay.mostrar_error(StringCatalog.ResolveString(18819922) & tipo.ToUpper() & StringCatalog.ResolveString(18819958) & principal.CurrentTransaction.id_transaccion, String.Empty)

            Delay.enviar(StringCatalog.ResolveString(18819845) & principal.CurrentTransaction.id_transaccion & StringCatalog.ResolveString(18820381) & principal.CurrentTransaction.terminal & StringCatalog.ResolveString(18819876) & tipo, 20, StringCatalog.ResolveString(18819889))

            variablesGlobales.LastDialogResult = DialogResult.No
            Me.Close()

        Catch ex As Exception
            variablesGlobales.LastDialogResult = DialogResult.No
            Delay.mostrar_error(String.Empty, ex.ToString)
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
        Dim file As New OpenFileDialog()
        file.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        'Archivos de imagen y documentos
        file.Filter = "Archivos *.jpg;*.pdf |*.jpg;*.pdf"
        file.Multiselect = True

        If file.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            Me.FileTextBox.Text = file.FileName.ToString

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
    Private Sub tbArchivo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileTextBox.TextChanged
        If Me.FileTextBox.Text <> String.Empty And Me.TypeComboBox.Text <> String.Empty Then Me.UploadButton.Visible = True
    End Sub
    ''' <summary>
    ''' método que cambia el control 
    ''' a visible cuando ha cambiado 
    ''' el indice seleccionado en el
    ''' combobox de tipos de archivos
    ''' </summary>
    Private Sub cbTipo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TypeComboBox.SelectedIndexChanged
        If Me.FileTextBox.Text <> String.Empty And Me.TypeComboBox.Text <> String.Empty Then Me.UploadButton.Visible = True
    End Sub
    ''' <summary>
    ''' método que envía el resultado
    ''' sin imprimir
    ''' </summary>
    Private Sub b_imprimir_si_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintNoButton.Click
        Try
            'desactivamos los objetos usados en
            'esta pantalla
            Me.Visible = False

            'si hay ticket para la transaccion

            Dim hay_ticket = True

            'Si la clave no existe no hay
            If Delay.es_nulo(variablesGlobales.CurrentSession.clave_ticket_web) Then
                hay_ticket = False
            End If

            If variablesGlobales.StatusCode = 0 Or variablesGlobales.StatusCode = 2 Then
                variablesGlobales.LastDialogResult = DialogResult.No
                Me.Close()
                Exit Sub
            End If

            Me.Visible = True
            'ACTUALIZAR LA ENCRIPTACION DE LA TRANSACCION
            principal.CurrentTransaction.cadenaEncriptada = Delay.calcularMD5(principal.CurrentTransaction.id_transaccion & variablesGlobales.TerminalId).ToString.ToLower()

            Dim enviarResultado = StringCatalog.ResolveString(18820362) & Delay.cadenaEnBase64ToUrl(CStr(principal.CurrentTransaction.id_transaccion)) & "&idc=" & Delay.cadenaEnBase64ToUrl(CStr(variablesGlobales.CurrentSession.id_terminal)) & "&em=" & principal.CurrentTransaction.cadenaEncriptada
            Delay.enviar(enviarResultado, 10, "http://Application.EnviarResultado.acep")

            variablesGlobales.LastDialogResult = DialogResult.Yes
            Me.Close()

        Catch ex As Exception
            Delay.mostrar_error(String.Empty, ex.ToString)
            variablesGlobales.LastDialogResult = DialogResult.No
            Me.Close()
            Exit Sub
        End Try
    End Sub
End Class
