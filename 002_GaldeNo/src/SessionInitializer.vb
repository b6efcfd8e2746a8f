Imports System.IO
Imports System.Management
Imports System.Xml.Serialization
Imports Microsoft.Win32

''' <summary>
''' Shared helpers that log in by sending the current session to a server, load the server's reply
''' as the new global session, and report the terminal's status afterwards.
''' </summary>
Public NotInheritable Class SessionInitializer
    ''' <summary>
    ''' ejecutar para absorver la seguridad y organizar el archivo de sesion para acceso global
    ''' </summary>
    Public Shared Function InitializeSession() As Boolean
        Try
            Dim respuesta As String, Archivo As String, sesionHex As String, ClaveMD5 As String
            My.Forms.principal.StatusLabel.Text = StringTable.ResolveString(18832119)
            variablesGlobales.CurrentSession.usuario = AppSettings.IniValue(StringTable.ResolveString(18833389))
            variablesGlobales.CurrentSession.version = variablesGlobales.ProgramVersion
            variablesGlobales.CurrentSession.timeoutMensajes = 10
            ' cadenaEncriptada is the lowercase MD5 of usuario joined with the stored key value.
            ' It must be set before the session is serialized on the next line, because the
            ' serialized object is what gets sent.
            variablesGlobales.CurrentSession.cadenaEncriptada = AppHelpers.calcularMD5(variablesGlobales.CurrentSession.usuario & AppSettings.IniValue(StringTable.ResolveString(18818093))).ToString.ToLower

            Archivo = AppHelpers.SerializeObject(variablesGlobales.CurrentSession)
            sesionHex = AppHelpers.AsciiToHex(Archivo)
            ClaveMD5 = GetMachineId()
            ' The session XML and the value from GetMachineId are each hex-encoded and placed
            ' between fixed request pieces. The reply comes back hex-encoded and is decoded below.
            respuesta = AppHelpers.SendRequest(StringTable.ResolveString(18818105) & sesionHex & StringTable.ResolveString(18832029) & AppHelpers.AsciiToHex(ClaveMD5), 60, StringTable.ResolveString(18832059))
            'se obtine el archivo de sesion en 
            'respuesta
            'Archivo de logeo
            Archivo = AppHelpers.HexToAscii(respuesta)

            ' A reply starting with this marker is an error. If it also contains the second
            ' marker, the stored user and key settings are deleted. Mid(Archivo, 4) drops the
            ' first three characters of the reply before showing it. The application then exits.
            If Archivo.StartsWith(StringTable.ResolveString(18821766)) Then
                If Archivo.Contains(StringTable.ResolveString(18831699)) Then
                    AppSettings.DeleteSetting(StringTable.ResolveString(18833389))
                    AppSettings.DeleteSetting(StringTable.ResolveString(18818093))
                End If
                AppHelpers.ShowError(Mid(Archivo, 4) & StringTable.ResolveString(18831728), Archivo)
                Application.Exit()
                Return False
            End If
            ' CLng throws when usuario is not numeric; the Catch below then shows the exception
            ' and the function returns False. An existing entry for the user is never overwritten.
            If variablesGlobales.ClavesPorUsuario.ContainsKey(CLng(variablesGlobales.CurrentSession.usuario)) = False Then
                variablesGlobales.ClavesPorUsuario.Add(CLng(variablesGlobales.CurrentSession.usuario), AppSettings.IniValue(StringTable.ResolveString(18818093)))
            End If
            Dim lectorXml As System.IO.StringReader
            ' Carga el objeto sesión  desde el documento xml 
            Dim serializador As New XmlSerializer(GetType(estructuras.sesionEstructura))
            lectorXml = New StringReader(Archivo)
            ' The deserialized reply replaces the whole CurrentSession object, so fields set above
            ' survive only if the server returns them. clave is then filled from the stored
            ' setting on the next lines.
            variablesGlobales.CurrentSession = CType(serializador.Deserialize(lectorXml), estructuras.sesionEstructura)
            lectorXml.Close()
            variablesGlobales.CurrentSession.clave = AppSettings.IniValue(StringTable.ResolveString(18818093))
            Return True
        Catch ex As Exception
            ' Any failure shows the full exception text and falls through to Return False.
            MsgBox(ex.ToString)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' comando que obtiene si el sistema esta bloqueado 
    ''' y que tiene como retorno un -T- si es verdadero
    ''' y -F- si es falso
    ''' </summary>
    ''' <returns>(boolean) True or False</returns>
    Public Shared Function ReportTerminalStatus() As Boolean
        Dim flexigrid As String
        ' The payload is id_terminal, a separator and clave. In this file, clave is set only at
        ' the end of InitializeSession, so that function must succeed first.
        flexigrid = variablesGlobales.CurrentSession.id_terminal & StringTable.ResolveString(18832960) & variablesGlobales.CurrentSession.clave
        Dim mensaje As String = My.Forms.principal.enviarComando(StringTable.ResolveString(18831633) & flexigrid, 60)
        ' The reply is checked only by its prefix. On a match a short notification is shown;
        ' otherwise the raw reply is passed to ShowError.
        If mensaje.StartsWith(StringTable.ResolveString(18823152)) Then
            AppHelpers.ShowNotification(StringTable.ResolveString(18831645), StringTable.ResolveString(18831669), ToolTipIcon.Info, 3)
            Return True
        Else
            AppHelpers.ShowError(StringTable.ResolveString(18831842), mensaje)

        End If
        Return False
    End Function
    ''' <summary>
    ''' Despite its name, this returns the operating system's full name, not a hardware identifier.
    ''' If that name is empty, a WMI query supplies it instead. When the query yields several
    ''' objects, the last one's value wins.
    ''' </summary>
    Public Shared Function GetMachineId() As String
        Try
            Dim Operativo As String = String.Empty
            Dim Query As String, caption As String
            Dim Buscar As System.Management.ManagementObjectSearcher
            Dim ob As System.Management.ManagementObject
            Dim Key As RegistryKey
            Operativo = My.Computer.Info.OSFullName
            If (Operativo = String.Empty) Or IsNothing(Operativo) Then
                Query = StringTable.ResolveString(18831770)
                Buscar = New System.Management.ManagementObjectSearcher(Query)
                For Each ob In Buscar.Get()
                    Operativo = ob.Properties(StringTable.ResolveString(18831424)).Value.ToString.Trim
                Next
            End If

            caption = CStr(My.Computer.Registry.GetValue(StringTable.ResolveString(18831442), StringTable.ResolveString(18831484), Nothing))

            ' When the OS name contains the marker and the registry value is absent, the value is
            ' created under the current user's hive.
            If Operativo.Contains(StringTable.ResolveString(18831379)) And IsNothing(caption) Then
                Key = Registry.CurrentUser.CreateSubKey(StringTable.ResolveString(18831395))
                Key.SetValue(StringTable.ResolveString(18831484), StringTable.ResolveString(18831420))
                Key.Close()
            End If
            Return Operativo
        Catch ex As Exception
            ' Any exception yields a fixed fallback string, so callers always receive text.
            Return StringTable.ResolveString(18831591)
        End Try
    End Function
End Class
