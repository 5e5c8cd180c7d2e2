' Wraps the export-invoice web service proxy so callers can authorize export vouchers, query the
' last number issued or a past voucher, and read the points of sale, voucher types, exchange rates
' and a ping. Login_Ticket must be set first, because its Token and Sign are copied into one
' shared auth request that every authenticated call reuses, while each call overwrites that
' request's Cuit. Testing, set in the constructor, chooses the endpoint through WS_URL, and a
' later WS_URL assignment overrides it. Each method logs its request and response through
' Salida_Serializar, which writes XML files only when Serializar names a folder and also hands the
' text to FE_Registro when one is set.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Net
Imports DALSATRA.FE.WSFEX
<System.Serializable()> _
<ComClass()> _
Public Class DALSATRA_WSFEX

    Public Test_Modo
    Public lLogin_Ticket As FE_LoginTicket
    ''' <summary>
    ''' A single proxy instance serves every call; its Url is kept in step by the WS_URL setter and
    ''' reassigned again at the start of some methods.
    ''' </summary>
    Private oWSFEX As New WSFEX.Service
    ''' <summary>
    ''' Holds Token and Sign from Login_Ticket for the object's lifetime, while Cuit is overwritten
    ''' by each method before it calls the service, so the last caller's Cuit stays until the next
    ''' call.
    ''' </summary>
    Private oFEXAuthRequest As New ClsFEXAuthRequest
    Private lFE_Registro

    Public Property FE_Registro
        Get
            Return lFE_Registro
        End Get
        Set(value)
            lFE_Registro = value
        End Set
    End Property
    ''' <summary>
    ''' Forcing TLS 1.2 through ServicePointManager affects every connection in the process, not
    ''' just this proxy; Testing = True then routes the proxy to the test endpoint until a caller
    ''' changes it.
    ''' </summary>
    Public Sub New()

        System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        Testing = True

    End Sub


    Private lCuit_Emisor As String
    Public Property Cuit_Emisor() As String
        Get
            Return lCuit_Emisor
        End Get
        Set(ByVal Value As String)
            lCuit_Emisor = Value
        End Set
    End Property

    Private lcPB_Show As Boolean
    Public Property cPB_Show() As Boolean
        Get
            Return lcPB_Show
        End Get
        Set(ByVal Value As Boolean)
            lcPB_Show = Value
        End Set
    End Property

    Private lcPB As New FE_Progress()
    Public Property cPB() As FE_Progress
        Get
            Return lcPB
        End Get
        Set(ByVal Value As FE_Progress)
            lcPB = Value
        End Set
    End Property


    Private lSerializar As String = ""
    Public Property Serializar() As String
        Get
            Return lSerializar
        End Get
        Set(ByVal Value As String)
            lSerializar = Value
        End Set
    End Property
    ''' <summary>
    ''' Passing 0 as the voucher number makes the file name start with a bare underscore, as in
    ''' "_Ult_CPBT_Pedido.xml".
    ''' </summary>
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String)
        Salida_Serializar(oSalida, oType, Nombre, 0)
    End Sub

    ''' <summary>
    ''' Serializes the object twice, once to a file and once to a string, and passes the string to
    ''' FE_Registro.Registrar. Every failure is swallowed, so logging can never break a web service
    ''' call; a blank or whitespace Serializar skips all of it.
    ''' </summary>
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String, ByVal CPBT As Integer)
        Try

            Dim ns As New XmlSerializerNamespaces


            ' With CPBT = 15 and Nombre = "CPBT_Pedido", the file becomes
            ' Serializar\15_CPBT_Pedido.xml; CPBT = 0 gives an empty prefix.
            Dim lcPBT = If(CPBT = 0, "", CPBT.ToString())
            Dim SerializerObj As New XmlSerializer(oType)    'guarda la clase


            If Serializar.Trim().Length > 0 Then
                Dim SalidaStr As String
                Dim writer As New StreamWriter(Path.Combine(Serializar, lcPBT & "_" & Nombre) & ".xml")
                Dim mw As New StringWriter
                Try
                    SerializerObj.Serialize(writer, oSalida, ns)
                    SerializerObj.Serialize(mw, oSalida, ns)
                    writer.Close()
                    SalidaStr = mw.ToString
                    mw.Close()
                    If lFE_Registro IsNot Nothing Then
                        Try
                            lFE_Registro.Registrar(CPBT, Nombre, SalidaStr)
                        Catch ex As Exception

                        End Try
                    End If
                Catch ex As Exception

                    ' Each close is guarded on its own, so a failure closing the file still lets
                    ' the string writer be closed.
                    Try : writer.Close() : Catch _ex As Exception : End Try
                    Try : mw.Close() : Catch _ex As Exception : End Try
                End Try

            End If
        Catch ex As Exception
        End Try
    End Sub

    Private lws_URL As String
    Public Property WS_URL() As String
        Get
            Return lws_URL
        End Get
        Set(ByVal Value As String)
            lws_URL = Value
            ' The proxy's Url follows this property immediately, so any assignment, including the
            ' one made by Testing, redirects every later call.
            oWSFEX.Url = WS_URL
        End Set
    End Property

    Private lTesting As Boolean = True
    Public Property Testing() As Boolean
        Get
            Return lTesting
        End Get
        Set(ByVal Value As Boolean)
            lTesting = Value

            ' Setting Testing always overwrites WS_URL, so a custom URL must be assigned after
            ' Testing, not before.
            If lTesting Then
                WS_URL = "https://wswhomo.afip.gov.ar/wsfex/service.asmx"
            Else ' Produccion()
                WS_URL = "https://servicios1.afip.gov.ar/wsfex/service.asmx"
            End If

        End Set
    End Property

    ''' <summary>
    ''' The setter reads Value.Token and Value.Sign at once, so it needs a non-Nothing ticket; later
    ''' changes to the ticket object do not reach the stored auth request.
    ''' </summary>
    Public Property Login_Ticket() As FE_LoginTicket
        Get
            Return lLogin_Ticket
        End Get
        Set(ByVal Value As FE_LoginTicket)

            lLogin_Ticket = Value

            oFEXAuthRequest.Token = Value.Token
            oFEXAuthRequest.Sign = Value.Sign

        End Set
    End Property


    ''' <summary>
    ''' Returns the service response, or Nothing when the call or reading its result fails. nUltimo
    ''' gets the last voucher number, and dFecha is set only when that number is above zero;
    ''' otherwise both ByRef values keep what the caller passed in.
    ''' </summary>
    Public Function FE_Ultimo_Comprobante(ByVal nTipo_cbte As Integer, ByVal nPtoVta As Integer, ByRef dFecha As Date, ByRef nUltimo As Integer) As WSFEX.FEXResponseLast_CMP
        Dim oReq As New WSFEX.ClsFEX_LastCMP
        Dim oRes As New WSFEX.FEXResponseLast_CMP

        oWSFEX.Url = WS_URL


        oReq.Sign = oFEXAuthRequest.Sign
        oReq.Token = oFEXAuthRequest.Token
        oReq.Cuit = Cuit_Emisor
        oReq.Tipo_cbte = nTipo_cbte
        oReq.Pto_venta = nPtoVta

        ' The logged copy carries only Cuit, type and point of sale, so Sign and Token are left
        ' out of the XML file.
        Salida_Serializar(New WSFEX.ClsFEX_LastCMP With {.Cuit = oReq.Cuit, .Tipo_cbte = oReq.Tipo_cbte, .Pto_venta = oReq.Pto_venta}, GetType(WSFEX.ClsFEX_LastCMP), "Ult_CPBT_Pedido")

        Try

            oRes = oWSFEX.FEXGetLast_CMP(oReq)

            Salida_Serializar(oRes, GetType(WSFEX.FEXResponseLast_CMP), "Ult_CPBT_Respuesta")

            nUltimo = oRes.FEXResult_LastCMP.Cbte_nro
            If nUltimo > 0 Then
                Try
                    Dim FE As String = oRes.FEXResult_LastCMP.Cbte_fecha
                    ' Cbte_fecha is read as yyyyMMdd and rearranged as day/month/year, read the
                    ' same in every culture. Any parse failure leaves dFecha unchanged.
                    FE = FE.Substring(6, 2) & "/" & FE.Substring(4, 2) & "/" & FE.Substring(0, 4)
                    dFecha = Date.ParseExact(FE, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
                Catch ex As Exception

                End Try
            End If

            Return oRes

        Catch ex As Exception

        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' oCPBT is late-bound: it must expose the header members read below plus Items,
    ''' Comprobantes_Asociados and Permisos collections with Count. Service exceptions are rethrown
    ''' to the caller, while logging failures are not.
    ''' </summary>
    Public Function FE_Procesar_CPBT(ByVal oCPBT As Object) As WSFEX.FEXResponseAuthorize

        Dim oReq As New WSFEX.ClsFEXRequest
        Dim oRes As WSFEX.FEXResponseAuthorize
        Dim oItems() As WSFEX.Item
        Dim oCmps_asoc() As WSFEX.Cmp_asoc
        Dim nIndice As Integer

        oWSFEX.Url = WS_URL
        ' This call takes the issuer Cuit from the voucher rather than from Cuit_Emisor, and it
        ' stays in the shared auth request afterward.
        oFEXAuthRequest.Cuit = oCPBT.Origen_Cuit

        With oReq
            .Id = oCPBT.ID

            .Fecha_cbte = Format(oCPBT.fecha_cbte, "yyyyMMdd")

            .Tipo_cbte = oCPBT.Tipo_cbte
            .Punto_vta = oCPBT.punto_vta
            .Cbte_nro = oCPBT.Cbte_nro

            .Tipo_expo = oCPBT.Tipo_expo

            ' The permit flag is blanked only when the value is "N" and the voucher is type 20 or
            ' 21 or the export type is 2 or 4; for example, type 20 with "N" sends "", while type
            ' 19, export type 1 and "N" sends "N".
            .Permiso_existente = IIf(((oCPBT.Tipo_cbte = 20 Or oCPBT.Tipo_cbte = 21) Or (oCPBT.Tipo_expo = 2 Or oCPBT.Tipo_expo = 4)) And oCPBT.Permiso_existente = "N", "", oCPBT.Permiso_existente)

            .Dst_cmp = oCPBT.Dst_cmp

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

        End With

        ' Items are sent only when the collection is non-empty; otherwise oReq.Items stays
        ' unassigned.
        If oCPBT.Items.Count > 0 Then
            ReDim oItems(oCPBT.Items.Count - 1)
            nIndice = 0
            For Each fi As Object In oCPBT.Items
                oItems(nIndice) = New WSFEX.Item

                With oItems(nIndice)
                    .Pro_codigo = fi.Pro_Codigo
                    .Pro_ds = fi.Pro_ds
                    .Pro_qty = fi.Pro_qty
                    .Pro_umed = fi.Pro_umed
                    Dim Pro_Precio_Unitario As Double = CType(fi.Pro_precio_uni, Double)
                    ' The unit price is rounded to three decimals before sending, so 12.34567
                    ' becomes 12.346, while the item total is passed through unrounded.
                    Pro_Precio_Unitario = Math.Round(Pro_Precio_Unitario, 3)
                    .Pro_total_item = fi.Pro_total_item
                    .Pro_precio_uni = Pro_Precio_Unitario
                End With
                nIndice += 1

            Next
            oReq.Items = oItems
        End If

        If oCPBT.Comprobantes_Asociados.Count > 0 Then
            ' Associated vouchers are attached only for voucher types 20 and 21; for other types
            ' they are ignored even when the collection has entries.
            If oReq.Tipo_cbte = 20 Or oReq.Tipo_cbte = 21 Then
                ReDim oCmps_asoc(oCPBT.Comprobantes_Asociados.Count - 1)
                nIndice = 0
                For Each fi As Object In oCPBT.Comprobantes_Asociados
                    oCmps_asoc(nIndice) = New WSFEX.Cmp_asoc

                    With oCmps_asoc(nIndice)
                        .CBte_tipo = fi.CBte_tipo
                        .Cbte_punto_vta = fi.Cbte_punto_vta
                        .Cbte_nro = fi.Cbte_nro
                    End With
                    nIndice += 1

                Next
                oReq.Cmps_asoc = oCmps_asoc
            End If
        End If

        Dim oPermiso() As WSFEX.Permiso
        If oCPBT.Permisos.Count > 0 Then
            ' Export permits are attached only for voucher type 19.
            If oReq.Tipo_cbte = 19 Then
                ReDim oPermiso(oCPBT.Permisos.Count - 1)
                nIndice = 0
                For Each fi As Object In oCPBT.Permisos
                    oPermiso(nIndice) = New WSFEX.Permiso

                    With oPermiso(nIndice)
                        .Id_permiso = fi.Id_permiso
                        .Dst_merc = fi.Dst_merc
                    End With
                    nIndice += 1

                Next
                oReq.Permisos = oPermiso
            End If
        End If


        ' Only the Cuit is logged from the auth request, keeping Token and Sign out of the file;
        ' the voucher number prefixes every log file of this call.
        Salida_Serializar(New WSFEX.ClsFEXAuthRequest With {.Cuit = oFEXAuthRequest.Cuit}, GetType(WSFEX.ClsFEXAuthRequest), "CPBT_Autorizacion", oCPBT.Cbte_nro)

        Salida_Serializar(oReq, GetType(ClsFEXRequest), "CPBT_Pedido", oCPBT.Cbte_nro)
        Try

            oRes = oWSFEX.FEXAuthorize(oFEXAuthRequest, oReq)

            Salida_Serializar(oRes, GetType(WSFEX.FEXResponseAuthorize), "CPBT_Respuesta", oCPBT.Cbte_nro)

            Return oRes

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Passes Nothing for the voucher object, so only the returned response carries the result and
    ''' the ByRef outputs are discarded.
    ''' </summary>
    Public Function FE_Comprobantes_Anteriores(ByVal sCuit As String, ByVal nTipo_cbte As Integer, ByVal nPtoVta As Integer, ByVal Cbte_nro As Integer) As WSFEX.FEXGetCMPResponse
        Return FE_Comprobantes_Anteriores(sCuit, nTipo_cbte, nPtoVta, Cbte_nro, Nothing, 0, 0, Now)
    End Function

    Public Function FE_Comprobantes_Anteriores(ByVal sCuit As String, ByVal nTipo_cbte As Integer, ByVal nPtoVta As Integer, ByVal Cbte_nro As Integer, ByRef oCPBT As Object, ByRef xFCE_ID As Integer, ByRef xFCE_CAE As Long, ByRef xFCE_Venc As Date) As WSFEX.FEXGetCMPResponse
        Dim oReq As New WSFEX.ClsFEXGetCMP
        Dim oRes As New WSFEX.FEXGetCMPResponse
        ' ID and CAE are cleared first, so a failed read reports zero; xFCE_Venc is not reset and
        ' keeps the caller's value on failure.
        xFCE_ID = 0
        xFCE_CAE = 0

        oWSFEX.Url = WS_URL
        oFEXAuthRequest.Cuit = sCuit

        oReq.Tipo_cbte = nTipo_cbte
        oReq.Punto_vta = nPtoVta
        oReq.Cbte_nro = Cbte_nro

        Salida_Serializar(oReq, GetType(WSFEX.ClsFEXGetCMP), "CPBT_Anterior", Cbte_nro)
        Try
            oRes = oWSFEX.FEXGetCMP(oFEXAuthRequest, oReq)

            Salida_Serializar(oRes, GetType(WSFEX.FEXGetCMPResponse), "CPBT_Anterior_Respuesta", Cbte_nro)
            ' The three outputs are read in order, so a bad expiry date leaves xFCE_ID set but
            ' xFCE_CAE at zero, and the failure is ignored.
            Try
                xFCE_ID = oRes.FEXResultGet.Id
                xFCE_Venc = Date.ParseExact(oRes.FEXResultGet.Fch_venc_Cae, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
                xFCE_CAE = oRes.FEXResultGet.Cae
            Catch ex As Exception
            End Try
            ' Copying into the caller's object is not guarded: a missing result or an unparsable
            ' Fecha_cbte raises an exception that reaches the caller.
            If oCPBT IsNot Nothing Then
                With oCPBT
                    .ID = oRes.FEXResultGet.Id
                    .Fecha_cbte = Date.ParseExact(oRes.FEXResultGet.Fecha_cbte, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
                    .Tipo_cbte = oRes.FEXResultGet.Tipo_cbte
                    .Punto_vta = oRes.FEXResultGet.Punto_vta
                    .Cbte_nro = oRes.FEXResultGet.Cbte_nro
                    .Tipo_expo = oRes.FEXResultGet.Tipo_expo
                    .Permiso_existente = oRes.FEXResultGet.Permiso_existente
                    .Dst_cmp = oRes.FEXResultGet.Dst_cmp
                    .Cliente = oRes.FEXResultGet.Cliente
                    .Cuit_pais_cliente = oRes.FEXResultGet.Cuit_pais_cliente
                    .Domicilio_cliente = oRes.FEXResultGet.Domicilio_cliente
                    .Id_impositivo = oRes.FEXResultGet.Id_impositivo
                    .Moneda_Id = oRes.FEXResultGet.Moneda_Id
                    .Moneda_ctz = oRes.FEXResultGet.Moneda_ctz
                    .Obs_comerciales = oRes.FEXResultGet.Obs_comerciales
                    .Imp_total = oRes.FEXResultGet.Imp_total
                    .Obs = oRes.FEXResultGet.Obs
                    .Forma_pago = oRes.FEXResultGet.Forma_pago
                    .Incoterms = oRes.FEXResultGet.Incoterms
                    .Incoterms_Ds = oRes.FEXResultGet.Incoterms_Ds
                    .Idioma_cbte = oRes.FEXResultGet.Idioma_cbte
                End With
            End If
            Return oRes

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    Public Function FE_Obtener_PtosVenta() As WSFEX.FEXResponse_PtoVenta

        Try
            ' Any failure showing or advancing the progress form is ignored so the query still
            ' runs, for instance when the bar is already at its maximum.
            If cPB_Show Then cPB.Show()
            cPB.ProgressBar1.Value += 1
        Catch ex As Exception

        End Try

        ' Uses Cuit_Emisor, so this call resets the shared auth Cuit that FE_Procesar_CPBT or
        ' FE_Comprobantes_Anteriores may have changed.
        oFEXAuthRequest.Cuit = Cuit_Emisor

        Salida_Serializar(New WSFEX.ClsFEXAuthRequest With {.Cuit = oFEXAuthRequest.Cuit}, GetType(WSFEX.ClsFEXAuthRequest), "CPBTEx_ClsFEXAuthRequest")

        Dim oRes As New WSFEX.FEXResponse_PtoVenta

        Try
            oRes = oWSFEX.FEXGetPARAM_PtoVenta(oFEXAuthRequest)

            Salida_Serializar(oRes, GetType(WSFEX.FEXResponse_PtoVenta), "CPBTEx_FEXResponse_PtoVenta")

            Return oRes

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns only the result part of the response, so the caller loses any error data the full
    ''' response holds.
    ''' </summary>
    Public Function FE_Obtener_Cotizacion(ByVal cMonID As String) As WSFEX.ClsFEXResponse_Ctz

        oFEXAuthRequest.Cuit = Cuit_Emisor

        Salida_Serializar(New WSFEX.ClsFEXAuthRequest With {.Cuit = oFEXAuthRequest.Cuit}, GetType(WSFEX.ClsFEXAuthRequest), "CPBTv1_FEAuthRequest")

        Dim oRes As New WSFEX.FEXResponse_Ctz

        Try
            oRes = oWSFEX.FEXGetPARAM_Ctz(oFEXAuthRequest, cMonID)

            Try
                ' The currency id is appended to the log name so one file is kept per currency.
                Salida_Serializar(oRes, GetType(WSFEX.FEXResponse_Ctz), "CPBTv1_FEXResponse_Ctz_" & cMonID)
            Catch ex As Exception
                Salida_Serializar(oRes, GetType(WSFEX.FEXResponse_Ctz), "CPBTv1_FEXResponse_Ctz_")
            End Try


            Return oRes.FEXResultGet

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' This ping takes no auth request, so it works before Login_Ticket is set.
    ''' </summary>
    Public Function FE_Obtener_Ping() As WSFEX.DummyResponse
        Dim oRes As New DummyResponse

        Try
            oRes = oWSFEX.FEXDummy()

            Salida_Serializar(oRes, GetType(WSFEX.DummyResponse), "CPBTv1_GetDummy")
            Return oRes
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Each read builds a new FE_AssemblyName instance.
    ''' </summary>
    Public ReadOnly Property Libreria() As FE_AssemblyName
        Get
            Return New FE_AssemblyName
        End Get
    End Property

    ''' <summary>
    ''' Follows the same pattern as FE_Obtener_PtosVenta: progress step, Cuit_Emisor into the shared
    ''' auth request, a credential-free log, then the call with errors rethrown.
    ''' </summary>
    Public Function FE_Obtener_TiposCbte() As WSFEX.FEXResponse_Tipo_Cbte
        Try
            If cPB_Show Then cPB.Show()
            cPB.ProgressBar1.Value += 1
        Catch ex As Exception

        End Try

        oFEXAuthRequest.Cuit = Cuit_Emisor

        Salida_Serializar(New WSFEX.ClsFEXAuthRequest With {.Cuit = oFEXAuthRequest.Cuit}, GetType(WSFEX.ClsFEXAuthRequest), "CPBTX_FEXAuthRequest")

        Dim oRes As New WSFEX.FEXResponse_Tipo_Cbte

        Try
            oRes = oWSFEX.FEXGetPARAM_Tipo_Cbte(oFEXAuthRequest)

            Salida_Serializar(oRes, GetType(WSFEX.FEXResponse_Tipo_Cbte), "CPBTX_FEXResponse_Tipo_Cbte")

            Return oRes

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
