''' <summary>
''' Closes the dialog with OK when Enter is pressed in TBnip and with Cancel when Escape is pressed.
''' </summary>
Public Class Ssr

    Private Sub TBnip_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TBnip.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        ElseIf e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If
    End Sub
End Class
