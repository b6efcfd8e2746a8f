Public Class PantallasTests
    <Fact>
    Public Sub Acerca_LineaDeVersionTerminaEnLaVersion()
        Dim f As New acerca()
        f.Show()
        Assert.EndsWith("4.003", f.VersionLabel.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub Servicios_ReferenciaVaciaSeRechaza()
        Dim f As New servicios()
        f.Show()
        f.ReferenceTextBox2.Text = String.Empty
        Dim textos = Dialogos.Responder(Sub() f.ChargeButton.PerformClick())
        Assert.Contains("Debe de ingresar un valor en el campo de referencia para continuar", textos)
        f.Close()
    End Sub
End Class
