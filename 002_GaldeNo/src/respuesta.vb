Public Class respuesta
    Private Sub respuesta_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.TopMost = True 'Pongo el formulario por encima de todos los demás

        'Tratamiento de la respuesta que debe mostrarse en el formulario
        Select Case principal.CurrentTransaction.status
            Case 1 'Denegado por fallos el código del establecimiento, la clave de acceso al WS o la firma de la petición
                LabelRespuesta.Text = "Respuesta: " + principal.CurrentTransaction.causaDenegada
                LabelRespuesta.ForeColor = Color.FromArgb(192, 0, 0)
            Case 2 'Aceptado, se ha realizado el pago con éxito
                LabelRespuesta.Text = "Respuesta: petición aceptada."
                LabelRespuesta.ForeColor = Color.FromArgb(0, 192, 0)
            Case 6 'Recibida. Se ha recibido la petición pero no se ha procesado el pago debido a que los sistemas estaban colapsados o no disponibles
                LabelRespuesta.Text = "Respuesta: petición recibida, pendiente de procesar."
                LabelRespuesta.ForeColor = Color.FromArgb(255, 128, 0)
            Case 7 'En curso. La petición está siendo procesada. La situación es transitoria
                LabelRespuesta.Text = "Respuesta: petición en curso, pendiente de resolver."
                LabelRespuesta.ForeColor = Color.FromArgb(255, 128, 0)
            Case Else
                ' Any other status closes without placing, fading in or starting the timer.
                Me.Close() 'Estado inesperado
                Exit Sub
        End Select

        'Calculo el sitio del formulario
        Dim X As Integer = Screen.PrimaryScreen.WorkingArea.Width - Me.Width - 10
        Dim Y As Integer = Screen.PrimaryScreen.WorkingArea.Height - Me.Height - 10

        'Ubico el formulario
        Me.Location = New Point(X, Y)

        'Lo enseño poco a poco
        Me.Visible = False 'Durante Load la ventana aún no se ve; así aparece antes de la animación.
        Me.Visible = True
        For i As Integer = 1 To 100 Step +15
            ' i takes 1, 16, 31 ... 91: seven 50 ms steps. Refresh repaints because Sleep blocks
            ' the message loop.
            Me.Opacity = i / 100
            Me.Refresh()
            Threading.Thread.Sleep(50)
        Next
        ' The loop ends at 0.91, so this makes the form fully opaque; values above 1 count as 1.
        Me.Opacity = 100

        'Activar temporizado para cerrar el formulario
        Me.TimerCerrar.Enabled = True
        ' Interval is 6000 ms, so the form closes about six seconds after fading in.
        Me.TimerCerrar.Start()

        Me.TopMost = False 'Sacamos el formulario fuera del resto

    End Sub
    Private Sub Bcerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bcerrar.Click
        Ocultar() 'Hacemos que se oculte el formulario
    End Sub
    Private Sub TimerCerrar_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerCerrar.Tick
        Ocultar()
    End Sub
    Private Sub Ocultar()
        'Lo ocultamos poco a poco 
        For i As Integer = 99 To 1 Step -25
            ' i takes 99, 74, 49, 24: four 50 ms steps before closing.
            Me.Opacity = i / 100
            Me.Refresh()
            Threading.Thread.Sleep(50)
        Next
        ' Stopping the timer keeps a later tick from running Ocultar again.
        Me.TimerCerrar.Stop()
        Me.TimerCerrar.Enabled = False
        Me.Close()
    End Sub
End Class
