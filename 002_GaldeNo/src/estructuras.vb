''' <summary>
''' Holds plain data structures and no methods, so every field is filled and read by the code that
''' uses them. TransaccionEstructura gathers the state of one transaction: identifiers, card and
''' token data, request and response strings, receipt text and amount limits. sesionEstructura holds
''' per-session and per-terminal settings and is the only one marked serializable. version_sistemas
''' pairs a version number with a URL for four programs, and StatusRecord and ReceiptRecord are two
''' smaller standalone records. Fields declared with Dim inside a Structure are Public.
''' </summary>
Public NotInheritable Class estructuras
    ''' <summary>
    ''' As a value type, assigning or passing this structure by value copies every field, so changes
    ''' to a copy do not reach the original. Unset strings are Nothing and unset numbers are zero.
    ''' </summary>
    Public Structure TransaccionEstructura
        '/// Transaccion
        Dim id_transaccion As Long
        Dim id_disparaventa As Long
        Dim id_systemTraceNumber As Long
        Dim id_cliente As Long
        Dim id_usuario As Long
        Dim servicio As Long
        Dim terminal As Long
        Dim status As Long
        Dim descripcion As Long
        Dim terminalPuente As Long
        Dim vecesImpreso As Long
        Dim corte As String
        '////////////////////////////////////////////////////////////////////////////////////////////////////////
        Dim numTarjeta As String
        Dim titularTarjeta As String
        Dim numAfiliacion As String
        Dim emisor As String
        Dim nombre As String
        Dim correo As String
        Dim concepto As String
        Dim referencia As String
        Dim numAprobacion As String
        Dim parcializacion As String
        Dim tipoPlan As String
        Dim diferimiento As String
        Dim causaDenegada As String
        Dim referencia2 As String
        ''' <summary>
        ''' Amounts and point balances use Decimal, which keeps base-ten fractions exact, so 0.1
        ''' plus 0.2 is exactly 0.3.
        ''' </summary>
        Dim importe As Decimal
        Dim ImportePuntos As Decimal
        ''' <summary>
        ''' A Date field that was never assigned holds the default 1/1/0001 00:00:00, not Nothing.
        ''' </summary>
        Dim fecha As Date
        Dim fechaCancelacion As Date
        Dim id_corte As Long
        Dim proveedor_de_servicio As String
        Dim cadenaEncriptada As String
        Dim claveDevolucion As String
        Dim ipPNServer As String
        Dim puertoPNServer As String
        Dim ip_terminal As String
        '// Pinpad
        Dim tokenES As String
        Dim tokenEY As String
        Dim tokenEZ As String
        Dim tokenET As String
        Dim tokenE1_9f34 As String
        Dim tokenE1_C2 As String
        Dim tokenE2 As String
        Dim ARQC As String
        Dim AID As String
        Dim entryMode As String
        Dim respuestaC51 As String
        Dim statusRespuestaC51 As String
        Dim ModoLectura As String
        Dim motivoReverso As String
        Dim ISOventa As String
        Dim ISOreverso As String
        Dim ISOdevolucion As String
        Dim respuestaISOventa As String
        Dim respuestaISOreverso As String
        Dim respuestaISOdevolucion As String
        Dim C54FinalECR As String
        Dim C54FinalPinPad As String
        Dim exMSG As String
        ''' <summary>
        ''' Starts at zero in a new structure, so any count begins from zero unless code sets it.
        ''' </summary>
        Dim intentosReverso As Integer
        Dim banderaLLaves As Integer
        Dim banderaBines As Integer
        ''' <summary>
        ''' These flags default to False, so a freshly declared transaction reports no points use,
        ''' no EMV script and no successful operation.
        ''' </summary>
        Dim utilizaPuntos As Boolean
        Dim conSciptEMV As Boolean
        Dim OperacionExitosa As Boolean
        Dim terminalAutoAtendida As String
        Dim nivelCAT As String
        '////////////////1.3///////////////////////////////////////////
        Dim PesosDisponibles As Decimal
        Dim PesosAnterior As Decimal
        Dim PuntosAnterior As Decimal
        Dim PuntosRedimidos As Long
        Dim PuntosDisponibles As Long
        Dim PesosRedimidos As Decimal
        Dim imprimirTicket As Boolean
        Dim transaccion_cerrada As Boolean
        '/////////////////////////////////////////////////////////////
        '// Datos Impresion
        ' - Linea1
        ' - Linea2
        ' - Linea3
        Dim direccionLinea1 As String
        Dim direccionLinea2 As String
        Dim direccionLinea3 As String
        ' - Footer-linea1
        ' - Footer-linea2
        ' - Footer-linea3
        ' - Footer-linea4
        ' - Footer-linea5
        Dim footerLinea1 As String
        Dim footerLinea2 As String
        Dim footerLinea3 As String
        Dim footerLinea4 As String
        Dim footerLinea5 As String
        Dim nombreComercial As String
        Dim nombreAfiliacion As String
        'venta minima por msi
        Dim minimoVM As String
        Dim minimo3MSIVM As String
        Dim minimo6MSIVM As String
        Dim minimo9MSIVM As String
        Dim minimo12MSIVM As String
        Dim minimo15MSIVM As String
        Dim minimo18MSIVM As String
        Dim minimo24MSIVM As String
        Dim maximoVM As String
        Dim maximoPromocionesVM As String
        Dim importeMaxDeslizadas As Decimal
        Dim importeMaxDigitadas As Decimal


    End Structure
    ''' <summary>
    ''' The attribute lets this structure be written and read by .NET serializers. Every field is a
    ''' primitive type or String, so none blocks that; the other structures here are not marked.
    ''' </summary>
    <Serializable()> _
    Public Structure sesionEstructura
        Dim id_cliente As Long
        Dim usuario As String
        Dim clave As String
        Dim cadenaEncriptada As String
        Dim nombreComercial_sesion As String
        Dim id_terminal As Integer
        Dim diferenciaHoraria As Integer
        Dim descripcion_terminal As String
        '// P13
        Dim minimoVM As String
        Dim minimo3MSIVM As String
        Dim minimo6MSIVM As String
        Dim minimo9MSIVM As String
        Dim minimo12MSIVM As String
        Dim minimo15MSIVM As String
        Dim minimo18MSIVM As String
        Dim minimo24MSIVM As String
        Dim maximoVM As String
        Dim maximoPromocionesVM As String
        Dim importeMaxDeslizadas As Decimal
        Dim importeMaxDigitadas As Decimal
        Dim timeoutMensajes As Long
        Dim timeoutReversos As Long
        Dim claveInstalador As String
        Dim claveReimpresion As String
        Dim claveCancelacion As String
        Dim clave_ticket_web As String
        Dim mostrarPV As Integer
        ''' <summary>
        ''' Held as Double, so numeric comparison treats 1.10 as 1.1, which is less than 1.9.
        ''' </summary>
        Dim version As Double
        Dim IntentosLectura As Integer
        Dim serie_pinpad As String
        Dim genera_reverso40 As Boolean
        '// nivel catastrofico
        Dim cat As Boolean
        'ventas con puntos
        Dim vender_con_puntos As Boolean
        Dim forzar_impresion_cat As Boolean
        Dim impresion_cat As Long
        Dim pinpad_requerido As Boolean
        Dim conexion_permanente As Boolean
        ' - solicitar ventas Q8
        Dim terminal_serie_Q8 As Long
        'solicitar vales
        Dim permite_vales As Boolean
        Dim bines_vales As String
        Dim permite_corte As Boolean
        Dim caracteres_referencia As Long
        'Spay
        Dim pantalla_tactil As Boolean
        Dim terminal_flotante As Boolean
        Dim direccionLinea1 As String
        Dim direccionLinea2 As String
        Dim direccionLinea3 As String


    End Structure

    ''' <summary>
    ''' Each program has one Double version and one String URL field, and a version and its URL
    ''' share a prefix in their names.
    ''' </summary>
    Public Structure version_sistemas
        Dim Drarodex As Double
        Dim pnactualizacion As Double
        Dim cajero_spay As Double
        Dim monitor_cat As Double
        Dim Drarodex_url As String
        Dim pnactualizacion_url As String
        Dim cajero_spay_url As String
        Dim monitor_cat_url As String
    End Structure
    '//////////////////////////////////VERSION FINAL ////////////////////////////////////////
    Public Structure StatusRecord
        Dim Sequence As Long
        Dim Batch As Long
        Dim Terminal As Long
        Dim Title As String
        Dim Subtitle As String
        Dim Note As String
        Dim Footer As String
    End Structure
    ''' <summary>
    ''' Total is Decimal to keep currency exact, and IssuedAt is a DateTime, the same type VB calls
    ''' Date.
    ''' </summary>
    Public Structure ReceiptRecord
        Dim Ticket As Long
        Dim Account As Long
        Dim Branch As Long
        Dim Cashier As Long
        Dim Lane As Long
        Dim Customer As String
        Dim Street As String
        Dim City As String
        Dim State As String
        ''' <summary>
        ''' ZipCode and Phone are strings, so leading zeros and symbols such as + are kept.
        ''' </summary>
        Dim ZipCode As String
        Dim Country As String
        Dim Phone As String
        Dim Email As String
        Dim Total As Decimal
        Dim IssuedAt As DateTime
    End Structure
End Class
