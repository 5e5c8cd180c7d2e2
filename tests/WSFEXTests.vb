Imports System.Globalization
Imports System.Threading

''' <summary>
''' An export voucher as a calling program builds it for FE_Procesar_CPBT (bound late).
''' </summary>
Public Class ExpoComprobante
    ''' <summary>
    ''' Defaults form a complete export voucher, so Siguiente only sets ID, type, point of sale,
    ''' number and total. Origen_Cuit matches the Cuit_Emisor that Servicio gives every instance.
    ''' </summary>
    Public Origen_Cuit As String = "20111111112"
    Public ID As Long
    Public fecha_cbte As Date = Date.Today
    ''' <summary>
    ''' The payment due date is set 30 days after today when the object is built. This is separate
    ''' from the CAE due date, which the tests expect 10 days after fecha_cbte.
    ''' </summary>
    Public fecha_venc_pago As Date = Date.Today.AddDays(30)
    Public Tipo_cbte As Integer = 19
    Public punto_vta As Integer = 1
    Public Cbte_nro As Long
    Public Tipo_expo As Integer = 1
    Public Permiso_existente As String = "N"
    ''' <summary>
    ''' 203 is the same code that FE_Obtener_Paises pairs with BRASIL, and the permits below use it
    ''' too.
    ''' </summary>
    Public Dst_cmp As Integer = 203
    Public Cliente As String = "Importadora Paulista SA"
    ''' <summary>
    ''' This is the same value that FE_Obtener_CUIT_Paises lists as DST_CUIT in the last test.
    ''' </summary>
    Public Cuit_pais_cliente As Long = 55000000018
    Public Domicilio_cliente As String = "Av. Paulista 1000, Sao Paulo"
    Public Id_impositivo As String = "BR-998877"
    Public Moneda_Id As String = "DOL"
    ''' <summary>
    ''' 1050.5 is the DOL quote that FE_Obtener_Cotizacion returns. FE_Comprobantes_Anteriores
    ''' writes it back into a blanked voucher.
    ''' </summary>
    Public Moneda_ctz As Double = 1050.5
    Public Obs_comerciales As String = "Pago a 30 dias"
    Public imp_total As Double
    Public Obs As String = ""
    Public Forma_pago As String = "Transferencia"
    Public Incoterms As String = "FOB"
    Public Incoterms_DS As String = "Puerto de Buenos Aires"
    Public Idioma_cbte As Integer = 1
    ''' <summary>
    ''' The three lists start empty. Siguiente adds two items, and the tests add permits and
    ''' associated vouchers before sending.
    ''' </summary>
    Public Items As New List(Of Object)
    Public Permisos As New List(Of Object)
    Public Comprobantes_Asociados As New List(Of Object)
End Class

Public Class ExpoItem
    Public Pro_Codigo As String
    Public Pro_ds As String
    Public Pro_qty As Double
    Public Pro_umed As Integer = 7
    Public Pro_precio_uni As Double
    Public Pro_Bonificacion As Double
    Public Pro_total_item As Double
End Class

Public Class ExpoPermiso
    Public Id_permiso As String
    Public Dst_merc As Integer
End Class

