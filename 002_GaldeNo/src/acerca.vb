''' <summary>
''' On load, shows a looked-up text followed by the global program version.
''' </summary>
Public Class acerca

    Private Sub acerca_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        VersionLabel.Text = StringTable.ResolveString(18814628) & CStr(variablesGlobales.ProgramVersion)
    End Sub
End Class
