' Wraps the WSFEX v1 export-invoice web service proxy: each public function fills a request, calls
' the service, and returns the proxy's response. The shared oFEXAuthRequest carries Token and
' Sign, which the Login_Ticket setter copies in, and each call sets its CUIT just before use.
' Callers therefore set Login_Ticket and Cuit_Emisor first, and pick the endpoint through Testing
' or WS_URL. Every request and response goes through Salida_Serializar, which can write it as XML
' into the Serializar folder and pass the same XML to the late-bound FE_Registro object. Voucher
' data is read from, and written back to, late-bound caller objects whose member names must match
' those used here.
Imports System.Xml.Serialization
Imports System.IO
Imports DALSATRA.FE.WSFEXv1


<Serializable()> _
<ComClass()> _
Public Class DALSATRA_WSFEXv1

    Public Test_Modo As Object
    ''' <summary>
    ''' Public backing field of Login_Ticket; assigning it directly skips the copy of Token and Sign
    ''' into oFEXAuthRequest, so requests would go out with stale credentials.
    ''' </summary>
    Public lLogin_Ticket As FE_LoginTicket
    ''' <summary>
    ''' Generated service proxy; its Url is set by the WS_URL setter and set again at the start of
    ''' several calls.
    ''' </summary>
    Private oWSFEX As New WSFEXv1.Service()
    ''' <summary>
    ''' Shared authentication object for all calls that take one; its Cuit is overwritten by each
    ''' call, so it always holds the CUIT of the latest request.
    ''' </summary>
    Private oFEXAuthRequest As New WSFEXv1.ClsFEXAuthRequest
    ''' <summary>
    ''' Late-bound; Salida_Serializar calls its Registrar method with six arguments, falling back to
    ''' three.
    ''' </summary>
    Private lFE_Registro As Object
    Property FE_Registro() As Object
        Get
            Return lFE_Registro
        End Get
        Set(ByVal value As Object)
            lFE_Registro = value
        End Set
    End Property

    Public Property Version As Integer = 1 'definimos la versión del WS WSFEX version 1
    Public ID_Servicio As String = "WSFEXv1"

    ''' <summary>
    ''' SecurityProtocol is assigned, not OR-ed, so the whole process is limited to TLS 1.2. Setting
    ''' Testing runs its setter, which gives the proxy the testing endpoint by default.
    ''' </summary>
    Sub New()
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
        Testing = True

    End Sub
    Private lCuit_Emisor As String
    Property Cuit_Emisor() As String
        Get
            Return lCuit_Emisor
        End Get
        Set(ByVal value As String)
            lCuit_Emisor = value
        End Set
    End Property
    ''' <summary>
    ''' When True, the two parameter queries that bump the progress bar also show the progress form
    ''' first.
    ''' </summary>
    Private lcPB_Show As Boolean
    Property cPB_Show() As Boolean
        Get
            Return lcPB_Show
        End Get
        Set(ByVal value As Boolean)
            lcPB_Show = value
        End Set
    End Property
    Private lcPB As New FE_Progress
    Property cPB() As FE_Progress
        Get
            Return lcPB
        End Get
        Set(ByVal value As FE_Progress)
            lcPB = value
        End Set
    End Property
    ''' <summary>
    ''' Folder for XML logs; empty or whitespace turns off both file logging and FE_Registro
    ''' registration.
    ''' </summary>
    Private lSerializar As String = ""
    Property Serializar() As String
        Get
            Return lSerializar
        End Get
        Set(ByVal value As String)
            lSerializar = value
        End Set
    End Property
    ''' <summary>
    ''' The overload chain fills defaults one by one: CPBT 0, service ID_Servicio, oCPBT False (a
    ''' boxed Boolean, not Nothing), and xAprob two spaces.
    ''' </summary>
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As System.Type, ByVal Nombre As String)
        Salida_Serializar(oSalida, oType, Nombre, 0)
    End Sub
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As System.Type, ByVal Nombre As String, ByVal CPBT As Integer)
        Salida_Serializar(oSalida, oType, Nombre, CPBT, ID_Servicio)
    End Sub
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As System.Type, ByVal Nombre As String, ByVal CPBT As Integer, ByVal xServicio As String)
        Salida_Serializar(oSalida, oType, Nombre, CPBT, xServicio, False)
    End Sub
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As System.Type, ByVal Nombre As String, ByVal CPBT As Integer, ByVal xServicio As String, ByVal oCPBT As Object)
        Salida_Serializar(oSalida, oType, Nombre, CPBT, xServicio, oCPBT, "  ")
    End Sub
    ''' <summary>
    ''' Serializes the object twice with one serializer, once to the file and once to a string that
    ''' goes to FE_Registro. Every exception is caught here, so logging can never stop a service
    ''' call.
    ''' </summary>
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As System.Type, ByVal Nombre As String, ByVal CPBT As Integer, ByVal xServicio As String, ByVal oCPBT As Object, ByVal xAprob As String)
        Try
            Dim namespaces = New XmlSerializerNamespaces()
            ' An empty prefix mapped to an empty namespace keeps the serializer from adding the
            ' default xsi and xsd namespace declarations.
            namespaces.Add("", "")
            ' With CPBT 153 and Nombre "CPBT_Pedido" the file is "153_CPBT_Pedido.xml" in the
            ' Serializar folder; with CPBT 0 it is "_CPBT_Pedido.xml".
            Dim nArchivo = If(CPBT = 0, "", CPBT.ToString)
            Dim xmlSerializer = New XmlSerializer(oType)

            If Serializar.Trim.Length > 0 Then
                Dim sXML As String

                Dim strfilename As String = Path.Combine(Serializar, nArchivo & "_" & Nombre) & ".xml"
                ' StreamWriter overwrites an existing file, so a later call with the same number
                ' and name replaces the earlier log.
                Dim writer As StreamWriter = New StreamWriter(strfilename)
                Dim sw As StringWriter = New StringWriter()
                Try
                    xmlSerializer.Serialize(writer, oSalida, namespaces)

                    xmlSerializer.Serialize(sw, oSalida, namespaces)
                    writer.Close()

                    sXML = sw.ToString()
                    sw.Close()
                    ' Registration happens only after the file was written, so nothing is
                    ' registered while Serializar is empty.
                    If Not lFE_Registro Is Nothing Then
                        Try
                            Try
                                ' Any exception from the six-argument call, including a missing
                                ' overload under late binding, triggers the three-argument retry;
                                ' a failure there is ignored too.
                                lFE_Registro.Registrar(CPBT, Nombre, sXML, oCPBT, xServicio, xAprob)

                            Catch
                                lFE_Registro.Registrar(CPBT, Nombre, sXML)
                            End Try


                        Catch
                        End Try


                    End If

                Catch lException As Exception
                    ' Each close is wrapped on its own so one failing close doesn't keep the other
                    ' from running.
                    Try
                        writer.Close()
                    Catch lex As Exception
                    End Try
                    Try
                        sw.Close()
                    Catch lex As Exception
                    End Try

                End Try
            End If
        Catch lException As Exception
        End Try
    End Sub

    Private lws_URL As String
    ''' <summary>
    ''' The setter pushes the address straight into the proxy, so it takes effect on the next call.
    ''' </summary>
    Property WS_URL() As String
        Get
            Return lws_URL
        End Get
        Set(ByVal value As String)
            lws_URL = value
            oWSFEX.Url = WS_URL
        End Set
    End Property

    Private lTesting As Boolean = True
    ''' <summary>
    ''' The setter always overwrites WS_URL with one of two fixed endpoints, so a custom WS_URL has
    ''' to be set after Testing.
    ''' </summary>
    Property Testing() As Boolean
        Get
            Return lTesting
        End Get
        Set(ByVal value As Boolean)
            lTesting = value
            If lTesting Then
                WS_URL = "https://wswhomo.afip.gov.ar/wsfexv1/service.asmx"
            Else
                WS_URL = "https://servicios1.afip.gov.ar/wsfexv1/service.asmx"
            End If
        End Set
    End Property

    ''' <summary>
    ''' The field is stored before Token and Sign are read, so a Nothing value throws
    ''' NullReferenceException but leaves lLogin_Ticket cleared.
    ''' </summary>
    Property Login_Ticket() As FE_LoginTicket
        Get
            Return lLogin_Ticket
        End Get
        Set(ByVal value As FE_LoginTicket)
            lLogin_Ticket = value
            oFEXAuthRequest.Token = value.Token
            oFEXAuthRequest.Sign = value.Sign
        End Set
    End Property
    ''' <summary>
    ''' Returns the last authorized voucher for the type and point of sale, passing nUltimo and
    ''' dFecha back ByRef. ClsFEX_LastCMP carries its own Sign, Token and Cuit rather than
    ''' oFEXAuthRequest. CLng(Cuit_Emisor) runs outside the Try, so an empty or non-numeric CUIT
    ''' throws to the caller, while service failures return Nothing and leave nUltimo unchanged.
    ''' </summary>
    Function FE_Ultimo_Comprobante(ByVal nTipo_cbte As Integer, ByVal nPtoVta As Integer, ByRef dFecha As Date, ByRef nUltimo As Integer) As WSFEXv1.FEXResponseLast_CMP
        Dim oLastCMP As New ClsFEX_LastCMP
        Dim oResp As New FEXResponseLast_CMP
        oWSFEX.Url = WS_URL
        oLastCMP.Sign = oFEXAuthRequest.Sign
        oLastCMP.Token = oFEXAuthRequest.Token
        oLastCMP.Cuit = CLng(Cuit_Emisor)
        oLastCMP.Cbte_Tipo = CType(nTipo_cbte, Short)
        oLastCMP.Pto_venta = nPtoVta
        Salida_Serializar(oLastCMP, GetType(ClsFEX_LastCMP), "Ult_CPBT_Pedido")
        Try
            oResp = oWSFEX.FEXGetLast_CMP(oLastCMP)
            Salida_Serializar(oResp, GetType(FEXResponseLast_CMP), "Ult_CPBT_Respuesta")
            nUltimo = CType(oResp.FEXResult_LastCMP.Cbte_nro, Integer)
            ' With no vouchers yet the number is 0 and dFecha keeps the caller's value.
            If nUltimo > 0 Then
                Try
                    Dim sFecha As String = oResp.FEXResult_LastCMP.Cbte_fecha
                    ' The service returns the date as yyyyMMdd, and it is rearranged to dd/MM/yyyy
                    ' and read that way in every culture. A parse failure is ignored and dFecha
                    ' keeps the caller's value.
                    sFecha = sFecha.Substring(6, 2) & "/" & sFecha.Substring(4, 2) & "/" & sFecha.Substring(0, 4)
                    dFecha = Date.ParseExact(sFecha, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
                Catch ex As Exception
                End Try
            End If
            Return oResp
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a ClsFEXRequest from the late-bound voucher, logs it, and asks the service to
    ''' authorize it. The CUIT comes from oCPBT.Origen_Cuit, not Cuit_Emisor. Service exceptions
    ''' propagate to the caller.
    ''' </summary>
    Function FE_Procesar_CPBT(ByVal oCPBT As Object) As WSFEXv1.FEXResponseAuthorize
        Dim oComprobantesxAutorizar As New WSFEXv1.ClsFEXRequest
        oWSFEX.Url = WS_URL
        oFEXAuthRequest.Cuit = oCPBT.Origen_Cuit


        With oComprobantesxAutorizar
            .Id = oCPBT.ID
            .Fecha_cbte = Format(oCPBT.fecha_cbte, "yyyyMMdd")
            .Cbte_Tipo = CType(oCPBT.Tipo_cbte, Short)
            .Punto_vta = CInt(oCPBT.punto_vta)
            .Cbte_nro = oCPBT.Cbte_nro
            .Tipo_expo = oCPBT.Tipo_expo

            ' "N" is blanked only for types 20 and 21 or export types 2 and 4; otherwise the value
            ' passes through. Type 20 with "N" sends "", and type 19 with export type 1 and "N"
            ' sends "N".
            .Permiso_existente = CType(IIf(((oCPBT.Tipo_cbte = 20 Or oCPBT.Tipo_cbte = 21) Or (oCPBT.Tipo_expo = 2 Or oCPBT.Tipo_expo = 4)) And oCPBT.Permiso_existente = "N", "", oCPBT.Permiso_existente), String)

            .Dst_cmp = CType(oCPBT.Dst_cmp, Short)
            .Cliente = oCPBT.Cliente
            .Cuit_pais_cliente = oCPBT.Cuit_pais_cliente
            .Domicilio_cliente = oCPBT.Domicilio_cliente
            .Id_impositivo = oCPBT.Id_impositivo

            .Moneda_Id = oCPBT.Moneda_Id
            .Moneda_ctz = oCPBT.Moneda_ctz
            .Obs_comerciales = oCPBT.Obs_comerciales
            .Imp_total = oCPBT.imp_total
            .Obs = oCPBT.Obs
            .Forma_pago = oCPBT.Forma_pago
            .Incoterms = oCPBT.Incoterms
            .Incoterms_Ds = oCPBT.Incoterms_DS
            .Idioma_cbte = oCPBT.Idioma_cbte
            ' A missing or unformattable payment date is ignored, leaving Fecha_pago unset.
            Try
                .Fecha_pago = Format(oCPBT.fecha_venc_pago, "yyyyMMdd")
            Catch : End Try

        End With
        ' With no items the request's Items stays Nothing.
        If oCPBT.Items.Count > 0 Then
            Dim oItems(CInt(oCPBT.Items.Count - 1)) As Item
            Dim Idx As Integer = 0
            For Each oItem_CPBT In oCPBT.Items
                oItems(Idx) = New Item
                With oItems(Idx)
                    .Pro_codigo = oItem_CPBT.Pro_Codigo
                    .Pro_ds = oItem_CPBT.Pro_ds
                    .Pro_qty = oItem_CPBT.Pro_qty
                    .Pro_umed = CType(oItem_CPBT.Pro_umed, Integer)
                    Dim Pro_unitario As Double = oItem_CPBT.Pro_precio_uni
                    ' Only the unit price is rounded, to three decimals (10.1237 becomes 10.124),
                    ' so Pro_total_item is sent as given and may differ from quantity times the
                    ' rounded price.
                    Pro_unitario = Math.Round(Pro_unitario, 3)
                    .Pro_total_item = oItem_CPBT.Pro_total_item
                    .Pro_precio_uni = CType(Pro_unitario, Decimal)
                    .Pro_bonificacion = oItem_CPBT.Pro_Bonificacion
                End With
                Idx += 1
            Next
            oComprobantesxAutorizar.Items = oItems
        End If
        ' Associated vouchers are sent only for types 20 and 21; for any other type they are
        ' dropped without notice.
        If oCPBT.Comprobantes_Asociados.Count > 0 Then
            If oComprobantesxAutorizar.Cbte_Tipo = 20 Or oComprobantesxAutorizar.Cbte_Tipo = 21 Then
                Dim oCmps_asoc(CInt(oCPBT.Comprobantes_Asociados.Count - 1)) As Cmp_asoc
                Dim Idx As Integer = 0
                For Each oCmp_Asoc In oCPBT.Comprobantes_Asociados
                    oCmps_asoc(Idx) = New Cmp_asoc
                    With oCmps_asoc(Idx)
                        .Cbte_tipo = oCmp_Asoc.CBte_tipo
                        .Cbte_punto_vta = CInt(oCmp_Asoc.Cbte_punto_vta)
                        .Cbte_nro = oCmp_Asoc.Cbte_nro
                        .Cbte_cuit = oCmp_Asoc.Cbte_Cuit
                    End With
                    Idx += 1
                Next
                oComprobantesxAutorizar.Cmps_asoc = oCmps_asoc
            End If

        End If
        ' Export permits are sent only for type 19 and dropped for other types.
        If oCPBT.Permisos.Count > 0 Then
            If oComprobantesxAutorizar.Cbte_Tipo = 19 Then
                Dim oPermisos(CInt(oCPBT.Permisos.Count - 1)) As Permiso
                Dim Idx As Integer = 0
                For Each oPermiso_exportacion In oCPBT.Permisos
                    oPermisos(Idx) = New Permiso
                    With oPermisos(Idx)
                        .Id_permiso = oPermiso_exportacion.Id_permiso
                        .Dst_merc = oPermiso_exportacion.Dst_merc
                    End With
                    Idx += 1
                Next
                oComprobantesxAutorizar.Permisos = oPermisos
            End If

        End If


        ' Both objects are logged before the call, so the request is kept even when authorization
        ' fails; the voucher number prefixes the file names.
        Salida_Serializar(oFEXAuthRequest, GetType(ClsFEXAuthRequest), "CPBT_Autorizacion", oCPBT.Cbte_nro, ID_Servicio, oCPBT)
        Salida_Serializar(oComprobantesxAutorizar, GetType(ClsFEXRequest), "CPBT_Pedido", oCPBT.Cbte_nro, ID_Servicio, oCPBT)

        Try
            Dim oAuth_Result As FEXResponseAuthorize = oWSFEX.FEXAuthorize(oFEXAuthRequest, oComprobantesxAutorizar)
            ' The response is logged only when the call returns without an exception.
            Salida_Serializar(oAuth_Result, GetType(FEXResponseAuthorize), "CPBT_Respuesta", oCPBT.Cbte_nro, ID_Servicio, oCPBT)

            Return oAuth_Result
        Catch ex As Exception
            Throw ex

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Passes Nothing for oCPBT, so nothing is copied back, and the ByRef results are discarded.
    ''' </summary>
    Function FE_Comprobantes_Anteriores(ByVal sCuit As String, ByVal nTipo_cbte As Integer, ByVal nPtoVta As Integer, ByVal Cbte_nro As Integer) As FEXGetCMPResponse
        Return FE_Comprobantes_Anteriores(sCuit, nTipo_cbte, nPtoVta, Cbte_nro, Nothing, 0, 0, Now)
    End Function

    ''' <summary>
    ''' Queries an issued voucher and returns its ID, CAE and CAE due date through the ByRef
    ''' arguments. ID and CAE are reset to 0 first, but xFCE_Venc isn't, so it keeps the caller's
    ''' value if parsing fails.
    ''' </summary>
    Function FE_Comprobantes_Anteriores(ByVal sCuit As String, ByVal nTipo_cbte As Integer, ByVal nPtoVta As Integer, ByVal Cbte_nro As Integer, ByRef oCPBT As Object, ByRef xFCE_ID As Integer, ByRef xFCE_CAE As Long, ByRef xFCE_Venc As Date) As FEXGetCMPResponse
        Dim oGetCMP As New WSFEXv1.ClsFEXGetCMP
        Dim oResp As New WSFEXv1.FEXGetCMPResponse
        xFCE_ID = 0
        xFCE_CAE = 0
        oWSFEX.Url = WS_URL
        ' Unlike the other queries, the CUIT comes from the sCuit argument; a non-numeric value
        ' throws before the request is logged.
        oFEXAuthRequest.Cuit = CLng(sCuit)


        With oGetCMP
            .Cbte_tipo = CType(nTipo_cbte, Short)
            .Punto_vta = nPtoVta
            .Cbte_nro = Cbte_nro
        End With
        Salida_Serializar(oGetCMP, GetType(ClsFEXGetCMP), "CPBT_Anterior", Cbte_nro)
        Try
            oResp = oWSFEX.FEXGetCMP(oFEXAuthRequest, oGetCMP)
            Salida_Serializar(oResp, GetType(FEXGetCMPResponse), "CPBT_Anterior_Respuesta", Cbte_nro)

            ' Parsed in order: if the due date fails, the ID is already set while the CAE stays 0.
            Try
                xFCE_ID = CType(oResp.FEXResultGet.Id, Integer)
                xFCE_Venc = Date.ParseExact(oResp.FEXResultGet.Fch_venc_Cae, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
                xFCE_CAE = CType(oResp.FEXResultGet.Cae, Long)

            Catch ex As Exception

            End Try

            ' These assignments aren't guarded like the block above, so a Fecha_cbte that isn't
            ' yyyyMMdd throws and reaches the caller through the outer Catch.
            If Not oCPBT Is Nothing Then
                With oCPBT
                    .ID = oResp.FEXResultGet.Id
                    .Fecha_cbte = Date.ParseExact(oResp.FEXResultGet.Fecha_cbte, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
                    .Tipo_cbte = oResp.FEXResultGet.Cbte_tipo
                    .Punto_vta = oResp.FEXResultGet.Punto_vta
                    .Cbte_nro = oResp.FEXResultGet.Cbte_nro
                    .Tipo_expo = oResp.FEXResultGet.Tipo_expo

                    .Permiso_existente = oResp.FEXResultGet.Permiso_existente
                    .Dst_cmp = oResp.FEXResultGet.Dst_cmp
                    .Cliente = oResp.FEXResultGet.Cliente
                    .Cuit_pais_cliente = oResp.FEXResultGet.Cuit_pais_cliente


                    .Domicilio_cliente = oResp.FEXResultGet.Domicilio_cliente
                    .Id_impositivo = oResp.FEXResultGet.Id_impositivo
                    .Moneda_Id = oResp.FEXResultGet.Moneda_Id
                    .Moneda_ctz = oResp.FEXResultGet.Moneda_ctz
                    .Obs_comerciales = oResp.FEXResultGet.Obs_comerciales
                    .Imp_total = oResp.FEXResultGet.Imp_total
                    .Obs = oResp.FEXResultGet.Obs
                    .Forma_pago = oResp.FEXResultGet.Forma_pago
                    .Incoterms = oResp.FEXResultGet.Incoterms
                    .Incoterms_Ds = oResp.FEXResultGet.Incoterms_Ds
                    .Idioma_cbte = oResp.FEXResultGet.Idioma_cbte


                End With
            End If

            Return oResp
        Catch ex As Exception
            Throw ex
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the service's points of sale for Cuit_Emisor. Progress errors are swallowed,
    ''' including the ArgumentOutOfRangeException a Value above Maximum raises.
    ''' </summary>
    Function FE_Obtener_PtosVenta() As WSFEXv1.FEXResponse_PtoVenta
        Try
            If cPB_Show Then cPB.Show()
            cPB.ProgressBar1.Value += 1
        Catch ex As Exception

        End Try

        oFEXAuthRequest.Cuit = CLng(Cuit_Emisor)
        ' CUIT is set before logging, so the logged request shows the one sent.
        Salida_Serializar(oFEXAuthRequest, GetType(ClsFEXAuthRequest), "CPBTEx_ClsFEXAuthRequest")

        Dim oResp As New WSFEXv1.FEXResponse_PtoVenta


        Try
            oResp = oWSFEX.FEXGetPARAM_PtoVenta(oFEXAuthRequest)
            Salida_Serializar(oResp, GetType(FEXResponse_PtoVenta), "CPBTEx_FEXResponse_PtoVenta")
            Return oResp
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns only the FEXResultGet array of destination countries; service exceptions propagate.
    ''' </summary>
    Function FE_Obtener_Paises() As ClsFEXResponse_DST_pais()
        oFEXAuthRequest.Cuit = CLng(Cuit_Emisor)
        Salida_Serializar(oFEXAuthRequest, GetType(ClsFEXAuthRequest), "CPBTv1_FEAuthRequest")

        Dim oResp As New WSFEXv1.FEXResponse_DST_pais


        Try
            oResp = oWSFEX.FEXGetPARAM_DST_pais(oFEXAuthRequest)
            Try
                Salida_Serializar(oResp, GetType(FEXResponse_DST_pais), "CPBTv1_FEXResponse_DST_Pais")

            Catch ex As Exception
                Salida_Serializar(oResp, GetType(FEXResponse_DST_pais), "CPBTv1_FEXResponse_DST_Pais")
            End Try
            Return oResp.FEXResultGet
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same pattern as FE_Obtener_Paises, returning the destination-country CUIT list.
    ''' </summary>
    Function FE_Obtener_CUIT_Paises() As ClsFEXResponse_DST_cuit()
        oFEXAuthRequest.Cuit = CLng(Cuit_Emisor)
        Salida_Serializar(oFEXAuthRequest, GetType(ClsFEXAuthRequest), "CPBTv1_FEAuthRequest")

        Dim oResp As New WSFEXv1.FEXResponse_DST_cuit


        Try
            oResp = oWSFEX.FEXGetPARAM_DST_CUIT(oFEXAuthRequest)
            Try
                Salida_Serializar(oResp, GetType(FEXResponse_DST_cuit), "CPBTv1_FEXResponse_DST_CUIT")
            Catch ex As Exception
                Salida_Serializar(oResp, GetType(FEXResponse_DST_cuit), "CPBTv1_FEXResponse_DST_CUIT")
            End Try
            Return oResp.FEXResultGet
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the exchange rate for the currency cMonID; the code is appended to the log file name
    ''' so each currency gets its own file.
    ''' </summary>
    Function FE_Obtener_Cotizacion(ByVal cMonID As String) As ClsFEXResponse_Ctz
        oFEXAuthRequest.Cuit = CLng(Cuit_Emisor)
        Salida_Serializar(oFEXAuthRequest, GetType(ClsFEXAuthRequest), "CPBTv1_FEAuthRequest")

        Dim oResp As New WSFEXv1.FEXResponse_Ctz
        Try
            oResp = oWSFEX.FEXGetPARAM_Ctz(oFEXAuthRequest, cMonID)
            Try
                Salida_Serializar(oResp, GetType(WSFEXv1.FEXResponse_Ctz), "CPBTv1_FEXResponse_Ctz_" & cMonID)
            Catch ex As Exception
                Salida_Serializar(oResp, GetType(WSFEXv1.FEXResponse_Ctz), "CPBTv1_FEXResponse_Ctz_")
            End Try
            Return oResp.FEXResultGet
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' FEXDummy takes no authentication, so this works before a login ticket or CUIT is set.
    ''' </summary>
    Function FE_Obtener_Ping() As WSFEXv1.DummyResponse
        Dim oResp As New DummyResponse
        Try
            oResp = oWSFEX.FEXDummy()
            Salida_Serializar(oResp, GetType(WSFEXv1.DummyResponse), "CPBTv1_GetDummy")
            Return oResp
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds a new FE_AssemblyName on every read.
    ''' </summary>
    ReadOnly Property Libreria() As FE_AssemblyName
        Get
            Return New FE_AssemblyName
        End Get
    End Property

    ''' <summary>
    ''' Returns the voucher types the service accepts, bumping the progress bar the same way as
    ''' FE_Obtener_PtosVenta.
    ''' </summary>
    Function FE_Obtener_TiposCbte() As WSFEXv1.FEXResponse_Cbte_Tipo
        Try
            If cPB_Show Then cPB.Show()
            cPB.ProgressBar1.Value += 1
        Catch ex As Exception

        End Try

        oFEXAuthRequest.Cuit = CLng(Cuit_Emisor)
        Salida_Serializar(oFEXAuthRequest, GetType(ClsFEXAuthRequest), "CPBTX_FEXAuthRequest")

        Dim oResp As New WSFEXv1.FEXResponse_Cbte_Tipo


        Try
            oResp = oWSFEX.FEXGetPARAM_Cbte_Tipo(oFEXAuthRequest)
            Salida_Serializar(oResp, GetType(FEXResponse_Cbte_Tipo), "CPBTX_FEXResponse_cbte_Tipo")
            Return oResp
        Catch ex As Exception
            Throw ex
        End Try

    End Function
End Class
