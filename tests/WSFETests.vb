''' <summary>
''' Exercises DALSATRA_WSFE against the local server. Nuevo writes the proxy address into the
''' settings before building the object, so a test that changes the address must create a new
''' instance. Factura builds a type 1 voucher for a single number, where neto 100 plus VAT 21 gives
''' the accepted total of 121. One test reads the last number, authorizes the next one and checks
''' the saved request and response files. The other shows refusals coming back as resultado R,
''' motivo or RError, and an unreachable address raising DALSATRA_FEWS_Error after only the request
''' was saved.
''' </summary>
Public Class WSFETests
    ''' <summary>
    ''' A DALSATRA_WSFE whose proxy calls url: the proxy reads the setting when it is created, as
    ''' the calling program's config file would set it.
    ''' </summary>
    Private Shared Function Nuevo(ByVal url As String, ByVal dir As String) As DALSATRA_WSFE
        Global.DALSATRA.FE.My.MySettings.Default("GESFE_ar_gov_afip_wswhomo_Service") = url
        Return New DALSATRA_WSFE With {.Serializar = dir, .Cuit_Emisor = "20111111112", .Login_Ticket = Ticket("wsfe")}
    End Function

    Private Shared Function Factura(ByVal pto As Integer, ByVal nro As Long, ByVal total As Double) As FE_Comprobante
        Return New FE_Comprobante With {.Origen_Cuit = "20111111112", .ID = "1", .tipo_doc = 80, .nro_doc = 30711111113, .tipo_cbte = 1,
            .punto_vta = pto, .cbt_desde = nro, .cbt_hasta = nro, .imp_total = total, .imp_tot_conc = 0, .imp_neto = 100.0, .impto_liq = 21.0,
            .impto_liq_rni = 0, .imp_op_ex = 0, .fecha_cbte = New DateTime(2024, 3, 15)}
    End Function

    <Fact>
    Public Sub FE_Ultimo_Comprobante_and_FE_Procesar_CPBT_authorize_the_next_voucher()
        Dim dir As String = Carpeta()
        Dim w As DALSATRA_WSFE = Nuevo(Url & "wsfe/service.asmx", dir)
        Dim ult As WSFE.FERecuperaLastCMPResponse = w.FE_Ultimo_Comprobante(11, 1)
        Assert.Equal(0, ult.RError.percode)
        Assert.True(File.Exists(Path.Combine(dir, "FELastCMPtype.xml")))

        Dim r As WSFE.FEResponse = w.FE_Procesar_CPBT(Factura(11, ult.cbte_nro + 1, 121.0))
        Assert.Equal("A", r.FecResp.resultado)
        Dim d As WSFE.FEDetalleResponse = r.FedResp.Single()
        Assert.Equal("A", d.resultado)
        Assert.Matches("^\d{14}$", d.cae)
        Assert.Equal("20240325", d.fecha_vto)
        Assert.Equal(ult.cbte_nro + 1, d.cbt_desde)
        Assert.Contains("<fecha_cbte>20240315</fecha_cbte>", File.ReadAllText(Path.Combine(dir, "FERequest.xml")))
        Assert.Contains(d.cae, File.ReadAllText(Path.Combine(dir, "FEResponse.xml")))
        Assert.Equal(ult.cbte_nro + 1, w.FE_Ultimo_Comprobante(11, 1).cbte_nro)
        Assert.Contains(">" & (ult.cbte_nro + 1) & "</cbte_nro>", File.ReadAllText(Path.Combine(dir, "FERecuperaLastCMPResponse.xml")))
    End Sub

    <Fact>
    Public Sub Refusals_come_back_in_the_answer_and_failures_as_errors()
        Dim w As DALSATRA_WSFE = Nuevo(Url & "wsfe/service.asmx", Carpeta())
        ' A number that does not follow on, or amounts that do not add up: resultado R with its motivo.
        Dim d As WSFE.FEDetalleResponse = w.FE_Procesar_CPBT(Factura(12, 2, 121.0)).FedResp.Single()
        Assert.Equal("R", d.resultado)
        Assert.Contains("desde", d.motivo)
        Dim r As WSFE.FEResponse = w.FE_Procesar_CPBT(Factura(12, 1, 120.0))
        Assert.Equal("R", r.FecResp.resultado)
        Assert.Contains("imp_total", r.FedResp.Single().motivo)
        Assert.Equal(0, w.FE_Ultimo_Comprobante(12, 1).cbte_nro)
        ' A ticket for another service is refused in RError.
        w.Login_Ticket = Ticket("wsfex")
        Assert.Equal(1000, w.FE_Ultimo_Comprobante(12, 1).RError.percode)
        Assert.Null(w.FE_Procesar_CPBT(Factura(12, 1, 121.0)).FedResp)

        ' The service cannot be reached: the error, and only the request is saved.
        Dim dir As String = Carpeta()
        w = Nuevo("http://127.0.0.1:1/wsfe/service.asmx", dir)
        Assert.IsType(Of Net.WebException)(Assert.Throws(Of DALSATRA_FEWS_Error)(Function() w.FE_Ultimo_Comprobante(12, 1)).Error_Original)
        Assert.IsType(Of Net.WebException)(Assert.Throws(Of DALSATRA_FEWS_Error)(Function() w.FE_Procesar_CPBT(Factura(12, 1, 121.0))).Error_Original)
        Assert.True(File.Exists(Path.Combine(dir, "FERequest.xml")))
        Assert.False(File.Exists(Path.Combine(dir, "FEResponse.xml")))
    End Sub
End Class
