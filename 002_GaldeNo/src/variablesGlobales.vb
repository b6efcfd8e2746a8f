' Holds process-wide state that the rest of the program reads and writes through this module:
' session and login flags, the current folio and order numbers, printer and receipt settings, the
' pin pad serial port, and lookup tables. Each field exists once per process and lives until the
' program exits. PVresultado is the record shape for a single transaction result.
Imports System.IO.Ports

Public Module variablesGlobales
    Public CurrentFolio As Long
    Public IsProcessing As Boolean
    Public LastMessage As String
    Public LastError As String
    Public TerminalId As String
    Public PrinterName As String
    Public FontPercent As Integer
    Public LastDialogResult As DialogResult
    Public IsLogged As Boolean
    Public StatusCode As Integer
    Public SessionToken As String
    Public OrderNumber As Long
    Public IsPrinting As Boolean
    Public IsWebServiceConnected As Boolean
    Public ReceiptText As String
    ''' <summary>
    ''' Created with the default SerialPort settings and closed, so it must be configured and opened
    ''' before any read or write.
    ''' </summary>
    Public PinPadPort As New SerialPort()
    Public FolioDescriptions As New Dictionary(Of Long, String)()
    Public IsRetryEnabled As Boolean = False
    Public PendingRequests As ArrayList = New ArrayList()
    Public BlockedCardPrefixes As ArrayList = New ArrayList()
    Friend CurrentSession As New estructuras.sesionEstructura()
    ''' <summary>
    ''' Marked Serializable so a whole PVresultado value can be passed to a serializer.
    ''' </summary>
    <Serializable()>
    Public Structure PVresultado
        Public folio As Long
        Public terminal As Long
        Public status As Long
        Public descripcion As Long
        Public corte As String
        Public tarjeta As String
        Public nombre As String
        Public correo As String
        Public concepto As String
        Public referencia As String
        Public importe As Decimal
        Public fecha As Date
        Public Aprobacion As String
        Public causaDenegada As String
        Public parcializacion As String
        Public tipoPlan As String
        Public diferimiento As String
        Public statusComentario As String
    End Structure
    Public ClavesPorUsuario As Dictionary(Of Long, String) = New Dictionary(Of Long, String)()
    Public StatusMessages As Dictionary(Of Long, String) = New Dictionary(Of Long, String)()
    ''' <summary>
    ''' Resolved once, when the module's fields are first initialized, and not read again
    ''' afterwards.
    ''' </summary>
    Public ConfigValue As String = StringTable.ResolveString(18846376)
    Public ProgramVersion As Double = 4.003
    Public IsOperationRunning As Boolean = False
    Public VerificationCard As String = String.Empty
    Public VerificationAffiliationName As String = String.Empty
    Public VerificationAffiliationNumber As String = String.Empty
    Public CurrentBlock As New estructuras.StatusRecord()
    Public IsOnline As Boolean = False
    Public IsCancelled As Boolean = False
    Public LastTicket As String = String.Empty
    ''' <summary>
    ''' Keyed by card string to a folio, the opposite direction from the folio-keyed dictionaries
    ''' above.
    ''' </summary>
    Public FolioByCard As New Dictionary(Of String, Long)
End Module
