Imports System.Globalization

''' <summary>
''' Stand-in for AFIP's electronic invoice service WSFEv1 (/wsfev1/service.asmx): authorizes
''' vouchers with a CAE, numbering them per CUIT, point of sale and voucher type, answers the
''' consultations and the parameter tables. Accepts only tickets the stand-in WSAA issued for wsfe.
''' </summary>
Public Class Wsfev1
    Public Shared ReadOnly Ns As XNamespace = "http://ar.gov.afip.dif.FEV1/"

    ''' <summary>
    ''' An authorized voucher: the detail as requested and what the service gave it.
    ''' </summary>
    Private Class Autorizado
        Public Detalle As XElement
        Public CAE As String
        Public Vto As String
        Public Proceso As String
    End Class

    ''' <summary>
    ''' Authorized numbers, vouchers and CAEAs are kept only in process memory, so every key starts
    ''' from zero and all of them are lost on restart; AFIP keeps them, so FECompUltimoAutorizado
    ''' and FECompConsultar answer there for vouchers authorized in earlier sessions too.
    ''' </summary>
    Private Shared ReadOnly Ultimos As New Dictionary(Of String, Long)
    Private Shared ReadOnly Autorizados As New Dictionary(Of String, Autorizado)
    Private Shared ReadOnly CAEAs As New Dictionary(Of String, String)
    Private Shared lUltimoCAE As Long = 71234500000000

    ' Parameter tables: Id, Desc, FchDesde, FchHasta.
    Private Shared ReadOnly TiposCbte As String(,) = {{"1", "Factura A", "20100917", "NULL"}, {"2", "Nota de Débito A", "20100917", "NULL"}, {"3", "Nota de Crédito A", "20100917", "NULL"},
        {"6", "Factura B", "20100917", "NULL"}, {"7", "Nota de Débito B", "20100917", "NULL"}, {"8", "Nota de Crédito B", "20100917", "NULL"},
        {"11", "Factura C", "20110330", "NULL"}, {"12", "Nota de Débito C", "20110330", "NULL"}, {"13", "Nota de Crédito C", "20110330", "NULL"}}
    Private Shared ReadOnly TiposIva As String(,) = {{"3", "0%", "20090220", "NULL"}, {"4", "10.5%", "20090220", "NULL"}, {"5", "21%", "20090220", "NULL"},
        {"6", "27%", "20090220", "NULL"}, {"8", "5%", "20141020", "NULL"}, {"9", "2.5%", "20141020", "NULL"}}
    Private Shared ReadOnly TiposOpcional As String(,) = {{"2", "RG Empresas Promovidas - Indentificador de proyecto vinculado a Régimen de Promoción Industrial", "20091101", "NULL"},
        {"2101", "Excepcion computo IVA Credito Fiscal", "20180101", "NULL"}, {"27", "Transferencia", "20190401", "NULL"}}
    Private Shared ReadOnly TiposMoneda As String(,) = {{"PES", "Pesos Argentinos", "20090403", "NULL"}, {"DOL", "Dólar Estadounidense", "20090403", "NULL"},
        {"060", "Euro", "20090403", "NULL"}, {"012", "Real", "20090403", "NULL"}}
    Private Shared ReadOnly TiposDoc As String(,) = {{"80", "CUIT", "20080725", "NULL"}, {"86", "CUIL", "20080725", "NULL"}, {"87", "CDI", "20080725", "NULL"},
        {"96", "DNI", "20080725", "NULL"}, {"99", "Doc. (Otro)", "20080728", "NULL"}}
    Private Shared ReadOnly TiposTributo As String(,) = {{"1", "Impuestos nacionales", "20100917", "NULL"}, {"2", "Impuestos provinciales", "20100917", "NULL"},
        {"3", "Impuestos municipales", "20100917", "NULL"}, {"4", "Impuestos Internos", "20100917", "NULL"}, {"99", "Otro", "20100917", "NULL"}}
    Private Shared ReadOnly Cotizaciones As New Dictionary(Of String, Double) From {{"DOL", 1050.5}, {"060", 1120.25}, {"012", 185.75}}

    ''' <summary>
    ''' The route: answers the operation the Body names.
    ''' </summary>
    Public Shared Function Operar(ByVal op As XElement) As XElement
        Dim m As Func(Of XElement, XElement) = Nothing
        If op.Name.Namespace <> Ns OrElse Not Operaciones.TryGetValue(op.Name.LocalName, m) Then Throw New Fault("Client", "Operacion desconocida: " & op.Name.LocalName)
        Return m(op)
    End Function

    Private Shared ReadOnly Operaciones As New Dictionary(Of String, Func(Of XElement, XElement)) From {
        {"FECAESolicitar", AddressOf FECAESolicitar}, {"FECompUltimoAutorizado", AddressOf FECompUltimoAutorizado},
        {"FECompConsultar", AddressOf FECompConsultar}, {"FECAEASolicitar", AddressOf FECAEASolicitar},
        {"FEParamGetTiposCbte", AddressOf FEParamGetTiposCbte}, {"FEParamGetTiposIva", AddressOf FEParamGetTiposIva},
        {"FEParamGetTiposOpcional", AddressOf FEParamGetTiposOpcional}, {"FEParamGetTiposMonedas", AddressOf FEParamGetTiposMonedas},
        {"FEParamGetTiposDoc", AddressOf FEParamGetTiposDoc}, {"FEParamGetTiposTributos", AddressOf FEParamGetTiposTributos},
        {"FEParamGetPtosVenta", AddressOf FEParamGetPtosVenta}, {"FEParamGetCotizacion", AddressOf FEParamGetCotizacion},
        {"FEDummy", AddressOf FEDummy}}

    Public Shared Function FECAESolicitar(ByVal op As XElement) As XElement
        Dim cuit As Long = 0
        Dim malo As XElement = Autenticar(op, cuit)
        If malo IsNot Nothing Then Return Respuesta(op, malo)
        Dim cab As XElement = Server.Child(Server.Child(op, "FeCAEReq"), "FeCabReq")
        Dim dets As XElement() = Server.Child(Server.Child(op, "FeCAEReq"), "FeDetReq").Elements().ToArray()
        Dim ptoVta As Integer = Server.Numero(cab, "PtoVta"), tipo As Integer = Server.Numero(cab, "CbteTipo")
        ' Only the nine types in TiposCbte pass this check, so types AFIP does authorize through
        ' this service, such as 19 (Factura E), 51 (Factura M) or 201 (MiPyMEs credit invoice A),
        ' are refused here with 10007.
        If Not Filas(TiposCbte).Any(Function(t) t.Attribute("Id").Value = tipo.ToString()) Then
            Return Respuesta(op, Errores(10007, "El campo CbteTipo es invalido."))
        End If
        If Server.Numero(cab, "CantReg") <> dets.Length Then Return Respuesta(op, Errores(10001, "CantReg no coincide con la cantidad de comprobantes informados."))
        Dim proceso As String = Now.ToString("yyyyMMddHHmmss", CultureInfo.InvariantCulture)
        Dim resps As New List(Of XElement)
        Dim aprobados As Integer = 0
        SyncLock Ultimos
            For Each d As XElement In dets
                Dim nro As Long = Server.Numero(d, "CbteDesde")
                Dim rechazos As New List(Of XElement)
                If nro <> Ultimo(cuit, ptoVta, tipo) + 1 OrElse Server.Numero(d, "CbteHasta") <> nro Then
                    rechazos.Add(Obs(10016, "El numero o fecha del comprobante no se corresponde con el proximo a autorizar. Consultar metodo FECompUltimoAutorizado."))
                End If
                ' The checks in this loop cover only numbering and amount sums; AFIP also
                ' validates things such as the voucher date range, the document type and the VAT
                ' rate ids, none of which are checked here.
                If Math.Abs(Server.Importe(d, "ImpTotal") - Server.Importe(d, "ImpTotConc") - Server.Importe(d, "ImpNeto") - Server.Importe(d, "ImpOpEx") - Server.Importe(d, "ImpIVA") - Server.Importe(d, "ImpTrib")) > 0.005 Then
                    rechazos.Add(Obs(10048, "El campo 'Importe Total' ImpTotal, debe ser igual a la suma de ImpTotConc + ImpNeto + ImpOpEx + ImpTrib + ImpIVA."))
                End If
                If Math.Abs(Suma(d, "Iva") - Server.Importe(d, "ImpIVA")) > 0.005 Then
                    rechazos.Add(Obs(10051, "La suma de los campos Importe en AlicIva debe ser igual al valor ingresado en ImpIVA."))
                End If
                If Math.Abs(Suma(d, "Tributos") - Server.Importe(d, "ImpTrib")) > 0.005 Then
                    rechazos.Add(Obs(10057, "La suma de los campos Importe en Tributo debe ser igual al valor ingresado en ImpTrib."))
                End If
                Dim r As New XElement(Ns + "FECAEDetResponse")
                For Each n As String In {"Concepto", "DocTipo", "DocNro", "CbteDesde", "CbteHasta", "CbteFch"}
                    r.Add(New XElement(Ns + n, Server.Texto(d, n)))
                Next
                If rechazos.Count = 0 Then
                    aprobados += 1
                    lUltimoCAE += 1
                    Dim fch As Date
                    If Not Date.TryParseExact(Server.Texto(d, "CbteFch"), "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, fch) Then fch = Today
                    Dim a As New Autorizado With {.Detalle = d, .CAE = lUltimoCAE.ToString(), .Vto = fch.AddDays(10).ToString("yyyyMMdd", CultureInfo.InvariantCulture), .Proceso = proceso}
                    Ultimos(Clave(cuit, ptoVta, tipo)) = nro
                    Autorizados(Clave(cuit, ptoVta, tipo) & "|" & nro) = a
                    r.Add(New XElement(Ns + "Resultado", "A"), New XElement(Ns + "CAE", a.CAE), New XElement(Ns + "CAEFchVto", a.Vto))
                Else
                    r.Add(New XElement(Ns + "Resultado", "R"), New XElement(Ns + "Observaciones", rechazos), New XElement(Ns + "CAE", ""), New XElement(Ns + "CAEFchVto", ""))
                End If
                resps.Add(r)
            Next
        End SyncLock
        Dim resultado As String = If(aprobados = dets.Length, "A", If(aprobados = 0, "R", "P"))
        Return Respuesta(op, New XElement(Ns + "FeCabResp", New XElement(Ns + "Cuit", cuit), New XElement(Ns + "PtoVta", ptoVta), New XElement(Ns + "CbteTipo", tipo),
            New XElement(Ns + "FchProceso", proceso), New XElement(Ns + "CantReg", dets.Length), New XElement(Ns + "Resultado", resultado), New XElement(Ns + "Reproceso", "N")),
            New XElement(Ns + "FeDetResp", resps))
    End Function

    Public Shared Function FECompUltimoAutorizado(ByVal op As XElement) As XElement
        Dim cuit As Long = 0
        Dim malo As XElement = Autenticar(op, cuit)
        If malo IsNot Nothing Then Return Respuesta(op, malo)
        SyncLock Ultimos
            Return Respuesta(op, New XElement(Ns + "PtoVta", Server.Numero(op, "PtoVta")), New XElement(Ns + "CbteTipo", Server.Numero(op, "CbteTipo")),
                New XElement(Ns + "CbteNro", Ultimo(cuit, Server.Numero(op, "PtoVta"), Server.Numero(op, "CbteTipo"))))
        End SyncLock
    End Function

    ''' <summary>
    ''' Only vouchers authorized by FECAESolicitar since this process started can be found; any
    ''' other number gives 602 even if AFIP authorized it.
    ''' </summary>
    Public Shared Function FECompConsultar(ByVal op As XElement) As XElement
        Dim cuit As Long = 0
        Dim malo As XElement = Autenticar(op, cuit)
        If malo IsNot Nothing Then Return Respuesta(op, malo)
        Dim req As XElement = Server.Child(op, "FeCompConsReq")
        Dim a As Autorizado = Nothing
        SyncLock Ultimos
            If Not Autorizados.TryGetValue(Clave(cuit, Server.Numero(req, "PtoVta"), Server.Numero(req, "CbteTipo")) & "|" & Server.Numero(req, "CbteNro"), a) Then
                Return Respuesta(op, Errores(602, "No existen datos en nuestros registros para los parametros ingresados."))
            End If
        End SyncLock
        Return Respuesta(op, New XElement(Ns + "ResultGet", a.Detalle.Elements(),
            New XElement(Ns + "Resultado", "A"), New XElement(Ns + "CodAutorizacion", a.CAE), New XElement(Ns + "EmisionTipo", "CAE"),
            New XElement(Ns + "FchVto", a.Vto), New XElement(Ns + "FchProceso", a.Proceso),
            New XElement(Ns + "PtoVta", Server.Numero(req, "PtoVta")), New XElement(Ns + "CbteTipo", Server.Numero(req, "CbteTipo"))))
    End Function

    ''' <summary>
    ''' A CAEA for a period yyyyMM and an order 1 (days 1-15) or 2 (16 to the end of the month);
    ''' asking again for the same period and order gives the same CAEA.
    ''' </summary>
    Public Shared Function FECAEASolicitar(ByVal op As XElement) As XElement
        Dim cuit As Long = 0
        Dim malo As XElement = Autenticar(op, cuit)
        If malo IsNot Nothing Then Return Respuesta(op, malo)
        Dim periodo As String = Server.Texto(op, "Periodo"), orden As String = Server.Texto(op, "Orden")
        Dim desde As Date
        If Not Date.TryParseExact(periodo & "01", "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, desde) Then
            Return Respuesta(op, Errores(15007, "El campo Periodo debe tener el formato yyyymm."))
        End If
        If orden <> "1" AndAlso orden <> "2" Then Return Respuesta(op, Errores(15008, "El campo Orden debe ser 1 o 2."))
        Dim hasta As Date = If(orden = "1", desde.AddDays(14), desde.AddMonths(1).AddDays(-1))
        If orden = "2" Then desde = desde.AddDays(15)
        Dim caea As String = Nothing
        SyncLock Ultimos
            If Not CAEAs.TryGetValue(cuit & "|" & periodo & "|" & orden, caea) Then
                lUltimoCAE += 1
                caea = lUltimoCAE.ToString()
                CAEAs(cuit & "|" & periodo & "|" & orden) = caea
            End If
        End SyncLock
        Return Respuesta(op, New XElement(Ns + "ResultGet", New XElement(Ns + "CAEA", caea), New XElement(Ns + "Periodo", periodo), New XElement(Ns + "Orden", orden),
            New XElement(Ns + "FchVigDesde", Fecha(desde)), New XElement(Ns + "FchVigHasta", Fecha(hasta)), New XElement(Ns + "FchTopeInf", Fecha(hasta.AddDays(8))),
            New XElement(Ns + "FchProceso", Now.ToString("yyyyMMddHHmmss", CultureInfo.InvariantCulture))))
    End Function

    Public Shared Function FEParamGetTiposCbte(ByVal op As XElement) As XElement
        Return Parametros(op, TiposCbte, "CbteTipo")
    End Function

    Public Shared Function FEParamGetTiposIva(ByVal op As XElement) As XElement
        Return Parametros(op, TiposIva, "IvaTipo")
    End Function

    Public Shared Function FEParamGetTiposOpcional(ByVal op As XElement) As XElement
        Return Parametros(op, TiposOpcional, "OpcionalTipo")
    End Function

    Public Shared Function FEParamGetTiposMonedas(ByVal op As XElement) As XElement
        Return Parametros(op, TiposMoneda, "Moneda")
    End Function

    Public Shared Function FEParamGetTiposDoc(ByVal op As XElement) As XElement
        Return Parametros(op, TiposDoc, "DocTipo")
    End Function

    Public Shared Function FEParamGetTiposTributos(ByVal op As XElement) As XElement
        Return Parametros(op, TiposTributo, "TributoTipo")
    End Function

    ''' <summary>
    ''' The points of sale the CUIT has authorized vouchers on.
    ''' </summary>
    Public Shared Function FEParamGetPtosVenta(ByVal op As XElement) As XElement
        ' AFIP lists the points of sale registered for the CUIT whether or not they have been
        ' used; this stub derives them only from numbers authorized in this process, so it answers
        ' 602 until the first approval.
        Dim cuit As Long = 0
        Dim malo As XElement = Autenticar(op, cuit)
        If malo IsNot Nothing Then Return Respuesta(op, malo)
        Dim ptos As List(Of Integer)
        SyncLock Ultimos
            ptos = Ultimos.Keys.Select(Function(k) k.Split("|"c)).Where(Function(k) k(0) = cuit.ToString()).Select(Function(k) CInt(k(1))).Distinct().OrderBy(Function(p) p).ToList()
        End SyncLock
        If ptos.Count = 0 Then Return Respuesta(op, Errores(602, "Sin Resultados: - en la consulta"))
        Return Respuesta(op, New XElement(Ns + "ResultGet", ptos.Select(Function(p) New XElement(Ns + "PtoVenta", New XElement(Ns + "Nro", p),
            New XElement(Ns + "EmisionTipo", "CAE - RECE"), New XElement(Ns + "Bloqueado", "N"), New XElement(Ns + "FchBaja", "NULL")))))
    End Function

    Public Shared Function FEParamGetCotizacion(ByVal op As XElement) As XElement
        Dim cuit As Long = 0
        Dim malo As XElement = Autenticar(op, cuit)
        If malo IsNot Nothing Then Return Respuesta(op, malo)
        Dim mon As String = Server.Texto(op, "MonId"), fch As String = Server.Texto(op, "FchCotiz")
        If Not Cotizaciones.ContainsKey(mon) Then Return Respuesta(op, Errores(600, "El campo MonId no es valido o no tiene cotizacion."))
        ' The rate comes from the fixed Cotizaciones table and the requested FchCotiz is only
        ' echoed back, whereas AFIP returns the rate in force on that date.
        If fch = "" Then fch = Fecha(Today)
        Return Respuesta(op, New XElement(Ns + "ResultGet", New XElement(Ns + "MonId", mon),
            New XElement(Ns + "MonCotiz", Cotizaciones(mon).ToString(CultureInfo.InvariantCulture)), New XElement(Ns + "FchCotiz", fch)))
    End Function

    Public Shared Function FEDummy(ByVal op As XElement) As XElement
        Return Respuesta(op, New XElement(Ns + "AppServer", "OK"), New XElement(Ns + "DbServer", "OK"), New XElement(Ns + "AuthServer", "OK"))
    End Function

    ''' <summary>
    ''' Nothing when the ticket in Auth was issued for wsfe and the CUIT of Auth; else the Errors
    ''' element to answer with.
    ''' </summary>
    Private Shared Function Autenticar(ByVal op As XElement, ByRef cuit As Long) As XElement
        Dim auth As XElement = Server.Child(op, "Auth")
        cuit = Server.Numero(auth, "Cuit")
        Dim motivo As String = Wsaa.Rechazo(Server.Texto(auth, "Token"), Server.Texto(auth, "Sign"), "wsfe", If(cuit = 0, -1, cuit))
        Return If(motivo Is Nothing, Nothing, Errores(600, motivo))
    End Function

    Private Shared Function Parametros(ByVal op As XElement, ByVal tabla As String(,), ByVal item As String) As XElement
        Dim cuit As Long = 0
        Dim malo As XElement = Autenticar(op, cuit)
        If malo IsNot Nothing Then Return Respuesta(op, malo)
        Return Respuesta(op, New XElement(Ns + "ResultGet", Filas(tabla).Select(Function(t) New XElement(Ns + item, t.Attributes().Select(Function(a) New XElement(Ns + a.Name.LocalName, a.Value))))))
    End Function

    Private Shared Function Filas(ByVal t As String(,)) As IEnumerable(Of XElement)
        Return Enumerable.Range(0, t.GetLength(0)).Select(Function(i) New XElement("t", New XAttribute("Id", t(i, 0)), New XAttribute("Desc", t(i, 1)), New XAttribute("FchDesde", t(i, 2)), New XAttribute("FchHasta", t(i, 3))))
    End Function

    ''' <summary>
    ''' The answer of the operation: its Response element holding the Result element.
    ''' </summary>
    Private Shared Function Respuesta(ByVal op As XElement, ParamArray content As Object()) As XElement
        Return New XElement(Ns + (op.Name.LocalName & "Response"), New XElement(Ns + (op.Name.LocalName & "Result"), content))
    End Function

    Private Shared Function Errores(ByVal code As Integer, ByVal msg As String) As XElement
        Return New XElement(Ns + "Errors", New XElement(Ns + "Err", New XElement(Ns + "Code", code), New XElement(Ns + "Msg", msg)))
    End Function

    Private Shared Function Obs(ByVal code As Integer, ByVal msg As String) As XElement
        Return New XElement(Ns + "Obs", New XElement(Ns + "Code", code), New XElement(Ns + "Msg", msg))
    End Function

    Private Shared Function Ultimo(ByVal cuit As Long, ByVal ptoVta As Integer, ByVal tipo As Integer) As Long
        Dim n As Long = 0
        Ultimos.TryGetValue(Clave(cuit, ptoVta, tipo), n)
        Return n
    End Function

    Private Shared Function Clave(ByVal cuit As Long, ByVal ptoVta As Integer, ByVal tipo As Integer) As String
        Return cuit & "|" & ptoVta & "|" & tipo
    End Function



    ''' <summary>
    ''' The sum of the Importe of the entries in the list element name (Iva or Tributos).
    ''' </summary>
    Private Shared Function Suma(ByVal d As XElement, ByVal name As String) As Double
        Dim l As XElement = Server.Child(d, name)
        Return If(l Is Nothing, 0, l.Elements().Sum(Function(x) Server.Importe(x, "Importe")))
    End Function

    Private Shared Function Fecha(ByVal d As Date) As String
        Return d.ToString("yyyyMMdd", CultureInfo.InvariantCulture)
    End Function
End Class
