Imports System.Text.RegularExpressions

''' <summary>
''' xUnit builds a new instance for every test, so the constructor points the settings again before
''' each one. They are set on the shared default settings object, so they also stay set for any
''' later code in the process.
''' </summary>
Public Class ARBATests
    ''' <summary>
    ''' Points the ARBA test-mode settings (the library's My.Settings) at the stand-in.
    ''' </summary>
    Public Sub New()
        Dim s As Global.DALSATRA.FE.My.MySettings = Global.DALSATRA.FE.My.MySettings.Default
        s("DALSATRA_FE_ARBA_DescargaPadron") = Url & "DomicilioElectronico/SeguridadCliente/dfeServicioDescargaPadron.do"
        s("DALSATRA_FE_ARBA_Consulta") = Url & "DomicilioElectronico/SeguridadCliente/dfeServicioConsulta.do"
        s("DALSATRA_FE_ARBA_PresentarRemitos") = Url & "TransporteBienes/SeguridadCliente/presentarRemitos.do"
    End Sub

    <Fact>
    Public Sub Descargar_Padron_downloads_the_padron_for_the_dates()
        Dim r As DALSATRA_FEARBA_IIBB_Respuesta = New DALSATRA_FEARBA_IIBB().Descargar_Padron("20111111112", "arba1234", #6/1/2024#, #6/30/2024#)
        ' The reply text must be exactly two lines joined by CRLF: group 1 is the downloaded file
        ' path and group 2 its size. The size may be empty, because the format at the size check
        ' prints 0 as nothing.
        Dim m As Match = Regex.Match(r.Texto, "^Descargado: (.+)\r\nTamano: (.*)$")
        Assert.True(m.Success, r.Texto)
        Dim rows As String() = File.ReadAllLines(m.Groups(1).Value)
        ' The dates appear as ddMMyyyy: the requested 6/1/2024 to 6/30/2024 become 01062024 and
        ' 30062024. The rate uses a comma decimal, 3,00.
        Assert.Contains(rows, Function(l) l.StartsWith("P;") AndAlso l.Contains(";01062024;30062024;30711111113;C;S;N;3,00;"))
        ' The custom format follows the current culture, so 1234 bytes gives "1,234" under en-US.
        ' The reply must use that same formatting.
        Assert.Equal(New FileInfo(m.Groups(1).Value).Length.ToString("###,###,###,###"), m.Groups(2).Value)
        ' The constructor set only the test-mode addresses, so the reply has to report test mode.
        Assert.True(r.Testing)
    End Sub

    <Fact>
    Public Sub Descargar_CUIT_reads_alicuotas_unknown_cuits_and_errors()
        Dim iibb As New DALSATRA_FEARBA_IIBB
        Dim r As DALSATRA_FEARBA_IIBB_Respuesta = iibb.Descargar_CUIT("20111111112", "arba1234", #6/1/2024#, #6/30/2024#, "30711111113")
        Dim c As DALSATRA_FERE_Comprobante = r.Comprobantes.Obtener(1)
        Assert.Equal("20111111112", c.CuitEmpresa)
        ' The file name must embed the integrity code checked at the next line, so each downloaded
        ' reply gets its own name.
        Assert.Matches("^dfeServicioConsulta_" & c.CodigoIntegridad & "\.xml$", c.NombreArchivo)
        Assert.Matches("^[0-9a-f]{32}$", c.CodigoIntegridad)
        Assert.Equal("30711111113", c.Validaciones.Obtener(1).NumeroUnico)
        Assert.True(c.Validaciones.Obtener(1).Procesado)
        Assert.Contains("<alicuotaPercepcion>3.00</alicuotaPercepcion>", r.Texto)
        Assert.Equal(0, r.Errores.Cantidad)

        ' An unknown CUIT still yields a voucher with one validation, unprocessed, and error code
        ' 10. The call does not fail outright.
        Dim v As DALSATRA_FERE_Remito = iibb.Descargar_CUIT("20111111112", "arba1234", #6/1/2024#, #6/30/2024#, "20999999990").Comprobantes.Obtener(1).Validaciones.Obtener(1)
        Assert.False(v.Procesado)
        Assert.Equal(10, v.Errores.Obtener(1).Codigo)

        ' A bad password gives no vouchers and a SEGURIDAD error with code 1 in Errores. It does
        ' not throw.
        r = iibb.Descargar_CUIT("20111111112", "mala", #6/1/2024#, #6/30/2024#, "30711111113")
        Assert.Equal(0, r.Comprobantes.Cantidad)
        Assert.Equal("SEGURIDAD", r.Errores.Obtener(1).Tipo)
        Assert.Equal(1, r.Errores.Obtener(1).Codigo)
    End Sub

    <Fact>
    Public Sub Presentar_Remito_posts_the_file_and_reads_its_validations()
        Dim f As String = Path.Combine(Carpeta(), "TB_30711111113_000001_001_20240601_000001.txt")
        ' Records: 01 header with the CUIT, two 02 remitos, and an 04 footer counting 2. Only the
        ' first remito has an 03 product line after it, and the test expects it accepted while the
        ' second is refused with code 2.
        File.WriteAllLines(f, {"01|30711111113",
            "02|20240601|91R000100000001|20240601|0800|E|0|||20111111112|CLIENTE SA|0|CALLE|100|||||1900|LA PLATA|B|||30711111113|EMPRESA SA|0|CALLE|1||||||1900|LA PLATA|B|||AAA111||R|150000",
            "03|123456|1|10|P1|PRODUCTO|UNIDADES|10",
            "02|20240601|91R000100000002|20240601|0800|E|0|||20111111112|CLIENTE SA|0|CALLE|100|||||1900|LA PLATA|B|||30711111113|EMPRESA SA|0|CALLE|1||||||1900|LA PLATA|B|||AAA111||R|150000",
            "04|2"})
        Dim re As New DALSATRA_FERemito_Electronico
        Dim r As DALSATRA_FERemito_Electronico_Respuesta = re.Presentar_Remito("30711111113", "cot5678", f)
        ' The returned object is the very instance kept in Remito_Respuesta, not a copy.
        Assert.Same(r, re.Remito_Respuesta)
        Dim c As DALSATRA_FERE_Comprobante = r.Comprobantes.Obtener(1)
        Assert.Equal("30711111113", c.CuitEmpresa)
        Assert.Equal(Path.GetFileName(f), c.NombreArchivo)
        Assert.Equal(2, c.Validaciones.Cantidad)
        Assert.True(c.Validaciones.Obtener(1).Procesado)
        Assert.Equal("91R000100000001", c.Validaciones.Obtener(1).NumeroUnico)
        Assert.NotEqual("", c.Validaciones.Obtener(1).COT)
        Assert.False(c.Validaciones.Obtener(2).Procesado)
        Assert.Equal(2, c.Validaciones.Obtener(2).Errores.Obtener(1).Codigo)
        Assert.Contains("<cuitEmpresa>30711111113</cuitEmpresa>", File.ReadAllText(re.Get_RespuestaFile(f)))

        r = re.Presentar_Remito("30711111113", "mala", f)
        Assert.Equal(0, r.Comprobantes.Cantidad)
        Assert.Equal(1, r.Errores.Obtener(1).Codigo)
    End Sub

    <Fact>
    Public Sub Presentar_Remito_parses_a_given_reply_without_posting()
        ' The file does not exist: posting it would fail.
        Dim f As String = Path.Combine(Carpeta(), "remito.txt")
        Dim xml As String = "<TBCOMPROBANTE><cuitEmpresa>30711111113</cuitEmpresa><numeroComprobante>77</numeroComprobante>" &
            "<nombreArchivo>remito.txt</nombreArchivo><codigoIntegridad>abc</codigoIntegridad><validacionesRemitos>" &
            "<remito><numeroUnico>1</numeroUnico><procesado>NO</procesado><errores><error><codigo>5</codigo><descripcion>uno</descripcion></error>" &
            "<error><codigo>6</codigo><descripcion>dos</descripcion></error></errores></remito></validacionesRemitos></TBCOMPROBANTE>"
        ' The reply string is passed by reference: it goes in as the reply XML, and the check
        ' after the call expects it replaced by a status message.
        Dim resp As String = xml
        Dim reg As New Registro
        Dim re As New DALSATRA_FERemito_Electronico With {.FE_Registro = reg}
        Dim c As DALSATRA_FERE_Comprobante = re.Presentar_Remito("u", "p", f, resp).Comprobantes.Obtener(1)
        ' After the call the reply string holds a status message, not the XML.
        Assert.Equal("Terminó de grabar en disco", resp)
        ' Even without posting, the given reply is written verbatim to the reply file.
        Assert.Equal(xml, File.ReadAllText(re.Get_RespuestaFile(f)))
        Assert.Equal("77", c.NumeroComprobante)
        Assert.Equal("dos", c.Validaciones.Obtener(1).Errores.Obtener(2).Descripcion)
        re.Salida_Serializar(xml, "Respuesta")
        ' Single requires exactly one entry. So parsing the given reply wrote nothing to the
        ' registry, and only the explicit Salida_Serializar call did.
        Assert.Equal(New Object() {"", "Respuesta", xml}, reg.Registros.Single())

        resp = "<TBCOMPROBANTE><cuitEmpresa>"
        ' Truncated XML makes parsing throw. The exception message begins with the reply text, and
        ' the file check after it shows the raw reply was saved before parsing.
        Dim e = Assert.Throws(Of System.Xml.XmlException)(Function() re.Presentar_Remito("u", "p", f, resp))
        Assert.StartsWith(e.Message, resp)
        Assert.Equal("<TBCOMPROBANTE><cuitEmpresa>", File.ReadAllText(re.Get_RespuestaFile(f)))
    End Sub
End Class
