Imports System.Globalization
Imports System.Threading

''' <summary>
''' The caller's voucher entries: an item (DALSATRA_WSBFEV1 reads Pro_Codigo, Pro_total_item and
''' Pro_Bonificacion, DALSATRA_WSBFE Pro_codigo_sec, Imp_total and Imp_bonif), an associated voucher
''' and an optional datum.
''' </summary>
Public Class ItemBFE
    ''' <summary>
    ''' The defaults agree with each other: 2 units at 121 make the 242 held in both Pro_total_item
    ''' and Imp_total, with no discount.
    ''' </summary>
    Public Pro_codigo_ncm As String = "8471.30.12", Pro_codigo_sec As String = "NB-01", Pro_Codigo As String = "NB-01", Pro_ds As String = "Notebook"
    Public Pro_qty As Double = 2, Pro_umed As Integer = 7, Pro_precio_uni As Double = 121, Iva_ID As Integer = 5
    Public Pro_total_item As Double = 242, Imp_total As Double = 242, Pro_Bonificacion As Double = 0, Imp_bonif As Double = 0
End Class

Public Class CbteAsocBFE
    ''' <summary>
    ''' VB date literals are month first, so #1/10/2024# is January 10, which comes back from the
    ''' service as 20240110.
    ''' </summary>
    Public CBte_tipo As Integer = 1, Cbte_punto_vta As Integer = 3, Cbte_nro As Long = 1, Cbte_Fecha As Date = #1/10/2024#, Cbte_Cuit As String = "20111111112"
End Class

Public Class OpcionalBFE
    ''' <summary>
    ''' The id matches an Opc_Id that FE_Obtener_TiposOpcional lists.
    ''' </summary>
    Public id As String = "1", Valor As String = "PRJ-2024-7"
End Class

