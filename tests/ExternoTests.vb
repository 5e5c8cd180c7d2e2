Public Class ExternoTests
    ''' <summary>
    ''' A folder holding the external tool, its library and its config file, pointed at the stand-in.
    ''' </summary>
    Private Shared Function Herramienta() As String
        Dim d As String = Carpeta()
        For Each f As String In {"DALSATRA.FE.Tools.exe", "DALSATRA.FE.dll"}
            ' File.Copy without overwrite throws if the file already exists, so the folder must
            ' not hold the tool yet.
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, f), Path.Combine(d, f))
        Next
        Dim cfg As XDocument = XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DALSATRA.FE.Tools.exe.config"))
        ' This assumes the WS_URL entry is the first add element of appSettings, since only that
        ' one is rewritten.
        cfg.Root.Element("appSettings").Element("add").SetAttributeValue("value", Url & "wsfev1/service.asmx")
        ' Single throws unless the config has exactly one value element, so the presentarRemitos
        ' address must be the only applicationSettings value.
        cfg.Descendants("value").Single().Value = Url & "TransporteBienes/SeguridadCliente/presentarRemitos.do"
        cfg.Save(Path.Combine(d, "DALSATRA.FE.Tools.exe.config"))
        Return d
    End Function

    Private Shared Function Servicio(ByVal dir As String, ByVal reg As Registro) As DALSATRA_WSFEV1
        Dim fe As New DALSATRA_WSFEV1 With {.Cuit_Emisor = "20111111112", .Serializar = dir, .Serializar_Head = "E X", .FE_Registro = reg, .Path_Externo = Herramienta()}
        fe.WS_URL = Url & "wsfev1/service.asmx"
        fe.Login_Ticket = Ticket("wsfe")
        Return fe
    End Function

    <Fact>
    Public Sub FE_Procesar_CPBT_externo_authorizes_through_the_tool()
        Dim reg As New Registro
        Dim fe As DALSATRA_WSFEV1 = Servicio(Carpeta(), reg)
        Dim nro As Integer = 0
        ' nro comes back holding the last authorized number, so the new voucher takes the next
        ' one.
        fe.FE_Ultimo_Comprobante(7, 6, nro)
        ' The amounts agree: neto 100 plus IVA 21 gives total 121, and the single IVA entry
        ' carries the same base and amount.
        Dim c As New FE_Comprobante With {.Origen_Cuit = "20111111112", .Cbte_nro = nro + 1, .Concepto = 1, .tipo_doc = 96, .nro_doc = 30111222, .tipo_cbte = 6,
            .punto_vta = 7, .imp_neto = 100, .imp_iva = 21, .imp_total = 121, .Imp_moneda_Id = "PES", .Imp_moneda_ctz = 1, .fecha_cbte = New Date(2024, 5, 2),
            .Condicion_IVA_Receptor_Id = 5, .CanMisMonExt = "N", .Alic_IVA = New List(Of Object) From {New IvaEntrada With {.id = 5, .BaseImp = 100, .Importe = 21}},
            .Tributos = New List(Of Object), .Opcionales = New List(Of Object), .Comprobantes_asociados = New List(Of Object)}
        Dim r As WSFEv1.FECAEResponse = fe.FE_Procesar_CPBT_externo(c)
        Assert.Equal("A", r.FeCabResp.Resultado)
        Assert.Matches("^\d{14}$", r.FeDetResp(0).CAE)
        ' The response entry is the last one written; field 1 names it, field 2 holds the text
        ' with the CAE, and field 5 the result.
        Dim reg_resp As Object() = reg.Registros.Last()
        Assert.Equal("CPBTv1_Respuesta", reg_resp(1))
        Assert.Contains(r.FeDetResp(0).CAE, CStr(reg_resp(2)))
        Assert.Equal("A", reg_resp(5))
        ' The last number has moved to nro + 1, which shows that the tool's authorization reached
        ' the service.
        Assert.Equal(nro + 1, fe.FE_Ultimo_Comprobante(7, 6, nro).CbteNro)

        ' Without the tool, the response an earlier run left for this voucher is not taken.
        fe.Path_Externo = Carpeta()
        Assert.Null(fe.FE_Procesar_CPBT_externo(c))
    End Sub

    <Fact>
    Public Sub FE_Ejecutar_Externo_gives_the_tool_exit_code()
        Dim fe As DALSATRA_WSFEV1 = Servicio(Carpeta(), Nothing)
        ' No saved voucher 99 in Serializar: the tool fails.
        Assert.Equal(1, fe.FE_Ejecutar_Externo(99))
        fe.Path_Externo = Carpeta()
        ' A missing tool gives -1, which differs from the 1 a tool that runs and fails returns.
        Assert.Equal(-1, fe.FE_Ejecutar_Externo(99))

        ' A tool that writes more than a pipe holds to both streams still runs to its end.
        fe.Path_Externo = Carpeta()
        ' The replacement tool is a shell script, so this part of the test needs a system with sh
        ' and chmod.
        File.WriteAllText(Path.Combine(fe.Path_Externo, "DALSATRA.FE.Tools.exe"), "#!/bin/sh" & vbLf & "yes salida | head -c 300000" & vbLf & "yes error | head -c 300000 >&2" & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & Path.Combine(fe.Path_Externo, "DALSATRA.FE.Tools.exe")).WaitForExit()
        Dim re As New DALSATRA_FERemito_Electronico With {.Path_Externo = fe.Path_Externo}
        ' Wait returns false after 30 s. A caller that blocks on an unread pipe then shows up as a
        ' failed assertion instead of stalling the run, and the exit code itself is not checked
        ' here.
        Assert.True(Threading.Tasks.Task.Run(Function() fe.FE_Ejecutar_Externo(99)).Wait(30000))
        Assert.True(Threading.Tasks.Task.Run(Function() re.FE_Ejecutar_Externo("u", "p", "a.txt")).Wait(30000))
    End Sub

    <Fact>
    Public Sub Presentar_Remito_Externo_reads_the_reply_the_tool_leaves()
        Dim re As New DALSATRA_FERemito_Electronico With {.Path_Externo = Herramienta()}
        ' A folder whose name holds a space reaches the tool whole.
        Dim f As String = Path.Combine(Directory.CreateDirectory(Path.Combine(Carpeta(), "con espacio")).FullName, "TB_30711111113_000001_001_20240601_000009.txt")
        File.WriteAllLines(f, {"01|30711111113",
            "02|20240601|91R000100000009|20240601|0800|E|0|||20111111112|CLIENTE SA|0|CALLE|100|||||1900|LA PLATA|B|||30711111113|EMPRESA SA|0|CALLE|1||||||1900|LA PLATA|B|||AAA111||R|150000",
            "03|123456|1|10|P1|PRODUCTO|UNIDADES|10", "04|1"})
        Dim resp As String = ""
        Dim r As DALSATRA_FERemito_Electronico_Respuesta = re.Presentar_Remito_Externo("30711111113", "cot5678", f, resp)
        ' The reply string is filled by reference with a status message once the tool's reply is
        ' read.
        Assert.Equal("Terminó de grabar en disco", resp)
        Assert.Same(r, re.Remito_Respuesta)
        Assert.True(r.Comprobantes.Obtener(1).Validaciones.Obtener(1).Procesado)
        Assert.NotEqual("", r.Comprobantes.Obtener(1).Validaciones.Obtener(1).COT)

        ' Without the tool no reply file appears: an empty reply, and Remito_Respuesta stays.
        re.Path_Externo = Carpeta()
        resp = ""
        ' The reply is empty rather than Nothing, and the reply string stays "".
        Dim vacio = re.Presentar_Remito_Externo("30711111113", "cot5678", Path.Combine(Carpeta(), "otro.txt"), resp)
        Assert.Equal(0, vacio.Comprobantes.Cantidad)
        Assert.Equal("", resp)
        Assert.Same(r, re.Remito_Respuesta)
        ' Nor is the reply an earlier run left for the same file taken.
        Assert.Equal(0, re.Presentar_Remito_Externo("30711111113", "cot5678", f, resp).Comprobantes.Cantidad)
        Assert.Equal("", resp)
    End Sub
End Class
