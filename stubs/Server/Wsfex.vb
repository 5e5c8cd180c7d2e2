Imports System.Globalization

''' <summary>
''' Stand-in for AFIP's export invoice service in both its versions, WSFEX (/wsfex/service.asmx)
''' and WSFEXv1 (/wsfexv1/service.asmx), which share the vouchers: checks the "wsfex" ticket and
''' its CUIT, authorizes export vouchers (numbering per CUIT, point of sale and type; totals,
''' permits and associated vouchers checked), gives them back, and answers the parameter tables.
''' Refusals are answered in FEXErr, as the real service does.
''' </summary>
Public Class Wsfex
    Public Shared ReadOnly Ns0 As XNamespace = "http://ar.gov.afip.dif.fex/"
    Public Shared ReadOnly Ns1 As XNamespace = "http://ar.gov.afip.dif.fexv1/"

    ''' <summary>An error the service answers in FEXErr.</summary>
    Private Class FexError
        Inherits Exception
        Public Code As Integer
        Public Sub New(ByVal xCode As Integer, ByVal xMessage As String)
            MyBase.New(xMessage)
            Code = xCode
        End Sub
    End Class

    ''' <summary>An authorized voucher: the request as sent, its CAE and the CAE's due date.</summary>
    Private Class Emitido
        Public Cmp As XElement
        Public Cae As String
        Public Venc As String
    End Class

    ' Vouchers per "cuit|point of sale|type", in number order.
    Private Shared ReadOnly Emitidos As New Dictionary(Of String, List(Of Emitido))
    Private Shared UltimoCae As Long = 71000000000000

    ' Small tables: export points of sale (number, blocked, closed on), voucher types, countries,
    ' country CUITs and quotes.
    Private Shared ReadOnly PtosVenta As Object()() = {New Object() {1, "N", "NULL"}, New Object() {2, "N", "NULL"}, New Object() {9, "S", "20230630"}}
    Private Shared ReadOnly TiposCbte As New Dictionary(Of Integer, String) From {{19, "Factura de Exportacion"}, {20, "Nota de Debito por Operaciones con el Exterior"}, {21, "Nota de Credito por Operaciones con el Exterior"}}
    ''' <summary>
    ''' Only these five destination countries, and at the next line two country CUITs, are known to
    ''' the stub. The real FEXGetPARAM_DST_pais and FEXGetPARAM_DST_CUIT return AFIP's full tables,
    ''' so a Dst_cmp the real service accepts can be refused here with 1080.
    ''' </summary>
    Private Shared ReadOnly Paises As New Dictionary(Of Integer, String) From {{203, "BRASIL"}, {208, "CHILE"}, {212, "ESTADOS UNIDOS"}, {221, "PARAGUAY"}, {225, "URUGUAY"}}
    Private Shared ReadOnly CuitPaises As New Dictionary(Of Long, String) From {{55000000018, "BRASIL - Persona Juridica"}, {50000000016, "URUGUAY - Persona Fisica"}}
    ''' <summary>
    ''' Quotes here are fixed numbers, and FEXGetPARAM_Ctz always dates them today. The real service
    ''' answers the current published quote with its own date.
    ''' </summary>
    Private Shared ReadOnly Cotizaciones As New Dictionary(Of String, Decimal) From {{"DOL", 1050.5D}, {"060", 1130.25D}, {"012", 190.75D}}

    Public Shared Function V0(ByVal op As XElement) As XElement
        Return Atender(op, Ns0)
    End Function

    Public Shared Function V1(ByVal op As XElement) As XElement
        Return Atender(op, Ns1)
    End Function

    Private Shared Function Atender(ByVal op As XElement, ByVal ns As XNamespace) As XElement
        Dim nombre As String = op.Name.LocalName
        Dim v1 As Boolean = ns Is Ns1
        Dim result As New XElement(ns + (nombre & "Result"))
        Try
            Select Case nombre
                Case "FEXDummy"
                    result.Add(New XElement(ns + "AppServer", "OK"), New XElement(ns + "DbServer", "OK"), New XElement(ns + "AuthServer", "OK"))
                    Return New XElement(ns + "FEXDummyResponse", result)
                Case "FEXGetLast_CMP"
                    Dim auth As XElement = Server.Child(op, "Auth")
                    Dim lista As List(Of Emitido) = Vouchers(Cuit(auth), Server.Numero(auth, "Pto_venta"), Tipo(auth))
                    SyncLock Emitidos
                        result.Add(New XElement(ns + "FEXResult_LastCMP", New XElement(ns + "Cbte_nro", lista.Count),
                                                New XElement(ns + "Cbte_fecha", If(lista.Count = 0, "", Server.Texto(lista.Last().Cmp, "Fecha_cbte")))))
                    End SyncLock
                Case "FEXAuthorize"
                    result.Add(Autorizar(Cuit(Server.Child(op, "Auth")), Server.Child(op, "Cmp"), ns, v1))
                Case "FEXGetCMP"
                    Dim cmp As XElement = Server.Child(op, "Cmp")
                    Dim lista As List(Of Emitido) = Vouchers(Cuit(Server.Child(op, "Auth")), Server.Numero(cmp, "Punto_vta"), Tipo(cmp))
                    Dim nro As Long = Server.Numero(cmp, "Cbte_nro")
                    Dim e As Emitido
                    SyncLock Emitidos
                        If nro < 1 OrElse nro > lista.Count Then Throw New FexError(1100, "No existe el comprobante " & nro)
                        e = lista(CInt(nro) - 1)
                    End SyncLock
                    Dim r As New XElement(ns + "FEXResultGet")
                    For Each n As String In {"Id", "Fecha_cbte", "Tipo", "Punto_vta", "Cbte_nro", "Tipo_expo", "Permiso_existente", "Dst_cmp", "Cliente", "Cuit_pais_cliente", "Domicilio_cliente", "Id_impositivo", "Moneda_Id", "Moneda_ctz", "Obs_comerciales", "Imp_total", "Obs", "Forma_pago", "Incoterms", "Incoterms_Ds", "Idioma_cbte", "Fecha_pago"}
                        If n = "Tipo" Then
                            r.Add(New XElement(ns + If(v1, "Cbte_tipo", "Tipo_cbte"), Tipo(e.Cmp)))
                        ElseIf Server.Child(e.Cmp, n) IsNot Nothing Then
                            r.Add(New XElement(ns + n, Server.Texto(e.Cmp, n)))
                        End If
                    Next
                    r.Add(New XElement(ns + "Cae", e.Cae), New XElement(ns + "Fch_venc_Cae", e.Venc), New XElement(ns + "Resultado", "A"), New XElement(ns + "Motivos_Obs", ""))
                    result.Add(r)
                Case "FEXGetPARAM_PtoVenta"
                    Cuit(Server.Child(op, "Auth"))
                    result.Add(Tabla(ns, "PtoVenta", PtosVenta.Select(Function(p) New Object() {"Pve_Nro", p(0), "Pve_Bloqueado", p(1), "Pve_FchBaja", p(2)})))
                Case "FEXGetPARAM_Tipo_Cbte", "FEXGetPARAM_Cbte_Tipo"
                    Cuit(Server.Child(op, "Auth"))
                    result.Add(Tabla(ns, If(v1, "Cbte_Tipo", "Tipo_Cbte"), TiposCbte.Select(Function(t) New Object() {"Cbte_Id", t.Key, "Cbte_Ds", t.Value, "Cbte_vig_desde", "20100101", "Cbte_vig_hasta", "NULL"})))
                Case "FEXGetPARAM_DST_pais"
                    Cuit(Server.Child(op, "Auth"))
                    result.Add(Tabla(ns, "DST_pais", Paises.Select(Function(p) New Object() {"DST_Codigo", p.Key, "DST_Ds", p.Value})))
                Case "FEXGetPARAM_DST_CUIT"
                    Cuit(Server.Child(op, "Auth"))
                    result.Add(Tabla(ns, "DST_cuit", CuitPaises.Select(Function(p) New Object() {"DST_CUIT", p.Key, "DST_Ds", p.Value})))
                Case "FEXGetPARAM_Ctz"
                    Cuit(Server.Child(op, "Auth"))
                    Dim ctz As Decimal
                    If Not Cotizaciones.TryGetValue(Server.Texto(op, "Mon_id"), ctz) Then Throw New FexError(1090, "No existe cotizacion para la moneda " & Server.Texto(op, "Mon_id"))
                    result.Add(New XElement(ns + "FEXResultGet", New XElement(ns + "Mon_ctz", ctz), New XElement(ns + "Mon_fecha", Date.Today.ToString("yyyyMMdd", CultureInfo.InvariantCulture))))
                Case Else
                    ' Other operations of the real service, such as FEXGetPARAM_MON,
                    ' FEXGetPARAM_Incoterms or FEXCheck_Permiso, get a SOAP fault from this stub
                    ' instead of an answer in FEXResultGet.
                    Throw New Fault("Client", "Operacion no soportada por el stand-in: " & nombre)
            End Select
            result.Add(New XElement(ns + "FEXErr", New XElement(ns + "ErrCode", 0), New XElement(ns + "ErrMsg", "OK")))
        Catch f As FexError
            result.Add(New XElement(ns + "FEXErr", New XElement(ns + "ErrCode", f.Code), New XElement(ns + "ErrMsg", f.Message)))
        End Try
        result.Add(New XElement(ns + "FEXEvents", New XElement(ns + "EventCode", 0), New XElement(ns + "EventMsg", "Ok")))
        Return New XElement(ns + (nombre & "Response"), result)
    End Function

    ''' <summary>
    ''' Checks the voucher, numbers it and gives it a CAE: the FEXResultAuth element.
    ''' </summary>
    Private Shared Function Autorizar(ByVal cuit As Long, ByVal cmp As XElement, ByVal ns As XNamespace, ByVal v1 As Boolean) As XElement
        Dim pto As Integer = CInt(Server.Numero(cmp, "Punto_vta"))
        Dim nTipo As Integer = Tipo(cmp)
        If Not PtosVenta.Any(Function(p) CInt(p(0)) = pto AndAlso CStr(p(1)) = "N") Then Throw New FexError(1010, "Punto de venta " & pto & " no habilitado para comprobantes de exportacion")
        If Not TiposCbte.ContainsKey(nTipo) Then Throw New FexError(1020, "Tipo de comprobante invalido: " & nTipo)
        Dim fecha As Date
        If Not Date.TryParseExact(Server.Texto(cmp, "Fecha_cbte"), "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, fecha) Then Throw New FexError(1040, "Fecha_cbte invalida")
        If Not Paises.ContainsKey(CInt(Server.Numero(cmp, "Dst_cmp"))) Then Throw New FexError(1080, "Pais de destino inexistente: " & Server.Numero(cmp, "Dst_cmp"))

        Dim items As XElement() = Hijos(cmp, "Items")
        If items.Length = 0 Then Throw New FexError(1050, "Debe informar al menos un item")
        If items.Sum(Function(i) Dec(i, "Pro_total_item")) <> Dec(cmp, "Imp_total") Then Throw New FexError(1050, "Imp_total no coincide con la suma de los items")

        ' Permits: only on type 19 with Permiso_existente "S"; types 20 and 21, and export types
        ' 2 and 4, send Permiso_existente empty.
        Dim permisos As XElement() = Hijos(cmp, "Permisos")
        Dim existente As String = Server.Texto(cmp, "Permiso_existente")
        Dim expo As Long = Server.Numero(cmp, "Tipo_expo")
        If nTipo <> 19 OrElse expo = 2 OrElse expo = 4 Then
            If existente <> "" Then Throw New FexError(1061, "Permiso_existente debe ser vacio para este comprobante")
        ElseIf existente <> "S" AndAlso existente <> "N" Then
            Throw New FexError(1061, "Permiso_existente debe ser S o N")
        End If
        If permisos.Length > 0 AndAlso nTipo <> 19 Then Throw New FexError(1060, "Solo los comprobantes tipo 19 informan permisos de embarque")
        If (permisos.Length > 0) <> (existente = "S") Then Throw New FexError(1060, "Los permisos se informan si y solo si Permiso_existente es S")
        If Hijos(cmp, "Cmps_asoc").Length > 0 AndAlso nTipo <> 20 AndAlso nTipo <> 21 Then Throw New FexError(1070, "Solo las notas de debito y credito (20 y 21) informan comprobantes asociados")

        Dim e As New Emitido With {.Cmp = cmp, .Venc = fecha.AddDays(10).ToString("yyyyMMdd", CultureInfo.InvariantCulture)}
        Dim lista As List(Of Emitido) = Vouchers(cuit, pto, nTipo)
        SyncLock Emitidos
            If Server.Numero(cmp, "Cbte_nro") <> lista.Count + 1 Then Throw New FexError(1030, "El numero de comprobante debe ser " & (lista.Count + 1))
            UltimoCae += 1
            e.Cae = UltimoCae.ToString()
            lista.Add(e)
        End SyncLock
        Return New XElement(ns + "FEXResultAuth",
            New XElement(ns + "Id", Server.Numero(cmp, "Id")), New XElement(ns + "Cuit", cuit), New XElement(ns + If(v1, "Cbte_tipo", "Tipo_cbte"), nTipo),
            New XElement(ns + "Punto_vta", pto), New XElement(ns + "Cbte_nro", Server.Numero(cmp, "Cbte_nro")), New XElement(ns + "Cae", e.Cae),
            New XElement(ns + "Fch_venc_Cae", e.Venc), New XElement(ns + "Fch_cbte", Server.Texto(cmp, "Fecha_cbte")),
            New XElement(ns + "Resultado", "A"), New XElement(ns + "Reproceso", "N"), New XElement(ns + "Motivos_Obs", ""))
    End Function

    ''' <summary>
    ''' The CUIT of the auth element, once its ticket is checked for "wsfex" and that CUIT.
    ''' </summary>
    Private Shared Function Cuit(ByVal auth As XElement) As Long
        Dim c As Long = Server.Numero(auth, "Cuit")
        If c <= 0 Then Throw New FexError(1000, "Cuit invalida")
        Dim motivo As String = Wsaa.Rechazo(Server.Texto(auth, "Token"), Server.Texto(auth, "Sign"), "wsfex", c)
        If motivo IsNot Nothing Then Throw New FexError(1000, motivo)
        Return c
    End Function

    Private Shared Function Vouchers(ByVal cuit As Long, ByVal pto As Long, ByVal tipo As Integer) As List(Of Emitido)
        Dim key As String = cuit & "|" & pto & "|" & tipo
        SyncLock Emitidos
            If Not Emitidos.ContainsKey(key) Then Emitidos(key) = New List(Of Emitido)
            Return Emitidos(key)
        End SyncLock
    End Function

    ''' <summary>
    ''' A parameter table: FEXResultGet with one ClsFEXResponse_name element per row, each row given
    ''' as element name / value pairs.
    ''' </summary>
    Private Shared Function Tabla(ByVal ns As XNamespace, ByVal name As String, ByVal rows As IEnumerable(Of Object())) As XElement
        Return New XElement(ns + "FEXResultGet", rows.Select(Function(r) New XElement(ns + ("ClsFEXResponse_" & name),
            Enumerable.Range(0, r.Length \ 2).Select(Function(i) New XElement(ns + CStr(r(2 * i)), r(2 * i + 1))))))
    End Function

    ''' <summary>
    ''' The voucher type, whichever name the version gives it.
    ''' </summary>
    Private Shared Function Tipo(ByVal e As XElement) As Integer
        For Each n As String In {"Tipo_cbte", "Cbte_Tipo", "Cbte_tipo"}
            If Server.Child(e, n) IsNot Nothing Then Return CInt(Server.Numero(e, n))
        Next
        Return 0
    End Function

    Private Shared Function Hijos(ByVal e As XElement, ByVal name As String) As XElement()
        Dim c As XElement = Server.Child(e, name)
        Return If(c Is Nothing, New XElement() {}, c.Elements().ToArray())
    End Function


    Private Shared Function Dec(ByVal e As XElement, ByVal name As String) As Decimal
        Dim d As Decimal
        Decimal.TryParse(Server.Texto(e, name), NumberStyles.Number, CultureInfo.InvariantCulture, d)
        Return d
    End Function
End Class