Public Class ExpoAsociado
    Public CBte_tipo As Integer
    Public Cbte_punto_vta As Integer
    Public Cbte_nro As Long
    ''' <summary>
    ''' The default CUIT of an associated voucher is the issuer's own.
    ''' </summary>
    Public Cbte_Cuit As Long = 20111111112
End Class

''' <summary>
''' DALSATRA_WSFEX ("v0") and DALSATRA_WSFEXv1 ("v1") against the stand-in, bound late as a COM
''' caller binds them: each theory runs once per class.
''' </summary>
Public Class WSFEXTests
    ''' <summary>
    ''' The "wsfex" ticket is fetched once and then reused by every later Servicio call, in both
    ''' classes and in every test. Tickets for other services are fetched anew on each call and are
    ''' not kept here.
    ''' </summary>
    Private Shared lTicket As FE_LoginTicket
    ''' <summary>
    ''' Siguiente adds one to this before each voucher, so IDs run 1001, 1002, and so on. No two
    ''' vouchers in a run share an ID.
    ''' </summary>
    Private Shared lId As Long = 1000

    ''' <summary>
    ''' The result is typed Object, so every member call is late bound. The same test code then
    ''' drives both classes, which differ in names such as Cbte_tipo and Tipo_cbte.
    ''' </summary>
    Private Shared Function Servicio(ByVal v As String, Optional ByVal servicioTicket As String = "wsfex") As Object
        Dim ws As Object
        If v = "v1" Then ws = New DALSATRA_WSFEXv1 Else ws = New DALSATRA_WSFEX
        ' Each class talks to its own endpoint, the "wsfexv1" path for v1 and the "wsfex" path for
        ' v0, both under Url.
        ws.WS_URL = Url & If(v = "v1", "wsfexv1", "wsfex") & "/service.asmx"
        ws.Cuit_Emisor = "20111111112"
        ' Any service name other than "wsfex" gets a ticket for that service. The refusal tests
        ' use this to present a ticket meant for another service.
        If servicioTicket = "wsfex" Then
            If lTicket Is Nothing Then lTicket = Ticket("wsfex")
            ws.Login_Ticket = lTicket
        Else
            ws.Login_Ticket = Ticket(servicioTicket)
        End If
        Return ws
    End Function

    ''' <summary>
    ''' The next voucher of the type and point of sale, with two items totalling 150.50.
    ''' </summary>
    Private Shared Function Siguiente(ByVal ws As Object, ByVal tipo As Integer, Optional ByVal pto As Integer = 1) As ExpoComprobante
        ' FE_Ultimo_Comprobante fills these by reference with the last voucher's date and number.
        Dim d As Date, n As Integer
        ' FE_Ultimo_Comprobante returns Nothing when the service fails, so a failure stops the
        ' test here instead of numbering from 1.
        Assert.NotNull(ws.FE_Ultimo_Comprobante(tipo, pto, d, n))
        lId += 1
        ' The number is one past the last authorized. 150.5 is the sum of the two items below: 10
        ' × 12.5 = 125 and 3 × 8.5 = 25.5.
        Dim c As New ExpoComprobante With {.ID = lId, .Tipo_cbte = tipo, .punto_vta = pto, .Cbte_nro = n + 1, .imp_total = 150.5}
        c.Items.Add(New ExpoItem With {.Pro_Codigo = "A1", .Pro_ds = "Vino tinto", .Pro_qty = 10, .Pro_precio_uni = 12.5, .Pro_total_item = 125})
        c.Items.Add(New ExpoItem With {.Pro_Codigo = "B2", .Pro_ds = "Aceite", .Pro_qty = 3, .Pro_precio_uni = 8.5, .Pro_total_item = 25.5})
        Return c
    End Function

    <Theory, InlineData("v0"), InlineData("v1")>
    Public Sub FE_Procesar_CPBT_authorizes_invoice_and_credit_note(ByVal v As String)
        Dim dir As String = Carpeta()
        Dim reg As New Registro
        Dim ws As Object = Servicio(v)
        ' With Serializar set, the request is written as "<number>_CPBT_Pedido.xml" in that
        ' folder, and the assertions below read that file back.
        ws.Serializar = dir
        ws.FE_Registro = reg

        ' An invoice (19) with its shipping permit; an associated voucher on it is not sent.
        Dim fac As ExpoComprobante = Siguiente(ws, 19)
        fac.Permiso_existente = "S"
        fac.Permisos.Add(New ExpoPermiso With {.Id_permiso = "24001EC01000123X", .Dst_merc = 203})
        fac.Comprobantes_Asociados.Add(New ExpoAsociado With {.CBte_tipo = 19, .Cbte_punto_vta = 1, .Cbte_nro = 1})
        Dim r As Object = ws.FE_Procesar_CPBT(fac)
        Assert.Equal(0, CInt(r.FEXErr.ErrCode))
        Assert.Equal("A", r.FEXResultAuth.Resultado)
        ' The CAE comes back as exactly 14 digits.
        Assert.Matches("^\d{14}$", CStr(r.FEXResultAuth.Cae))
        Assert.Equal(fac.Cbte_nro, CLng(r.FEXResultAuth.Cbte_nro))
        ' The CAE due date is a yyyyMMdd string 10 days after fecha_cbte.
        Assert.Equal(fac.fecha_cbte.AddDays(10).ToString("yyyyMMdd"), r.FEXResultAuth.Fch_venc_Cae)
        ' The permit reaches the request because Permiso_existente is "S".
        Assert.Contains("24001EC01000123X", File.ReadAllText(Path.Combine(dir, fac.Cbte_nro & "_CPBT_Pedido.xml")))
        ' Each recorder entry is an array whose element 1 is a label. For "CPBT_Respuesta",
        ' element 2 is the response text, which must contain the CAE.
        Assert.Contains(reg.Registros, Function(x) x(1).Equals("CPBT_Respuesta") AndAlso CStr(x(2)).Contains(CStr(r.FEXResultAuth.Cae)))

        ' A credit note (21) on it: Permiso_existente "N" goes empty and the permit is not sent.
        Dim nc As ExpoComprobante = Siguiente(ws, 21)
        nc.Permisos.Add(New ExpoPermiso With {.Id_permiso = "24001EC01000123X", .Dst_merc = 203})
        ' The associated voucher points at the invoice just authorized. Its number must appear in
        ' the credit note's serialized request.
        nc.Comprobantes_Asociados.Add(New ExpoAsociado With {.CBte_tipo = 19, .Cbte_punto_vta = 1, .Cbte_nro = fac.Cbte_nro})
        r = ws.FE_Procesar_CPBT(nc)
        Assert.Equal(0, CInt(r.FEXErr.ErrCode))
        ' v1 returns the type as Cbte_tipo and v0 as Tipo_cbte.
        Assert.Equal(21, CInt(If(v = "v1", r.FEXResultAuth.Cbte_tipo, r.FEXResultAuth.Tipo_cbte)))
        Assert.Contains("<Cbte_nro>" & fac.Cbte_nro & "</Cbte_nro>", File.ReadAllText(Path.Combine(dir, nc.Cbte_nro & "_CPBT_Pedido.xml")))
    End Sub

    <Theory, InlineData("v0"), InlineData("v1")>
    Public Sub FE_Procesar_CPBT_answers_the_services_refusals(ByVal v As String)
        Dim ws As Object = Servicio(v)
        Dim c As ExpoComprobante = Siguiente(ws, 19)
        ' A total of 150 does not match the items' 150.50. The refusal arrives as ErrCode 1050
        ' with no FEXResultAuth, not as an exception.
        c.imp_total = 150
        Dim r As Object = ws.FE_Procesar_CPBT(c)
        Assert.Equal(1050, CInt(r.FEXErr.ErrCode))
        Assert.Null(r.FEXResultAuth)

        c.imp_total = 150.5
        ' The total is correct again, but the number now skips one past the next free number,
        ' which gives 1030.
        c.Cbte_nro += 1
        Assert.Equal(1030, CInt(ws.FE_Procesar_CPBT(c).FEXErr.ErrCode))

        ' Permiso_existente "S" needs its permits.
        c.Cbte_nro -= 1
        ' Siguiente added no permits, so "S" with an empty Permisos gives 1060.
        c.Permiso_existente = "S"
        Assert.Equal(1060, CInt(ws.FE_Procesar_CPBT(c).FEXErr.ErrCode))

        ws.WS_URL = "http://127.0.0.1:1/wsfex/service.asmx"
        ' An unreachable endpoint makes FE_Procesar_CPBT throw, whereas FE_Ultimo_Comprobante
        ' returns Nothing in the same case.
        Assert.ThrowsAny(Of Exception)(Function() ws.FE_Procesar_CPBT(c))
    End Sub

    <Theory, InlineData("v0"), InlineData("v1")>
    Public Sub FE_Ultimo_Comprobante_gives_number_and_date_in_any_culture(ByVal v As String)
        Dim ws As Object = Servicio(v)
        ' Point of sale 2 keeps this test's last voucher apart from point 1, which every other
        ' voucher in this class uses.
        Dim c As ExpoComprobante = Siguiente(ws, 19, 2)
        c.fecha_cbte = New Date(2024, 3, 5)
        Assert.Equal(0, CInt(ws.FE_Procesar_CPBT(c).FEXErr.ErrCode))

        Dim cultura As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            ' The culture is switched to en-US to check that reading the yyyyMMdd date does not
            ' depend on the thread culture. The Finally block restores the original culture even
            ' when an assertion fails.
            Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
            Dim d As Date = Date.MinValue, n As Integer
            Dim r As Object = ws.FE_Ultimo_Comprobante(19, 2, d, n)
            Assert.Equal(c.Cbte_nro, CLng(n))
            ' The Date passed by reference comes from the same yyyyMMdd string that the response
            ' carries in Cbte_fecha.
            Assert.Equal(New Date(2024, 3, 5), d)
            Assert.Equal("20240305", r.FEXResult_LastCMP.Cbte_fecha)
        Finally
            Thread.CurrentThread.CurrentCulture = cultura
        End Try
    End Sub

    <Theory, InlineData("v0"), InlineData("v1")>
    Public Sub FE_Ultimo_Comprobante_returns_Nothing_when_the_service_fails(ByVal v As String)
        ' These sentinel values let the test check that a failed call leaves the by-reference
        ' arguments untouched.
        Dim d As Date = New Date(2000, 1, 1), n As Integer = -1
        ' A ticket for another service is refused in FEXErr; an unreachable service fails.
        Assert.Null(Servicio(v, "wsfe").FE_Ultimo_Comprobante(19, 1, d, n))
        Dim ws As Object = Servicio(v)
        ws.WS_URL = "http://127.0.0.1:1/wsfex/service.asmx"
        Assert.Null(ws.FE_Ultimo_Comprobante(19, 1, d, n))
        Assert.Equal(New Date(2000, 1, 1), d)
        Assert.Equal(-1, n)
    End Sub

    <Theory, InlineData("v0"), InlineData("v1")>
    Public Sub FE_Comprobantes_Anteriores_writes_back_the_voucher(ByVal v As String)
        Dim ws As Object = Servicio(v)
        Dim c As ExpoComprobante = Siguiente(ws, 19)
        c.fecha_cbte = Date.Today.AddDays(-1)
        Dim cae As String = ws.FE_Procesar_CPBT(c).FEXResultAuth.Cae

        Dim r As Object = ws.FE_Comprobantes_Anteriores("20111111112", 19, 1, CInt(c.Cbte_nro))
        Assert.Equal(cae, r.FEXResultGet.Cae)

        ' Every field checked below starts blank here. A match afterwards therefore proves the
        ' field was written back, not left at a class default.
        Dim back As New ExpoComprobante With {.Cliente = "", .Moneda_ctz = 0, .Tipo_cbte = 0, .fecha_cbte = Date.MinValue}
        ' back and obj refer to the same instance, so back shows whatever the call set on obj.
        Dim obj As Object = back
        ' caeLng starts at 5, so equality with the CAE below proves it was overwritten.
        Dim id As Integer, caeLng As Long = 5, venc As Date
        ws.FE_Comprobantes_Anteriores("20111111112", 19, 1, CInt(c.Cbte_nro), obj, id, caeLng, venc)
        Assert.Equal(c.ID, back.ID)
        Assert.Equal(c.fecha_cbte, back.fecha_cbte)
        Assert.Equal(19, back.Tipo_cbte)
        Assert.Equal(c.Cbte_nro, back.Cbte_nro)
        Assert.Equal("Importadora Paulista SA", back.Cliente)
        Assert.Equal(1050.5, back.Moneda_ctz)
        Assert.Equal(150.5, back.imp_total)
        ' The Integer by-reference argument receives the voucher ID, and venc receives the CAE due
        ' date.
        Assert.Equal(CInt(c.ID), id)
        Assert.Equal(c.fecha_cbte.AddDays(10), venc)
        Assert.Equal(CLng(cae), caeLng)

        ' An unknown number gives ErrCode 1100 and no FEXResultGet, without an exception.
        r = ws.FE_Comprobantes_Anteriores("20111111112", 19, 1, 99999)
        Assert.Equal(1100, CInt(r.FEXErr.ErrCode))
        Assert.Null(r.FEXResultGet)
    End Sub

    <Theory, InlineData("v0"), InlineData("v1")>
    Public Sub FE_Obtener_PtosVenta_lists_export_points_of_sale(ByVal v As String)
        Dim r As Object = Servicio(v).FE_Obtener_PtosVenta()
        ' FEXResultGet is enumerated as Object because its element type differs between the two
        ' classes.
        Dim ptos As New List(Of Object)(CType(r.FEXResultGet, IEnumerable).Cast(Of Object))
        ' The list must include point of sale 1 unblocked and at least one blocked point.
        Assert.Contains(ptos, Function(p) CInt(p.Pve_Nro) = 1 AndAlso p.Pve_Bloqueado = "N")
        Assert.Contains(ptos, Function(p) p.Pve_Bloqueado = "S")
    End Sub

    <Theory, InlineData("v0"), InlineData("v1")>
    Public Sub FE_Obtener_TiposCbte_lists_19_20_and_21(ByVal v As String)
        Dim r As Object = Servicio(v).FE_Obtener_TiposCbte()
        Dim ids = CType(r.FEXResultGet, IEnumerable).Cast(Of Object).Select(Function(t) CInt(t.Cbte_Id))
        ' The order matters: the types must come back as exactly 19, 20 and 21 in that sequence.
        Assert.Equal({19, 20, 21}, ids.ToArray())
    End Sub

    <Theory, InlineData("v0"), InlineData("v1")>
    Public Sub FE_Obtener_Cotizacion_quotes_known_currencies_only(ByVal v As String)
        Dim dir As String = Carpeta()
        Dim ws As Object = Servicio(v)
        ws.Serializar = dir
        Dim ctz As Object = ws.FE_Obtener_Cotizacion("DOL")
        Assert.Equal(1050.5D, CDec(ctz.Mon_ctz))
        Assert.Equal(Date.Today.ToString("yyyyMMdd"), ctz.Mon_fecha)

        ' An unknown currency returns Nothing. The response is still serialized as
        ' "_CPBTv1_FEXResponse_Ctz_XXX.xml" with ErrCode 1090, under the same name for both
        ' classes.
        Assert.Null(ws.FE_Obtener_Cotizacion("XXX"))
        Assert.Contains("<ErrCode>1090</ErrCode>", File.ReadAllText(Path.Combine(dir, "_CPBTv1_FEXResponse_Ctz_XXX.xml")))
    End Sub

    <Theory, InlineData("v0"), InlineData("v1")>
    Public Sub FE_Obtener_Ping_answers_without_ticket(ByVal v As String)
        ' No ticket and no CUIT are set; the ping needs only the URL.
        Dim ws As Object = If(v = "v1", CObj(New DALSATRA_WSFEXv1), New DALSATRA_WSFEX)
        ws.WS_URL = Url & If(v = "v1", "wsfexv1", "wsfex") & "/service.asmx"
        Dim r As Object = ws.FE_Obtener_Ping()
        Assert.Equal("OK", r.AppServer)
        Assert.Equal("OK", r.AuthServer)
        Assert.Equal("DALSATRA.FE", ws.Libreria.Name)
    End Sub

    <Fact>
    Public Sub FE_Obtener_Paises_lists_destination_countries()
        ' Servicio returns Object, which is narrowed here to DALSATRA_WSFEXv1. These Facts run
        ' against v1 only.
        Dim ws As DALSATRA_WSFEXv1 = Servicio("v1")
        Assert.Contains(ws.FE_Obtener_Paises(), Function(p) p.DST_Codigo = 203 AndAlso p.DST_Ds = "BRASIL")
        ' A ticket for another service is refused: no list.
        Assert.Null(Servicio("v1", "wsfe").FE_Obtener_Paises())
    End Sub

    <Fact>
    Public Sub FE_Obtener_CUIT_Paises_lists_country_CUITs()
        Dim ws As DALSATRA_WSFEXv1 = Servicio("v1")
        ' The CUIT checked here is the same value as ExpoComprobante's Cuit_pais_cliente default.
        Assert.Contains(ws.FE_Obtener_CUIT_Paises(), Function(p) p.DST_CUIT = 55000000018L AndAlso p.DST_Ds.StartsWith("BRASIL"))
    End Sub
End Class
