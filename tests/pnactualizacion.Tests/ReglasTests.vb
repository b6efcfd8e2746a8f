Imports pnactualizacion

Public Class ReglasTests
    <Fact>
    Public Sub LeerValor_CortaEnElPrimerIgualYClaveAusenteEsVacia()
        ' leer_valor reads config.ini from the application startup path, so the test writes it
        ' there.
        Dim ini = Path.Combine(System.Windows.Forms.Application.StartupPath, "config.ini")
        ' "clave=a=b" checks that the value keeps everything after the first '='.
        File.WriteAllLines(ini, {"ip_ws=127.0.0.1:1", "clave=a=b"})
        Try
            Assert.Equal("a=b", ConfigReader.leer_valor("clave"))
            Assert.Equal("127.0.0.1:1", ConfigReader.leer_valor("ip_ws"))
            Assert.Equal(String.Empty, ConfigReader.leer_valor("falta"))
        Finally
            File.Delete(ini)
        End Try
        ' Once the file is deleted, a key that existed before also reads as empty.
        Assert.Equal(String.Empty, ConfigReader.leer_valor("clave"))
    End Sub

    <Fact>
    Public Sub EscribirLog_AgregaLineas()
        ' A unique name keeps the test from appending to an existing log. Two calls must yield two
        ' lines, each ending in a space plus the message.
        Dim nombre = "prueba" + Guid.NewGuid().ToString("N")
        ConfigReader.escribir_log("uno", nombre)
        ConfigReader.escribir_log("dos", nombre)
        Dim archivo = Path.Combine(System.Windows.Forms.Application.StartupPath, nombre + ".log")
        Dim lineas = File.ReadAllLines(archivo)
        File.Delete(archivo)
        Assert.Equal(2, lineas.Length)
        Assert.EndsWith(" uno", lineas(0))
        Assert.EndsWith(" dos", lineas(1))
    End Sub

    <Fact>
    Public Sub Descomprimir_DevuelveElTextoDelServidor()
        Dim texto = "<version_sistemas>ñandú</version_sistemas>"
        ' A round trip through the server's Comprimir checks that non-ASCII characters like ñ and
        ' ú survive decompression.
        Assert.Equal(texto, ServerGateway.Descomprimir(ServidorPruebas.Servidor.Comprimir(texto)))
    End Sub
End Class
