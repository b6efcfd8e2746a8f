''' <summary>
''' Holds the version numbers and download URLs of four programs, filled by XML deserialization of
''' the server's version document.
''' </summary>
Public NotInheritable Class estructuras
    <Serializable()> _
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
End Class
