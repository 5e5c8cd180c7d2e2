' Wraps a WSFE service proxy to fetch the last authorised voucher number and to submit one voucher
' for authorisation. It can optionally write each request and response to XML files. The
' constructor forces TLS 1.2, and Login_Ticket copies Token and Sign into a shared auth request
' that both calls send. A progress form is advanced at the start of each call and is hidden only
' on the failure path, just before a DALSATRA_FEWS_Error is thrown.
Imports System.IO
Imports System.Runtime.InteropServices

<System.Serializable()> _
<ComClass()> _
Public Class DALSATRA_WSFE

    Public Test_Modo

    ''' <summary>
    ''' Any exception raised while showing, advancing or hiding this form is swallowed by the Try
    ''' blocks around those calls, including when the form is Nothing.
    ''' </summary>
    Private lcPB As New FE_Progress
    Public Property cPB As FE_Progress
        Get
            Return lcPB
        End Get
        Set(value As FE_Progress)
            lcPB = value
        End Set
    End Property

    Private lcPB_Show As Boolean
    Public Property cPB_Show As Boolean
        Get
            Return lcPB_Show
        End Get
        Set(value As Boolean)
            lcPB_Show = value
        End Set
    End Property

    Public lLogin_Ticket As FE_LoginTicket


    Private objWSFE As New WSFE.Service
    Private objFEAuthRequest As New WSFE.FEAuthRequest

    Public Sub New()
        ' ServicePointManager is process wide, so this setting applies to every connection the
        ' process opens afterwards, not only to this proxy.
        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
    End Sub
    ''' <summary>
    ''' The initializer does not run the Testing setter, so the proxy keeps its own default Url
    ''' until Testing is assigned.
    ''' </summary>
    Private lTesting As Boolean = True
    ''' <summary>
    ''' Directory for the XML dumps. The empty default turns dumping off, and Nothing would make
    ''' Salida_Serializar fail when it reads Length.
    ''' </summary>
    Private lSerializar As String = ""

    Private lCuit_Emisor As String
    Property Cuit_Emisor As String
        Get
            Return lCuit_Emisor
        End Get
        Set(value As String)
            lCuit_Emisor = value
        End Set
    End Property

    Property Serializar() As String
        Get
            Return lSerializar
        End Get
        Set(ByVal value As String)
            lSerializar = value
        End Set
    End Property

    ''' <summary>
    ''' Serializa la salida según el Type del parámetro 
    ''' </summary>
    Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type)
        If Serializar.Length > 0 Then
            Dim Oser As New System.Xml.Serialization.XmlSerializer(oType)
            ' Each file is named after its type, so a call overwrites the dump left by the
            ' previous call of the same type, for example FERequest.xml.
            Dim writer As New System.IO.StreamWriter(Path.Combine(Serializar, oType.Name) & ".xml")
            Oser.Serialize(writer, oSalida)
            writer.Close()
        End If
    End Sub
    Property Testing As Boolean
        Get
            Return lTesting
        End Get
        Set(_testing As Boolean)
            lTesting = _testing
            If lTesting Then
                objWSFE.Url = "https://wswhomo.afip.gov.ar/wsfe/service.asmx"
            Else
                objWSFE.Url = "https://servicios1.afip.gov.ar/wsfe/service.asmx"
            End If
        End Set
    End Property
    Public Property Login_Ticket As FE_LoginTicket
        Get
            Return lLogin_Ticket
        End Get
        Set(ByVal Value As FE_LoginTicket)
            lLogin_Ticket = Value
            objFEAuthRequest.Token = Value.Token
            ' Both calls send this shared auth request, so the ticket must be set before either of
            ' them.
            objFEAuthRequest.Sign = Value.Sign
        End Set
    End Property


    ''' <summary>
    ''' Devuelve el identificador del último comprobante autorizado por modo, Punto de venta y Tipo de Comprobante 
    ''' </summary>
    ''' <param name="PtoVta">Punto de Venta</param>
    ''' <param name="TipoCbte">Tipo de Comprobante</param>
    ''' <returns>Fecha, Tipo de Comprobante, Punto de Venta, Numero de Comprobante</returns>
    Function FE_Ultimo_Comprobante(ByVal PtoVta As Integer, ByVal TipoCbte As Integer) As WSFE.FERecuperaLastCMPResponse
        Try
            ' Unlike FE_Procesar_CPBT, this method shows the form only when cPB_Show is set.
            If cPB_Show Then cPB.Show()
            cPB.ProgressBar1.Value += 1
        Catch ex As Exception

        End Try

        ' The Cuit sent here comes from Cuit_Emisor and replaces whatever FE_Procesar_CPBT last
        ' put in the shared auth request.
        Dim oCPBT As New WSFE.FELastCMPtype
        Dim Salida As New WSFE.FERecuperaLastCMPResponse
        '' Llave de acceso...
        objFEAuthRequest.Cuit = Cuit_Emisor

        oCPBT.PtoVta = PtoVta
        oCPBT.TipoCbte = TipoCbte
        ' This dump sits outside the Try, so a file error here reaches the caller unwrapped. A
        ' file error at the response dump is wrapped as a service error even though the call
        ' itself succeeded.
        Salida_Serializar(oCPBT, GetType(WSFE.FELastCMPtype))
        Dim oFalla As Exception
        Try
            Salida = objWSFE.FERecuperaLastCMPRequest(objFEAuthRequest, oCPBT)
            Salida_Serializar(Salida, GetType(WSFE.FERecuperaLastCMPResponse))
            ' Returning here skips the hide step below, so the progress form stays visible after a
            ' successful call.
            Return Salida

        Catch ex As Exception
            oFalla = ex
        End Try

        Try
            If cPB.AutoHide Then cPB.Hide()
        Catch ex As Exception

        End Try
        ' Every service failure ends here, and reaches the caller as a DALSATRA_FEWS_Error.
        Throw New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Generico, oFalla)
    End Function
    ''' <summary>
    ''' Obtiene y procesa un objeto FETalonario (Interfaz FE_Comprobante)   
    ''' </summary>
    Function FE_Procesar_CPBT(ByVal oCPBT As Object) As WSFE.FEResponse
        Try
            cPB.Show()
            cPB.ProgressBar1.Value += 1
        Catch ex As Exception

        End Try
        '' Adaptar
        Dim oCabe As New WSFE.FECabeceraRequest
        Dim Comp(0) As WSFE.FEDetalleRequest
        Dim CompI As New WSFE.FEDetalleRequest

        '' Request
        Dim fecr As New WSFE.FERequest
        '' Response
        Dim oSalida As New WSFE.FEResponse

        ' The Cuit comes from the voucher, not from Cuit_Emisor, and it stays in the shared auth
        ' request after the call. Because oCPBT is late bound, a missing member fails at run time
        ' before the Try.
        objFEAuthRequest.Cuit = oCPBT.Origen_Cuit
        oCabe.id = oCPBT.ID
        ' Declares exactly one detail record, which matches the single-element Comp array filled
        ' below.
        oCabe.cantidadreg = 1
        oCabe.presta_serv = 1

        With CompI
            .tipo_doc = oCPBT.tipo_doc
            .nro_doc = oCPBT.nro_doc
            .tipo_cbte = oCPBT.tipo_cbte
            .punto_vta = oCPBT.punto_vta
            .cbt_desde = oCPBT.cbt_desde
            .cbt_hasta = oCPBT.cbt_hasta
            .imp_total = oCPBT.imp_total
            .imp_tot_conc = oCPBT.imp_tot_conc
            .imp_neto = oCPBT.imp_neto
            .impto_liq = oCPBT.impto_liq
            .impto_liq_rni = oCPBT.impto_liq_rni
            .imp_op_ex = oCPBT.imp_op_ex
            .fecha_cbte = Format(oCPBT.fecha_cbte, "yyyyMMdd")
            .fecha_serv_desde = Format(oCPBT.fecha_serv_desde, "yyyyMMdd")
            .fecha_serv_hasta = Format(oCPBT.fecha_serv_hasta, "yyyyMMdd")
            .fecha_venc_pago = Format(oCPBT.fecha_venc_pago, "yyyyMMdd")
        End With
        fecr.Fecr = oCabe
        Comp(0) = CompI
        fecr.Fedr = Comp

        Salida_Serializar(fecr, GetType(WSFE.FERequest))
        Dim oFalla As Exception
        Try
            oSalida = objWSFE.FEAutRequest(objFEAuthRequest, fecr)
            Salida_Serializar(oSalida, GetType(WSFE.FEResponse))
            Return oSalida
        Catch ex As Exception
            oFalla = ex
        End Try

        Try
            If cPB.AutoHide Then cPB.Hide()
        Catch ex As Exception

        End Try
        ' oFalla is always set here, because the only way past the first Try is through its Catch.
        Throw New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Generico, oFalla)
    End Function

    Public ReadOnly Property Libreria As FE_AssemblyName
        Get
            Return New FE_AssemblyName
        End Get
    End Property

End Class
