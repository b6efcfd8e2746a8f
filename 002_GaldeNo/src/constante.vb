''' <summary>
''' Protocol constants of the cancellation. Values stated in plain in CancellationHandler are used;
''' every other member holds its own name.
''' </summary>
Public NotInheritable Class constante
    ''' <summary>
    ''' These values are Const, so the compiler substitutes them at each use, and changing one takes
    ''' effect only after the code that uses it is rebuilt.
    ''' </summary>
    Public Const AdquirientePorOmisión As String = "AdquirientePorOmisión"
    Public Const Aprobacion As String = "Aprobacion"
    Public Const AutorizadoBandaOch As String = "AutorizadoBandaOch"
    Public Const AutorizadoBandaOchipPOS As String = "AutorizadoBandaOchipPOS"
    Public Const CAT_Monitor5 As String = "CAT_Monitor5"
    Public Const DatosCadena As String = "DatosCadena"
    Public Const Echo As String = "Echo"
    Public Const Fecha As String = "Fecha"
    Public Const Mensaje_ML51_MontoDigitado As String = "Mensaje_ML51_MontoDigitado"
    Public Const Mensaje_ML51_TagDatosServicio As String = "Mensaje_ML51_TagDatosServicio"
    Public Const MesnajeType_5000 As String = "MesnajeType_5000"
    ''' <summary>
    ''' Several names contain accented letters such as ó, and code that uses them must write them
    ''' exactly that way.
    ''' </summary>
    Public Const MsjDesconexiónC51 As String = "MsjDesconexiónC51"
    Public Const Msj_Desconexión_autorización As String = "Msj_Desconexión_autorización"
    Public Const MsjSinRespuestaAdquirente As String = "MsjSinRespuestaAdquirente"
    Public Const QeryParms_TagMontoDigitado As String = "QeryParms_TagMontoDigitado"
    Public Const Referencia As String = "Referencia"
    Public Const ReferenciaRetrieval12LetrasBlanco As String = "ReferenciaRetrieval12LetrasBlanco"
    Public Const ServCorreo51 As String = "ServCorreo51"
    Public Const ServicioTarjeta As String = "ServicioTarjeta"
    Public Const Set051_UnCampoAdata As String = "Set051_UnCampoAdata"
    Public Const TagDF014 As String = "TagDF014"
    Public Const TagDF034 As String = "TagDF034"
    ''' <summary>
    ''' Unlike TagDF014 and TagDF034, these two values have no "Tag" prefix: TagDFA2 holds "DFA2"
    ''' and TagDFA3 holds "DFA3".
    ''' </summary>
    Public Const TagDFA2 As String = "DFA2"
    Public Const TagDFA3 As String = "DFA3"
    Public Const TagES As String = "TagES"
    Public Const TagTokneEprime_primera As String = "TagTokneEprime_primera"
    Public Const TagTokneEprime_segunda As String = "TagTokneEprime_segunda"
    Public Const TipoTransaccion As String = "TipoTransaccion"
    Public Const Website_C51_ As String = "Website_C51_"
    Public Const cve_mod_moneda As String = "cve_mod_moneda"
    Public Const longitud_5000 As String = "longitud_5000"
    Public Const sp_ES As String = "sp_ES"

    ''' <summary>
    ''' SetC54_5000 repeats two names of the outer class with the same values, so
    ''' constante.AutorizadoBandaOch equals constante.SetC54_5000.AutorizadoBandaOch.
    ''' </summary>
    Public NotInheritable Class SetC54_5000
        Public Const AutorizadoBandaOch As String = "AutorizadoBandaOch"
        Public Const AutorizadoBandaOchipPOS As String = "AutorizadoBandaOchipPOS"
        Public Const AutorizadoBandaOchipPosML As String = "AutorizadoBandaOchipPosML"
        Public Const LlevaJSon_1er_campo_enviar As String = "LlevaJSon_1er_campo_enviar"
    End Class

    ''' <summary>
    ''' Status holds numbers and not names: Concluida is 1 and Recargando is 2, both as Long.
    ''' </summary>
    Public NotInheritable Class Status
        Public Const Concluida As Long = 1
        Public Const Recargando As Long = 2
    End Class

    ''' <summary>
    ''' This group holds three alternatives, each equal to its own name.
    ''' </summary>
    Public NotInheritable Class SetDataFields_022
        Public Const Banda As String = "Banda"
        Public Const Ochip As String = "Ochip"
        Public Const Proximidad As String = "Proximidad"
    End Class
End Class