Public Class WSBFETests
    ''' <summary>
    ''' Issuer CUIT used for the vouchers, the ticket requests and the lookups.
    ''' </summary>
    Private Const Cuit As String = "20111111112"

    Private Shared Function Bfe(ByVal dir As String) As DALSATRA_WSBFEV1
        Dim b As New DALSATRA_WSBFEV1 With {.Serializar = dir, .Cuit_Emisor = Cuit, .WS_URL = Url & "WSBFEv1/service.asmx"}
        b.Login_Ticket = Ticket("wsbfe")
        Return b
    End Function

    ''' <summary>
    ''' A type 1 voucher: one item of 242 (VAT included) plus 3 of IIBB perception.
    ''' </summary>
    Private Shared Function Comprobante(ByVal pto As Integer, ByVal nro As Integer, ByVal total As Double) As FE_Comprobante
        ' ID combines point of sale and number as nro + 1000*pto, so point 9 with number 5 gives
        ' 9005. Neto 200 plus VAT 42 plus IIBB 3 is 245, so any other total does not add up.
        Return New FE_Comprobante With {.Origen_Cuit = Cuit, .ID = nro + 1000 * pto, .tipo_cbte = 1, .punto_vta = pto, .Cbte_nro = nro,
            .tipo_doc = 80, .nro_doc = 30711111113, .fecha_cbte = #3/5/2024#, .imp_neto = 200, .impto_liq = 42, .Imp_iibb = 3, .imp_total = total,
            .Imp_moneda_Id = "PES", .Imp_moneda_ctz = 1, .Items = New List(Of ItemBFE) From {New ItemBFE},
            .Comprobantes_asociados = New List(Of CbteAsocBFE) From {New CbteAsocBFE}, .Opcionales = New List(Of OpcionalBFE) From {New OpcionalBFE}}
    End Function

    ''' <summary>
    ''' Runs a under the en-US culture, where dd/MM and MM/dd dates differ.
    ''' </summary>
    Private Shared Sub EnUS(ByVal a As Action)
        ' The Finally restores the caller's culture even when a throws, so later tests on this
        ' thread keep it.
        Dim cultura As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        Try
            a()
        Finally
            Thread.CurrentThread.CurrentCulture = cultura
        End Try
    End Sub

    <Fact>
    Public Sub FE_Procesar_CPBT_authorizes_the_next_voucher_and_refuses_a_bad_total()
        Dim dir As String = Carpeta()
        Dim b As DALSATRA_WSBFEV1 = Bfe(dir)
        ' Starting at -1 shows that the ByRef number was written, since the last number can be 0.
        Dim n As Integer = -1
        ' Points of sale 7, 9 and 11 are each used by one test only, so the numbers read here are
        ' not moved by other tests sharing the server.
        b.FE_Ultimo_Comprobante(7, 1, n)
        Assert.True(n >= 0)

        ' Authorizes the number right after the last one, with the correct total of 245.
        Dim r As WSBFEv1.BFEResponseAuthorize = b.FE_Procesar_CPBT(Comprobante(7, n + 1, 245))
        Assert.Equal("A", r.BFEResultAuth.Resultado)
        Assert.Matches("^\d{14}$", r.BFEResultAuth.Cae)
        Assert.Equal(n + 1, r.BFEResultAuth.Cbte_nro)
        Assert.Empty(b.Obtener_Collection_Errors(r))
        ' The response file name starts with the voucher number.
        Assert.True(File.Exists(Path.Combine(dir, (n + 1) & "_CPBTBV1_Respuesta.xml")))
        Dim ultimo As Integer
        ' The last number comes back both in the response and in the ByRef argument.
        Assert.Equal(n + 1, b.FE_Ultimo_Comprobante(7, 1, ultimo).BFEResult_LastCMP.Cbte_nro)
        Assert.Equal(n + 1, ultimo)

        ' Imp_total that does not add up is refused in BFEErr.
        r = b.FE_Procesar_CPBT(Comprobante(7, n + 2, 250))
        ' Obtener_Collection_Errors puts the BFEErr entries in a VB Collection, which is
        ' one-based, hence errores(1).
        Dim errores As Collection = b.Obtener_Collection_Errors(r)
        Assert.Equal(1, errores.Count)
        Assert.Equal(1020, CType(errores(1), WSBFEv1.ClsBFEErr).ErrCode)
    End Sub

    <Fact>
    Public Sub FE_Comprobantes_Anteriores_write_back_the_authorized_voucher()
        Dim b As DALSATRA_WSBFEV1 = Bfe(Carpeta())
        Dim n As Integer
        b.FE_Ultimo_Comprobante(9, 1, n)
        Dim cae As String = b.FE_Procesar_CPBT(Comprobante(9, n + 1, 245)).BFEResultAuth.Cae
        ' Expected CAE due date, today plus ten days in yyyyMMdd form.
        Dim venc As String = Date.Today.AddDays(10).ToString("yyyyMMdd")

        Dim cpbt As New FE_Comprobante, id As String = "", caeS As String = "", vencS As String = ""
        ' The ByRef strings receive the voucher's ID, CAE and due date, and cpbt is filled from
        ' the stored voucher.
        Dim g As WSBFEv1.ClsBFEGetCMPR = b.FE_Comprobantes_Anteriores(Cuit, 1, 9, n + 1, cpbt, id, caeS, vencS).BFEResultGet
        ' The ID comes back as 9000 + number, from the ID that Comprobante built for point 9.
        Assert.Equal({CStr(9000 + n + 1), cae, venc}, {id, caeS, vencS})
        Assert.Equal(#3/5/2024#, cpbt.fecha_cbte)
        Assert.Equal({1, 9, n + 1}, {CInt(cpbt.tipo_cbte), CInt(cpbt.punto_vta), CInt(cpbt.Cbte_nro)})
        ' The items, the associated voucher and the optional datum went with the voucher.
        Assert.Equal({"NB-01", "20240110", "PRJ-2024-7"}, {g.Items(0).Pro_codigo_sec, g.CbtesAsoc(0).Fecha_cbte, g.Opcionales(0).Valor})
        Assert.Equal(242.0, g.Items(0).Imp_total)

        Dim idL, caeL As Long, vencD As Date
        ' The x variant returns ID and CAE as Long and the due date as Date, and these must match
        ' the string results even under en-US.
        EnUS(Sub() b.FE_Comprobantes_Anterioresx(Cuit, 1, 9, n + 1, New FE_Comprobante, idL, caeL, vencD))
        Assert.Equal({9000L + n + 1, CLng(cae)}, {idL, caeL})
        Assert.Equal(Date.Today.AddDays(10), vencD)

        ' A number never authorized gives ID and CAE 0.
        Assert.Null(b.FE_Comprobantes_Anteriores(Cuit, 1, 9, n + 5, Nothing, id, caeS, vencS).BFEResultGet)
        Assert.Equal({"0", "0"}, {id, caeS})
    End Sub

    <Fact>
    Public Sub FE_Obtener_Codigos_NCM_and_TiposOpcional_list_the_service_tables()
        Dim b As DALSATRA_WSBFEV1 = Bfe(Carpeta())
        Dim ncm As WSBFEv1.BFEResponse_NCM = b.FE_Obtener_Codigos_NCM()
        ' An ErrCode of 0 is expected on a successful listing.
        Assert.Equal(0, ncm.BFEErr.ErrCode)
        Assert.Contains(ncm.BFEResultGet, Function(x) x.NCM_Codigo = "8471.30.12" AndAlso x.NCM_Ds.Length > 0)
        Dim opc As WSBFEv1.BFEResponse_Opc = b.FE_Obtener_TiposOpcional()
        Assert.Contains(opc.BFEResultGet, Function(x) x.Opc_Id = "1" AndAlso x.Opc_Ds.Length > 0)
    End Sub

    <Fact>
    Public Sub FE_Obtener_Ping_answers_OK_or_NO_when_unreachable()
        ' Ping needs neither a ticket nor a CUIT, only the address.
        Dim b As New DALSATRA_WSBFEV1 With {.WS_URL = Url & "WSBFEv1/service.asmx"}
        Dim p As FE_Ping_Response = b.FE_Obtener_Ping()
        Assert.Equal({"OK", "OK", "OK"}, {p.AppServer, p.DbServer, p.AuthServer})
        Assert.False(p.FE_Error)

        b.WS_URL = "http://127.0.0.1:1/WSBFEv1/service.asmx"
        p = b.FE_Obtener_Ping()
        ' When the address cannot be reached, every server state becomes NO and the error flag and
        ' message are set, instead of an exception being thrown.
        Assert.Equal({"NO", "NO", "NO"}, {p.AppServer, p.DbServer, p.AuthServer})
        Assert.True(p.FE_Error)
        Assert.NotEmpty(CStr(p.FE_Error_Mensaje))
    End Sub

    <Fact>
    Public Sub WSBFE_authorizes_items_and_gives_the_last_number_and_its_date()
        ' Until Testing is assigned, the proxy keeps the address of its setting, as the calling
        ' program's config file gives it.
        Global.DALSATRA.FE.My.MySettings.Default("DALSATRA_FE_WSBFEv1_Service") = Url & "wsbfe/service.asmx"
        Dim b As New DALSATRA_WSBFE With {.Cuit_Emisor = Cuit}
        b.Login_Ticket = Ticket("wsbfe")
        Dim fecha As Date, n As Integer = -1
        ' Here the point of sale is the second argument, while DALSATRA_WSBFEV1 takes it first.
        ' fecha and n are ByRef outputs.
        b.FE_Ultimo_Comprobante(1, 11, fecha, n)
        Assert.True(n >= 0)
        Dim c As FE_Comprobante = Comprobante(11, n + 1, 245)
        Dim r As WSBFEv1.BFEResponseAuthorize = b.FE_Procesar_CPBT(c)
        Assert.Equal("A", r.BFEResultAuth.Resultado)
        Assert.Matches("^\d{14}$", r.BFEResultAuth.Cae)

        ' Under en-US the returned date must still be March 5, the voucher's date, and n must be
        ' the number just authorized.
        EnUS(Sub() Assert.NotNull(b.FE_Ultimo_Comprobante(1, 11, fecha, n)))
        Assert.Equal(CInt(c.Cbte_nro), n)
        Assert.Equal(#3/5/2024#, fecha)

        ' The service cannot be reached: the error reaches the caller.
        Global.DALSATRA.FE.My.MySettings.Default("DALSATRA_FE_WSBFEv1_Service") = "http://127.0.0.1:1/wsbfe/service.asmx"
        ' A new object is needed for the changed setting to reach its proxy, and the earlier
        ' ticket is reused.
        b = New DALSATRA_WSBFE With {.Cuit_Emisor = Cuit, .Login_Ticket = b.Login_Ticket}
        ' The connection failure is wrapped in DALSATRA_FEWS_Error, with the WebException kept in
        ' Error_Original.
        Assert.IsType(Of Net.WebException)(Assert.Throws(Of DALSATRA_FEWS_Error)(Function() b.FE_Procesar_CPBT(c)).Error_Original)
    End Sub
End Class
