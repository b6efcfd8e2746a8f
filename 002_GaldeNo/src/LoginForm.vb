''' <summary>
''' Password entry of the cancellation: sets IsLogged when the typed text is the session's
''' cancellation password.
''' </summary>
Public Class LoginForm
    Inherits Ssr

    Private Sub LoginForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then TBnip.Text = String.Empty : TBnip.Focus()
    End Sub

    Private Sub LoginForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        variablesGlobales.IsLogged = Me.DialogResult = DialogResult.OK AndAlso TBnip.Text = variablesGlobales.CurrentSession.claveCancelacion
    End Sub
End Class
