''' <summary>
''' Stand-in for AFIP's fiscal bonds service WSBFEv1, also served on the path of the older WSBFE:
''' for tickets its WSAA issued for wsbfe and the CUIT they name, it authorizes the next number of
''' each CUIT, point of sale and voucher type when the totals add up (CAE and due date), answers
''' the last number, the vouchers it authorized, the NCM codes and the optional data types, and
''' BFEDummy. Refusals come back in BFEErr, as the real service answers them.
''' </summary>
Public Class Wsbfe
    Public Shared ReadOnly Ns As XNamespace = "http://ar.gov.afip.dif.bfev1/"

    ''' <summary>
    ''' NCM code, description, note.
    ''' </summary>
    Private Shared ReadOnly NCM As String()() = {
        New String() {"8471.30.12", "Maquinas automaticas para procesamiento de datos, portatiles", "Bien de capital"},
        New String() {"8517.12.31", "Telefonos celulares portatiles", "Bien de capital"},
        New String() {"8703.23.10", "Vehiculos automoviles de cilindrada entre 1500 y 3000 cm3", ""}
    }

    ''' <summary>
    ''' Optional data id, description.
    ''' </summary>
    Private Shared ReadOnly Opcionales As String()() = {
        New String() {"1", "Numero de proyecto"},
        New String() {"2", "Resolucion de beneficio"}
    }

    ''' <summary>
    ''' The vouchers authorized, by "CUIT|point of sale|type"; the number of each is its position + 1.
    ''' </summary>
    Private Shared ReadOnly Cbtes As New Dictionary(Of String, List(Of XElement))

    Private Shared lCae As Long = 75000000000000

    Public Shared Function Atender(ByVal op As XElement) As XElement
        If op.Name.LocalName = "BFEDummy" Then Return Respuesta(op, E("AppServer", "OK"), E("DbServer", "OK"), E("AuthServer", "OK"))
        ' Every other operation carries the ticket in its first parameter (Auth or auth).
        Dim auth As XElement = op.Elements().FirstOrDefault()
        Dim cuit As Long = Server.Numero(auth, "Cuit")
        Dim rechazo As String = If(cuit = 0, "Cuit no informada", Wsaa.Rechazo(Server.Texto(auth, "Token"), Server.Texto(auth, "Sign"), "wsbfe", cuit))
        If rechazo IsNot Nothing Then Return Respuesta(op, Err(1000, rechazo))
        Dim cmp As XElement = Server.Child(op, "Cmp")
        Select Case op.Name.LocalName
            Case "BFEAuthorize" : Return Autorizar(op, cuit, cmp)
            Case "BFEGetLast_CMP"
                Dim l As List(Of XElement) = Lista(cuit, Server.Texto(auth, "Pto_venta"), Server.Texto(auth, "Tipo_cbte"))
                SyncLock Cbtes
                    Dim r As New XElement(Ns + "BFEResult_LastCMP", E("Cbte_nro", l.Count))
                    If l.Count > 0 Then r.Add(E("Cbte_fecha", Server.Texto(l.Last(), "Fecha_cbte_orig")))
                    Return Respuesta(op, r, Err(0, "OK"))
                End SyncLock
            Case "BFEGetCMP"
                Dim l As List(Of XElement) = Lista(cuit, Server.Texto(cmp, "Punto_vta"), Server.Texto(cmp, "Tipo_cbte"))
                Dim n As Long = Server.Numero(cmp, "Cbte_nro")
                SyncLock Cbtes
                    If n < 1 OrElse n > l.Count Then Return Respuesta(op, Err(1050, "No existe el comprobante solicitado"))
                    Return Respuesta(op, New XElement(l(n - 1)), Err(0, "OK"))
                End SyncLock
            Case "BFEGetPARAM_NCM"
                Return Respuesta(op, E("BFEResultGet", NCM.Select(Function(x) E("ClsBFEResponse_NCM", E("NCM_Codigo", x(0)), E("NCM_Ds", x(1)), E("NCM_Nota", x(2)), E("NCM_vig_desde", "20100101"), E("NCM_vig_hasta", "NULL")))), Err(0, "OK"))
            Case "BFEGetPARAM_Tipo_Opc"
                Return Respuesta(op, E("BFEResultGet", Opcionales.Select(Function(x) E("ClsBFEResponse_Opc", E("Opc_Id", x(0)), E("Opc_Ds", x(1)), E("Opc_vig_desde", "20100101"), E("Opc_vig_hasta", "NULL")))), Err(0, "OK"))
        End Select
        Throw New Fault("Client", "Operacion no soportada: " & op.Name.LocalName)
    End Function

    ''' <summary>
    ''' Approves the voucher when its number is the next one and Imp_total is both the sum of the
    ''' amounts and the items' totals plus the taxes outside the items.
    ''' </summary>
    Private Shared Function Autorizar(ByVal op As XElement, ByVal cuit As Long, ByVal cmp As XElement) As XElement
        Dim l As List(Of XElement) = Lista(cuit, Server.Texto(cmp, "Punto_vta"), Server.Texto(cmp, "Tipo_cbte"))
        Dim otros As Double = Server.Importe(cmp, "Imp_perc") + Server.Importe(cmp, "Imp_iibb") + Server.Importe(cmp, "Imp_perc_mun") + Server.Importe(cmp, "Imp_internos")
        Dim suma As Double = Server.Importe(cmp, "Imp_tot_conc") + Server.Importe(cmp, "Imp_neto") + Server.Importe(cmp, "Impto_liq") + Server.Importe(cmp, "Impto_liq_rni") + Server.Importe(cmp, "Imp_op_ex") + otros
        Dim items As IEnumerable(Of XElement) = If(Server.Child(cmp, "Items")?.Elements(), Enumerable.Empty(Of XElement)())
        Dim total As Double = Server.Importe(cmp, "Imp_total")
        If Math.Abs(total - suma) > 0.01 OrElse Math.Abs(total - otros - items.Sum(Function(i) Server.Importe(i, "Imp_total"))) > 0.01 Then
            Return Respuesta(op, Err(1020, "Imp_total no coincide con la suma de los importes ni de los items"))
        End If
        Dim hoy As String = DateTime.Today.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
        Dim venc As String = DateTime.Today.AddDays(10).ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
        Dim r As XElement
        SyncLock Cbtes
            If Server.Numero(cmp, "Cbte_nro") <> l.Count + 1 Then Return Respuesta(op, Err(1015, "Cbte_nro debe ser " & (l.Count + 1)))
            lCae += 1
            r = New XElement(Ns + "BFEResultGet", Copia(cmp, "Id"), E("Cuit", cuit),
                Copia(cmp, "Tipo_doc", "Nro_doc", "Tipo_cbte", "Punto_vta", "Cbte_nro", "Imp_total", "Imp_tot_conc", "Imp_neto", "Impto_liq", "Impto_liq_rni",
                      "Imp_op_ex", "Imp_perc", "Imp_iibb", "Imp_perc_mun", "Imp_internos", "Imp_moneda_Id", "Imp_moneda_ctz"),
                E("Fecha_cbte_orig", Server.Texto(cmp, "Fecha_cbte")), E("Fecha_cbte_cae", hoy), Copia(cmp, "Fecha_vto_pago"),
                E("Fch_venc_Cae", venc), E("Cae", lCae), E("Resultado", "A"), E("Obs", ""), Copia(cmp, "Opcionales", "Items", "CbtesAsoc"))
            l.Add(r)
        End SyncLock
        Return Respuesta(op, New XElement(Ns + "BFEResultAuth", Copia(r, "Id", "Cuit", "Tipo_cbte", "Punto_vta", "Cbte_nro"), E("Fch_cbte", Server.Texto(cmp, "Fecha_cbte")),
                                          Copia(r, "Cae", "Fch_venc_Cae", "Resultado", "Obs")), Err(0, "OK"))
    End Function

    Private Shared Function Lista(ByVal cuit As Long, ByVal pto As String, ByVal tipo As String) As List(Of XElement)
        Dim k As String = cuit & "|" & Val(pto) & "|" & Val(tipo)
        SyncLock Cbtes
            If Not Cbtes.ContainsKey(k) Then Cbtes(k) = New List(Of XElement)
            Return Cbtes(k)
        End SyncLock
    End Function

    ''' <summary>
    ''' The operation's reply: OpResponse/OpResult holding the given elements.
    ''' </summary>
    Private Shared Function Respuesta(ByVal op As XElement, ByVal ParamArray contenido As Object()) As XElement
        Return New XElement(Ns + (op.Name.LocalName & "Response"), New XElement(Ns + (op.Name.LocalName & "Result"), contenido))
    End Function

    Private Shared Function Err(ByVal code As Integer, ByVal msg As String) As XElement
        Return E("BFEErr", E("ErrCode", code), E("ErrMsg", msg))
    End Function

    Private Shared Function E(ByVal name As String, ByVal ParamArray contenido As Object()) As XElement
        Return New XElement(Ns + name, contenido)
    End Function

    ''' <summary>
    ''' Copies of the children of e with these names, in this order (those present).
    ''' </summary>
    Private Shared Function Copia(ByVal e As XElement, ByVal ParamArray names As String()) As IEnumerable(Of XElement)
        Return names.Select(Function(n) Server.Child(e, n)).Where(Function(c) c IsNot Nothing).Select(Function(c) New XElement(Ns + c.Name.LocalName, c.Nodes())).ToList()
    End Function
End Class
