' Example of a calling program: gets a WSAA ticket with FE_Login, asks WSFEv1 for the last
' invoice number and authorizes the next one, then prints its CAE.
' Usage: Factura.exe <base URL> <certificate.pfx> <password> [/progreso]
' e.g.   Factura.exe http://127.0.0.1:8080/ CE_20111111112.pfx clave /progreso

''' <summary>
''' One VAT rate of the invoice, as the calling program keeps it.
''' </summary>
Public Class AlicuotaIva
    Public id As Integer
    Public BaseImp As Double
    Public Importe As Double
End Class

Module Program
    Sub Main(ByVal args() As String)
        Dim progreso As Boolean = args.Length > 3 AndAlso args(3) = "/progreso"
        Dim login As New FE_Login With {.Certificado_Password = args(2), .Verbose = False, .cPB_Show = progreso}
        login.URLWSAA = args(0) & "ws/services/LoginCms"
        Dim ta As FE_LoginTicket = login.Obtener_TA(args(1), "wsfe")

        Dim cuit As String = IO.Path.GetFileNameWithoutExtension(args(1)).Substring(3, 11)
        Dim fe As New DALSATRA_WSFEV1 With {.Cuit_Emisor = cuit, .cPB_Show = progreso}
        fe.WS_URL = args(0) & "wsfev1/service.asmx"
        fe.Login_Ticket = ta
        Dim ultimo As Integer = 0
        fe.FE_Ultimo_Comprobante(1, 1, ultimo)

        Dim factura As New FE_Comprobante With {.Origen_Cuit = cuit, .Cbte_nro = ultimo + 1, .Concepto = 1, .tipo_doc = 80,
            .nro_doc = 30500010912L, .tipo_cbte = 1, .punto_vta = 1, .imp_neto = 1000, .imp_iva = 210, .imp_total = 1210,
            .Imp_moneda_Id = "PES", .Imp_moneda_ctz = 1, .fecha_cbte = Date.Today, .Condicion_IVA_Receptor_Id = 1, .CanMisMonExt = "N",
            .Alic_IVA = New List(Of Object) From {New AlicuotaIva With {.id = 5, .BaseImp = 1000, .Importe = 210}},
            .Tributos = New List(Of Object), .Opcionales = New List(Of Object), .Comprobantes_asociados = New List(Of Object)}
        Dim r As DALSATRA.FE.WSFEv1.FECAEResponse = fe.FE_Procesar_CPBT(factura)
        Dim det As DALSATRA.FE.WSFEv1.FECAEDetResponse = r.FeDetResp(0)
        Console.WriteLine("Factura A 0001-" & CInt(factura.Cbte_nro).ToString("00000000") & ": " & det.Resultado & " CAE " & det.CAE & " vence " & det.CAEFchVto)
        fe.cPB.Close()
        login.cPB.Close()
    End Sub
End Module
