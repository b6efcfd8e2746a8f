''' <summary>
''' Checks helper rules that need no screens: reading and writing config.ini, the cents formatting
''' of Puntos, UTF-8 hex conversion, MD5, and XML serialization of a transaction, each with fixed
''' inputs and expected outputs.
''' </summary>
Public Class ReglasTests
    <Fact>
    Public Sub AppSettings_LeeEscribeReemplazaYBorraEnLineasClaveValor()
        Dim ini = Path.Combine(Application.StartupPath, "config.ini")
        File.WriteAllLines(ini, {"minimizar_despuesDe_txt=minimizar", "id_terminal_txt=7", "url=http://127.0.0.1/a?b=c"})
        Try
            ' Only the first '=' splits a line, so a value that itself holds '=' comes back whole.
            ' Writing an existing key replaces its line in place, and a new key is appended.
            Assert.Equal("minimizar", AppSettings.IniValue("minimizar_despuesDe_txt"))
            Assert.Equal("http://127.0.0.1/a?b=c", AppSettings.IniValue("url"))
            AppSettings.IniValue("id_terminal_txt", "8")
            AppSettings.IniValue("Md9", "x")
            Assert.Equal({"minimizar_despuesDe_txt=minimizar", "id_terminal_txt=8", "url=http://127.0.0.1/a?b=c", "Md9=x"}, File.ReadAllLines(ini))
            ' Deleting a key removes its line, an unknown key changes nothing, and a missing key
            ' reads as Nothing.
            AppSettings.DeleteSetting("id_terminal_txt")
            AppSettings.DeleteSetting("no_existe")
            Assert.Equal({"minimizar_despuesDe_txt=minimizar", "url=http://127.0.0.1/a?b=c", "Md9=x"}, File.ReadAllLines(ini))
            Assert.Null(AppSettings.IniValue("id_terminal_txt"))
            Assert.False(AppSettings.IniValue("AutoCorte") = 1 OrElse AppSettings.IniValue("AutoCorte") <> String.Empty)
        Finally
            File.Delete(ini)
        End Try
    End Sub

    <Fact>
    Public Sub Puntos_FormateaLoQueVeLaCajaDeImporte()
        ' Puntos keeps only the digits and puts the point before the last two. "1,234.567" gives
        ' 1234567, so 12345.67; "0.012" gives 12, so 0.12; an empty string gives 0.00.
        For Each caso In {("1", "0.01"), ("0.012", "0.12"), ("0.125", "1.25"), ("1.250", "12.50"), ("12.5", "1.25"), ("1,234.567", "12345.67"), ("0", "0.00"), ("0.000", "0.00"), ("", "0.00")}
            Assert.Equal(caso.Item2, principal.Puntos(caso.Item1, 2))
        Next
    End Sub

    <Fact>
    Public Sub AppHelpers_HexMd5YXml()
        Assert.Equal("41C3B1E282AC", AppHelpers.AsciiToHex("Añ€"))
        Assert.Equal("Añ€ <x/>", AppHelpers.HexToAscii(AppHelpers.AsciiToHex("Añ€ <x/>")))
        Assert.Equal("900150983cd24fb0d6963f7d28e17f72", AppHelpers.calcularMD5("abc"))
        Dim t As New estructuras.TransaccionEstructura With {.status = 2, .numTarjeta = "4111", .importe = 12.5D, .tipoPlan = "3"}
        Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(estructuras.TransaccionEstructura))
        Dim r = CType(xs.Deserialize(New StringReader(AppHelpers.SerializeObject(t))), estructuras.TransaccionEstructura)
        Assert.Equal({"2", "4111", "12.5", "3"}, {CStr(r.status), r.numTarjeta, r.importe.ToString(Globalization.CultureInfo.InvariantCulture), r.tipoPlan})
    End Sub
End Class
