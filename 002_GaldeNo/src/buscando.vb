''' <summary>
''' On load, makes the form visible and keeps it above other windows.
''' </summary>
Public Class buscando

    Private Sub buscando_FormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Visible = True
        Me.TopMost = True
    End Sub
End Class
