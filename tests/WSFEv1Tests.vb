Imports System.Globalization

''' <summary>
''' The calling program's voucher entries: VAT rate, tax, optional field and associated voucher.
''' </summary>
Public Class IvaEntrada
    Public id As Integer
    Public BaseImp As Double
    Public Importe As Double
End Class

Public Class TributoEntrada
    Public Id As Short
    Public Desc As String
    Public BaseImp As Double
    Public Alic As Double
    Public Importe As Double
End Class

Public Class OpcionalEntrada
    Public id As String
    Public Valor As String
End Class

Public Class AsociadoEntrada
    Public CBte_tipo As Integer
    Public Cbte_punto_vta As Integer
    Public Cbte_nro As Long
    Public Cbte_Fecha As Date
    ''' <summary>
    ''' Here the CUIT is a String, whereas ExpoAsociado holds it as a Long.
    ''' </summary>
    Public Cbte_Cuit As String
End Class

Public Class WSFEv1Tests
    Private Const Cuit As String = "20111111112"
    ''' <summary>
    ''' A "wsfe" ticket is fetched once for the class and shared by every instance that Servicio
    ''' builds.
    ''' </summary>
    Private Shared ReadOnly TA As FE_LoginTicket = Servicios.Ticket("wsfe")

    Private Shared Function Servicio(Optional ByVal reg As Registro = Nothing, Optional ByVal dir As String = "") As DALSATRA_WSFEV1
        ' Serializar_Head prefixes the trace file names, so a request for voucher 7 is written as
        ' "FE7_CPBTv1_Pedido.xml". The recorder gets entries only when reg is given.
        Dim fe As New DALSATRA_WSFEV1 With {.Cuit_Emisor = Cuit, .FE_Registro = reg, .Serializar = dir, .Serializar_Head = "FE"}
        fe.WS_URL = Url & "wsfev1/service.asmx"
        fe.Login_Ticket = TA
        Return fe
    End Function

    ''' <summary>
    ''' The next Factura A of the point of sale: 1000 net, 21% VAT, a 3% tax, an optional field
    ''' and an associated voucher.
    ''' </summary>
    Private Shared Function Factura(ByVal fe As DALSATRA_WSFEV1, ByVal pto As Integer) As FE_Comprobante
        Dim nro As Integer = 0
        ' nro receives, by reference, the last number for voucher type 1 at this point of sale.
        fe.FE_Ultimo_Comprobante(pto, 1, nro)
        ' The amounts add up as follows: net 1000, plus VAT at 21% of 1000 (210), plus the 3% tax
        ' (30), gives 1240. A test that changes imp_total or the number breaks exactly one of
        ' these rules.
        Return New FE_Comprobante With {.Origen_Cuit = Cuit, .Cbte_nro = nro + 1, .Concepto = 1, .tipo_doc = 80, .nro_doc = 30500010912L, .tipo_cbte = 1,
            .punto_vta = pto, .imp_neto = 1000, .imp_iva = 210, .imp_trib = 30, .imp_total = 1240, .Imp_moneda_Id = "PES", .Imp_moneda_ctz = 1,
            .fecha_cbte = New Date(2024, 3, 15), .Condicion_IVA_Receptor_Id = 1, .CanMisMonExt = "N",
            .Alic_IVA = New List(Of Object) From {New IvaEntrada With {.id = 5, .BaseImp = 1000, .Importe = 210}},
            .Tributos = New List(Of Object) From {New TributoEntrada With {.Id = 2, .Desc = "IIBB", .BaseImp = 1000, .Alic = 3, .Importe = 30}},
            .Opcionales = New List(Of Object) From {New OpcionalEntrada With {.id = "2101", .Valor = "0000003100012345678901"}},
            .Comprobantes_asociados = New List(Of Object) From {New AsociadoEntrada With {.CBte_tipo = 91, .Cbte_punto_vta = 1, .Cbte_nro = 10, .Cbte_Fecha = New Date(2024, 3, 1), .Cbte_Cuit = "30500010912"}}}
    End Function

    <Fact>
    Public Sub FE_Procesar_CPBT_authorizes_and_traces()
        Dim dir As String = Carpeta()
        Dim reg As New Registro
        Dim fe As DALSATRA_WSFEV1 = Servicio(reg, dir)
        Dim c As FE_Comprobante = Factura(fe, 1)
        Dim r As WSFEv1.FECAEResponse = fe.FE_Procesar_CPBT(c)
        Assert.Equal("A", r.FeCabResp.Resultado)
        ' The collection helpers index from 1, whereas FeDetResp and Observaciones are arrays
        ' indexed from 0.
        Dim det As WSFEv1.FECAEDetResponse = fe.Obtener_Collection_FECAEDetResponse(r)(1)
        Assert.Matches("^\d{14}$", det.CAE)
        ' CAEFchVto is ten days after fecha_cbte.
        Assert.Equal("20240325", det.CAEFchVto)
        Assert.Equal(CInt(c.Cbte_nro), fe.Obtener_Campo_DETRESP_CBTEDESDE(det))
        Assert.Equal(0, fe.Obtener_Collection_Observaciones(det).Count)
        Assert.Equal(0, fe.Obtener_Collection_Errors(r).Count)

        Dim nro As Integer = 0
        ' The response carries CbteNro, and the same call also sets nro by reference.
        Assert.Equal(CLng(c.Cbte_nro), fe.FE_Ultimo_Comprobante(1, 1, nro).CbteNro)
        Assert.Equal(CInt(c.Cbte_nro), nro)
        Assert.Contains(fe.FE_Obtener_PtosVenta().ResultGet, Function(p) p.Nro = 1)

        ' Traces: Serializar_Head and number name the files; the recorder gets the six arguments.
        Dim pedido As String = File.ReadAllText(Path.Combine(dir, "FE" & c.Cbte_nro & "_CPBTv1_Pedido.xml"))
        Assert.Contains("<CondicionIVAReceptorId>1</CondicionIVAReceptorId>", pedido)
        Assert.Contains("<Opcional>", pedido)
        ' The associated voucher's Cbte_Fecha is sent as a yyyyMMdd CbteFch.
        Assert.Contains("<CbteFch>20240301</CbteFch>", pedido)
        ' Single requires exactly one response entry. Element 2 holds the response text, element 3
        ' the voucher object itself, and element 4 the service name; element 5 is the result, as
        ' the XML test checks.
        Dim resp As Object() = reg.Registros.Single(Function(x) x(1).Equals("CPBTv1_Respuesta"))
        Assert.Equal(6, resp.Length)
        Assert.Same(c, resp(3))
        Assert.Equal("WSFEV1", resp(4))
        Assert.Contains(det.CAE, CStr(resp(2)))
    End Sub

    <Fact>
    Public Sub FE_Procesar_CPBT_rejects_a_wrong_total_or_number()
        Dim fe As DALSATRA_WSFEV1 = Servicio()
        ' Point of sale 2 is used only by this test, so the last number at that point stays 0
        ' throughout.
        Dim c As FE_Comprobante = Factura(fe, 2)
        ' A total of 1250 against the 1240 the amounts give is not an exception. The detail comes
        ' back with Resultado "R" and observation 10048.
        c.imp_total = 1250
        Dim det As WSFEv1.FECAEDetResponse = fe.FE_Procesar_CPBT(c).FeDetResp(0)
        Assert.Equal("R", det.Resultado)
        Assert.Equal(10048, fe.Obtener_Collection_Observaciones(det)(1).Code)

        c = Factura(fe, 2)
        ' Skipping one number gives observation 10016, and the header result is also "R".
        c.Cbte_nro += 1
        Dim r As WSFEv1.FECAEResponse = fe.FE_Procesar_CPBT(c)
        Assert.Equal("R", r.FeCabResp.Resultado)
        Assert.Equal(10016, r.FeDetResp(0).Observaciones(0).Code)
        ' Neither attempt authorized anything, so the last number at point 2 is still 0.
        Assert.Equal(0, fe.FE_Ultimo_Comprobante(2, 1, 0).CbteNro)
    End Sub

    <Fact>
    Public Sub FE_Procesar_CPBT_maps_its_errors()
        Dim reg As New Registro
        Dim fe As DALSATRA_WSFEV1 = Servicio(reg)
        Dim c As FE_Comprobante = Factura(fe, 3)
        ' A document number that is not numeric raises DALSATRA_FEWS_Error with
        ' GESFE_ErrWS_DNI_CUIT, and the recorder gets an "ERROR" entry.
        c.nro_doc = "sin numero"
        Dim e = Assert.Throws(Of DALSATRA_FEWS_Error)(Function() fe.FE_Procesar_CPBT(c))
        Assert.Equal(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_DNI_CUIT, e.Error_Code)
        Assert.Contains(reg.Registros, Function(x) x(1).Equals("ERROR"))

        fe.WS_URL = "http://127.0.0.1:1/wsfev1/service.asmx"
        ' The voucher is built through a fresh, reachable instance so that Factura's own
        ' FE_Ultimo_Comprobante succeeds. Only fe points at the unreachable URL, and the
        ' WebException is kept in Error_Original.
        e = Assert.Throws(Of DALSATRA_FEWS_Error)(Function() fe.FE_Procesar_CPBT(Factura(Servicio(), 3)))
        Assert.Equal(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Conectividad, e.Error_Code)
        Assert.IsAssignableFrom(Of Net.WebException)(e.Error_Original)
    End Sub

    <Fact>
    Public Sub FE_Procesar_CPBT_XML_authorizes_the_serialized_request()
        Dim dir As String = Carpeta()
        Dim reg As New Registro
        Dim fe As DALSATRA_WSFEV1 = Servicio(reg, dir)
        Dim c As FE_Comprobante = Factura(fe, 4)
        ' With True, the call returns Nothing and authorizes nothing, so the last number at point
        ' 4 stays 0. The request file is still written in dir.
        Assert.Null(fe.FE_Procesar_CPBT_Serializado(c, True))
        Assert.Equal(0, fe.FE_Ultimo_Comprobante(4, 1, 0).CbteNro)

        ' Another instance, with no ticket of its own, works from the files alone.
        Dim otro As New DALSATRA_WSFEV1 With {.Serializar = dir, .Serializar_Head = "FE", .FE_Registro = reg}
        otro.WS_URL = fe.WS_URL
        Dim r As WSFEv1.FECAEResponse = otro.FE_Procesar_CPBT_XML(c.Cbte_nro)
        Assert.Equal("A", r.FeCabResp.Resultado)
        Assert.Equal(CLng(c.Cbte_nro), fe.FE_Ultimo_Comprobante(4, 1, 0).CbteNro)
        Dim resp As Object() = reg.Registros.Single(Function(x) x(1).Equals("CPBTv1_Respuesta"))
        Assert.Equal("A", resp(5))
    End Sub

    <Fact>
    Public Sub FE_Comprobantes_Anteriores_write_back_the_authorized_voucher()
        ' The es-AR culture formats numbers and dates differently from the service's strings. The
        ' Finally block restores the original culture.
        Dim cultura As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("es-AR")
        Try
            Dim fe As DALSATRA_WSFEV1 = Servicio()
            Dim c As FE_Comprobante = Factura(fe, 5)
            Dim det As WSFEv1.FECAEDetResponse = fe.FE_Procesar_CPBT(c).FeDetResp(0)
            Dim nro As Integer = c.Cbte_nro

            ' The overload without a voucher returns the response; its CodAutorizacion is the CAE.
            Assert.Equal(det.CAE, fe.FE_Comprobantes_Anteriores(Cuit, 1, 5, nro).ResultGet.CodAutorizacion)

            ' In the String overload, sId and sCae both receive the CAE, and sVenc receives
            ' CAEFchVto unchanged.
            Dim sId As String = "", sCae As String = "", sVenc As String = ""
            Dim v As Object = New FE_Comprobante
            fe.FE_Comprobantes_Anteriores(Cuit, 1, 5, nro, v, sId, sCae, sVenc)
            Assert.Equal({det.CAE, det.CAE, det.CAEFchVto}, {sId, sCae, sVenc})
            ' The write-back sets fecha_cbte, type, point of sale and the Long number on the
            ' object passed in.
            Assert.Equal({New Date(2024, 3, 15), 1, 5, CObj(CLng(nro))}, {v.fecha_cbte, v.tipo_cbte, v.punto_vta, v.Cbte_nro})

            Dim id As Long, cae As Long, venc As Date
            Dim x As Object = New FE_Comprobante
            ' FE_Comprobantes_Anterioresx returns typed values: id and cae both become the numeric
            ' CAE, and venc becomes a Date ten days after the voucher date.
            Dim resp = fe.FE_Comprobantes_Anterioresx(Cuit, 1, 5, nro, x, id, cae, venc)
            Assert.Equal(1240.0, resp.ResultGet.ImpTotal)
            Assert.Equal(CLng(det.CAE), cae)
            Assert.Equal(cae, id)
            Assert.Equal(New Date(2024, 3, 25), venc)
            Assert.Equal(New Date(2024, 3, 15), x.fecha_cbte)

            ' Not found: codes come back 0 and the due date stays as it was.
            Assert.Null(fe.FE_Comprobantes_Anterioresx(Cuit, 1, 5, nro + 1, Nothing, id, cae, venc).ResultGet)
            Assert.Equal({0L, 0L}, {id, cae})
            Assert.Equal(New Date(2024, 3, 25), venc)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
    End Sub

    <Fact>
    Public Sub FE_Obtener_Tipos_give_the_parameter_tables()
        Dim fe As DALSATRA_WSFEV1 = Servicio()
        Assert.Contains(fe.FE_Obtener_TiposCbte().ResultGet, Function(t) t.Id = 1 AndAlso t.Desc = "Factura A")
        ' The VAT rate Id is compared as the string "5", while the document type Id is compared as
        ' the number 80.
        Assert.Contains(fe.FE_Obtener_TiposIVA().ResultGet, Function(t) t.Id = "5" AndAlso t.Desc = "21%")
        Assert.Contains(fe.FE_Obtener_TiposMonedas().ResultGet, Function(t) t.Id = "DOL")
        Assert.Contains(fe.FE_Obtener_TiposDoc().ResultGet, Function(t) t.Id = 80 AndAlso t.Desc = "CUIT")
        Assert.Contains(fe.FE_Obtener_TiposTributos().ResultGet, Function(t) t.Id = 99)
        Assert.Contains(fe.FE_Obtener_TiposOpcional().ResultGet, Function(t) t.Id = "2101")
    End Sub

    <Fact>
    Public Sub FE_Obtener_Opcionales_raises_before_calling()
        Dim reg As New Registro
        Dim fe As DALSATRA_WSFEV1 = Servicio(reg)
        ' FE_Obtener_Opcionales raises GESFE_ErrWS_Generico. The recorder's ERROR entry includes
        ' the original exception's message.
        Dim e = Assert.Throws(Of DALSATRA_FEWS_Error)(Function() fe.FE_Obtener_Opcionales())
        Assert.Equal(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Generico, e.Error_Code)
        Assert.Contains(reg.Registros, Function(x) x(1).Equals("ERROR") AndAlso CStr(x(2)).Contains(e.Error_Original.Message))
    End Sub

    <Fact>
    Public Sub FE_Obtener_Cotizacion_today_and_on_a_date()
        Dim fe As DALSATRA_WSFEV1 = Servicio()
        Dim r As WSFEv1.FECotizacionResponse = fe.FE_Obtener_Cotizacion("DOL")
        Assert.True(r.ResultGet.MonCotiz > 0)
        Assert.Equal(Today.ToString("yyyyMMdd"), r.ResultGet.FchCotiz)
        ' When a date is given, FchCotiz is that date in yyyyMMdd form instead of today's date.
        Assert.Equal("20240315", fe.FE_Obtener_Cotizacion2("060", New Date(2024, 3, 15)).ResultGet.FchCotiz)
        ' An unknown currency is not an exception: ResultGet is Nothing and the first error has
        ' code 600.
        r = fe.FE_Obtener_Cotizacion("XXX")
        Assert.Null(r.ResultGet)
        Assert.Equal(600, r.Errors(0).Code)
    End Sub

    <Fact>
    Public Sub FE_Obtener_Ping_answers_and_reports_an_unreachable_service()
        Dim fe As DALSATRA_WSFEV1 = Servicio()
        Assert.Equal("Auth: OK - App: OK - DB: OK", fe.FE_Obtener_Ping().ToString())
        fe.WS_URL = "http://127.0.0.1:1/wsfev1/service.asmx"
        ' An unreachable service does not throw. ToString reports NO for all three parts, FE_Error
        ' is True and a message is set.
        Dim p As FE_Ping_Response = fe.FE_Obtener_Ping()
        Assert.Equal("Auth: NO - App: NO - DB: NO", p.ToString())
        Assert.True(p.FE_Error)
        Assert.NotEmpty(CStr(p.FE_Error_Mensaje))
    End Sub

    <Fact>
    Public Sub FE_Obtener_CAEA_for_each_half_of_a_period()
        Dim fe As DALSATRA_WSFEV1 = Servicio()
        ' The period is yyyyMM. Half 2 runs from day 16 to the month's last day, and half 1 starts
        ' on day 1.
        Dim r As WSFEv1.FECAEAGetResponse = fe.FE_Obtener_CAEA(202405, 2)
        Assert.Matches("^\d{14}$", r.ResultGet.CAEA)
        Assert.Equal({"20240516", "20240531"}, {r.ResultGet.FchVigDesde, r.ResultGet.FchVigHasta})
        Assert.Equal("20240501", fe.FE_Obtener_CAEA(202405, 1).ResultGet.FchVigDesde)
        ' Asking again for the same period and half returns the same CAEA.
        Assert.Equal(r.ResultGet.CAEA, fe.FE_Obtener_CAEA(202405, 2).ResultGet.CAEA)
        ' Month 13 gives no ResultGet, and half 3 comes back with Errors.
        Assert.Null(fe.FE_Obtener_CAEA(202413, 1).ResultGet)
        Assert.NotEmpty(fe.FE_Obtener_CAEA(202405, 3).Errors)
    End Sub

    <Fact>
    Public Sub Guardar_Log_writes_only_with_Logging_on()
        Dim log As String = Path.Combine(Carpeta(), "fnc.txt")
        ' LogFile alone writes nothing; with Logging still off, "nada" never reaches the file.
        Dim fe As New DALSATRA_WSFEV1 With {.LogFile = log}
        fe.Guardar_Log("nada")
        Assert.False(File.Exists(log))
        fe.Logging = 1
        fe.Guardar_Log("uno")
        ' The whole file is "uno", one line break and "dos", with nothing after "dos".
        fe.Guardar_Log("dos", False)
        Assert.Equal("uno" & vbNewLine & "dos", File.ReadAllText(log))
    End Sub
End Class
