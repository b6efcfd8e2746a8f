Imports System.Web.Services.Protocols

Namespace mx_velraren
    ''' <summary>
    ''' SOAP client of the document service (as wsdl.exe generates it, only guardar); its address is
    ''' the ws_documentos setting.
    ''' </summary>
    <System.Web.Services.WebServiceBinding(Name:="ws_documentosSoap", [Namespace]:="http://tempuri.org/")>
    Partial Public Class ws_documentos
        Inherits SoapHttpClientProtocol

        Public Sub New()
            ' The address is read once, when the client is built, so a later change to the setting
            ' does not affect an existing client.
            Me.Url = AppSettings.IniValue("ws_documentos")
        End Sub

        <SoapDocumentMethod("http://tempuri.org/guardar", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/")>
        Public Function guardar(ByVal nombre As String, ByVal archivo() As Byte, ByVal opcion As String, ByVal tipo As String, ByVal id_transaccion As Long, ByVal carpeta As String, ByVal id_terminal As Integer, ByVal firma As String) As Boolean
            ' Invoke sends the eight arguments in this order as the SOAP request and returns the
            ' reply parts, the first of which is the Boolean result.
            Dim results() As Object = Me.Invoke("guardar", New Object() {nombre, archivo, opcion, tipo, id_transaccion, carpeta, id_terminal, firma})
            Return CType(results(0), Boolean)
        End Function
    End Class

    Partial Public Class guardarCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private ReadOnly results() As Object

        ''' <summary>
        ''' Keeps the raw reply parts together with the error and cancellation state of an
        ''' asynchronous call.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                ' Reading Result first throws if the call failed or was cancelled, so the value is
                ' only read from a completed call.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), Boolean)
            End Get
        End Property
    End Class
End Namespace
