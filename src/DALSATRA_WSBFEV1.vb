' Wraps a client for the WSBFEv1 web service: it builds requests from caller objects, calls the
' service and writes each request and response out as XML. Option Strict Off is needed because
' voucher, item and registry objects are read by late binding, with no fixed types. The shared
' oFEAuthRequest is filled in two steps: Login_Ticket supplies Token and Sign once, and each call
' then sets Cuit just before it goes out. Testing and WS_URL pick the endpoint, and the
' constructor sets one up at once. Failures in voucher authorization are turned into
' DALSATRA_FEWS_Error, stored in oError and rethrown.
Option Strict Off
Option Explicit On



<Serializable()> <ComClass()> Public Class DALSATRA_WSBFEV1


    Public Test_Modo As Object

    ''' <summary>
    ''' Auth object sent with every call. Its Token and Sign come only from the Login_Ticket setter,
    ''' and each call overwrites Cuit, so it holds the CUIT of the most recent call.
    ''' </summary>
    Private oFEAuthRequest As New DALSATRA.FE.WSBFEv1.ClsBFEAuthRequest

    Public lLogin_Ticket As FE_LoginTicket

    Private loWSBFEv1 As WSBFEv1.Service
    ''' <summary>
    ''' Creates the service on first read. If it is set to Nothing, the next read makes a fresh one
    ''' on its default Url; only FE_Procesar_CPBT and FE_Comprobantes_Anteriores copy WS_URL back
    ''' onto it.
    ''' </summary>
    Public Property oWSBFEv1 As WSBFEv1.Service
        Get
            If loWSBFEv1 Is Nothing Then loWSBFEv1 = New WSBFEv1.Service
            Return loWSBFEv1
        End Get
        Set(ByVal Value As WSBFEv1.Service)
            loWSBFEv1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Reading oWSBFEv1 here creates a service if none exists yet, only so that it can be disposed.
    ''' The registry reference is dropped and a full collection is forced.
    ''' </summary>
    Public Sub Dispose()
        oWSBFEv1.Dispose()
        lFE_Registro = Nothing
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Late-bound log sink. Any object with a Registrar(CPBT, Nombre, Texto) method works, and
    ''' Nothing turns off registry logging.
    ''' </summary>
    Private lFE_Registro As Object
    Public Property FE_Registro() As Object
        Get
            Return lFE_Registro
        End Get
        Set(ByVal Value As Object)
            lFE_Registro = Value
        End Set
    End Property
    Private lCuit_Emisor As String

    Public Sub New()
        MyBase.New()
        ' lTesting already starts as True, but going through the setter is what assigns WS_URL and
        ' pushes it onto the service; without it WS_URL stays Nothing.
        Testing = True
    End Sub


    Public Property Cuit_Emisor() As String
        Get
            Return lCuit_Emisor
        End Get
        Set(ByVal Value As String)
            lCuit_Emisor = Value
        End Set
    End Property

    Private lcPB_Show As Boolean
    ''' <summary>
    ''' When True, the two methods that advance the progress display also call Show on it first.
    ''' </summary>
    Public Property cPB_Show() As Boolean
        Get
            cPB_Show = lcPB_Show
        End Get
        Set(ByVal Value As Boolean)
            lcPB_Show = Value
        End Set
    End Property

    Private lcPB As New FE_Progress
    Public Property cPB() As FE_Progress
        Get
            cPB = lcPB
        End Get
        Set(ByVal Value As FE_Progress)
            lcPB = Value
        End Set
    End Property

    ''' <summary>
    ''' Output folder for the XML copies. While it is empty or blank, the typed Salida_Serializar
    ''' writes no file and makes no Registrar call.
    ''' </summary>
    Private lSerializar As String = ""

    Public Property Serializar() As String
        Get
            Return lSerializar
        End Get
        Set(ByVal Value As String)
            lSerializar = Value
        End Set
    End Property

    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String)
        ' Shortcut with CPBT 0, which leaves the file name without a number prefix.
        Salida_Serializar(oSalida, oType, Nombre, 0)
    End Sub

    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String, ByVal CPBT As Integer)
        Salida_Serializar(oSalida, oType, Nombre, CPBT, 0)
    End Sub
    ''' <summary>
    ''' The file is named CPBT_Nombre.xml inside Serializar. For example, CPBT 15 and Nombre
    ''' CPBTBv1_Pedido give 15_CPBTBv1_Pedido.xml, while CPBT 0 gives _CPBTBv1_Pedido.xml. A file of
    ''' the same name is overwritten. Every exception is swallowed, so logging never changes what
    ''' the caller sees.
    ''' </summary>
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String, ByVal CPBT As Integer, Tipo As Integer)
        Try
            Dim oSerial As New System.Xml.Serialization.XmlSerializerNamespaces
            ' Zero is treated as "no voucher number", giving an empty prefix rather than "0".
            Dim xCPBT As String = If(CPBT = 0, "", CPBT.ToString)
            Dim x As New System.Xml.Serialization.XmlSerializer(oType)
            If Serializar.Trim.Length > 0 Then
                Dim sr As New System.IO.StreamWriter(System.IO.Path.Combine(Serializar, xCPBT + "_" + Nombre) & ".xml")
                Dim sw As New System.IO.StringWriter
                Dim xTexto As String
                Try
                    ' The object is serialized twice: once to the file, and once to a string that
                    ' becomes the text handed to the registry.
                    x.Serialize(sr, oSalida, oSerial)
                    x.Serialize(sw, oSalida, oSerial)
                    sr.Close()
                    xTexto = sw.ToString
                    sw.Close()
                    If Not lFE_Registro Is Nothing Then
                        Try
                            ' Registrar is called by late binding, and anything it throws is
                            ' ignored.
                            lFE_Registro.Registrar(CPBT, Nombre, xTexto)
                        Catch
                        End Try
                    End If
                Catch ex As Exception
                    ' Each writer is closed in its own Try, so a failure closing the file still
                    ' lets the string writer be closed.
                    Try
                        sr.Close()
                    Catch ex2 As Exception
                    End Try
                    Try
                        sw.Close()
                    Catch ex2 As Exception
                    End Try
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Used for error logs. Unlike the typed overload, it does not need Serializar to be set,
    ''' passes an empty CPBT, and does not catch exceptions thrown by Registrar.
    ''' </summary>
    Public Sub Salida_Serializar(ByVal xTexto As String, ByVal xNombre As String)
        If Not lFE_Registro Is Nothing Then lFE_Registro.Registrar("", xNombre, xTexto)
    End Sub
    Private lws_URL As String
    ''' <summary>
    ''' The setter copies the value straight onto the service, creating the service if it does not
    ''' exist yet.
    ''' </summary>
    Public Property WS_URL() As String
        Get
            Return lws_URL
        End Get
        Set(ByVal Value As String)
            lws_URL = Value
            oWSBFEv1.Url = WS_URL
        End Set
    End Property
    Private lTesting As Boolean = True
    ''' <summary>
    ''' True assigns the first fixed endpoint and False the second. Assigning WS_URL afterwards
    ''' overrides either choice.
    ''' </summary>
    Public Property Testing() As Boolean
        Get
            Return lTesting
        End Get
        Set(ByVal Value As Boolean)
            lTesting = Value
            If lTesting = True Then
                WS_URL = "https://wswhomo.afip.gov.ar/WSBFEv1/service.asmx"
            Else
                WS_URL = "https://servicios1.afip.gov.ar/WSBFEv1/service.asmx"
            End If
        End Set
    End Property

    ''' <summary>
    ''' Must be set before any service call, or Token and Sign stay empty. Setting it to Nothing
    ''' fails at Value.Token.
    ''' </summary>
    Public Property Login_Ticket() As FE_LoginTicket
        Get
            Return lLogin_Ticket
        End Get
        Set(ByVal Value As FE_LoginTicket)
            lLogin_Ticket = Value
            oFEAuthRequest.Token = Value.Token
            oFEAuthRequest.Sign = Value.Sign
        End Set
    End Property

    ''' <summary>
    ''' Maps a late-bound voucher onto ClsBFERequest, then adds items, associated vouchers and
    ''' optional fields. It logs the request, calls BFEAuthorize and logs the reply. A missing
    ''' member on oCPBT raises an exception that ends up as a Generico error.
    ''' </summary>
    Public Function FE_Procesar_CPBT(ByVal oCPBT As Object) As WSBFEv1.BFEResponseAuthorize
        '########################################################################################
        Try
            Dim Solic As New DALSATRA.FE.WSBFEv1.ClsBFERequest

            Dim iItem As Integer = 0
            Dim oItems() As WSBFEv1.Item
            Dim oArrayCbteAsoc() As WSBFEv1.CbteAsoc
            Dim oOpcionales() As WSBFEv1.Opcional

            oWSBFEv1.Url = WS_URL

            ' The issuer CUIT comes from the voucher itself, not from Cuit_Emisor.
            oFEAuthRequest.Cuit = oCPBT.Origen_Cuit

            With Solic
                .Id = oCPBT.id
                .Tipo_doc = oCPBT.tipo_doc
                .Zona = 0
                .Tipo_cbte = oCPBT.tipo_cbte
                Try
                    ' If nro_doc cannot be converted to the property's type, this raises the
                    ' DNI_CUIT error code instead of a generic one.
                    .Nro_doc = oCPBT.nro_doc
                Catch ex As Exception
                    oError = New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_DNI_CUIT, ex)
                    Salida_Serializar(oError.Full_Original_Log, "ERROR")
                    Throw oError
                End Try

                .Cbte_nro = oCPBT.Cbte_nro
                .Punto_vta = oCPBT.punto_vta
                ' The date is formatted as eight digits: four for the year, then two-digit month
                ' and day.
                .Fecha_cbte = Format(oCPBT.fecha_cbte, "yyyyMMdd")
                .Imp_total = oCPBT.imp_total
                .Imp_tot_conc = oCPBT.imp_tot_conc
                .Imp_neto = oCPBT.imp_neto
                .Impto_liq = oCPBT.Impto_Liq
                .Impto_liq_rni = oCPBT.Impto_liq_rni
                .Imp_op_ex = oCPBT.imp_op_ex
                .Imp_internos = oCPBT.Imp_internos
                .Imp_iibb = oCPBT.Imp_iibb
                .Imp_perc = oCPBT.Imp_perc
                .Imp_perc_mun = oCPBT.Imp_perc_mun

                Try
                    ' The payment due date is optional. A value that cannot be formatted leaves
                    ' the field at its default.
                    .Fecha_vto_pago = Format(oCPBT.fecha_venc_pago, "yyyyMMdd")
                Catch ex As Exception
                End Try
                .Imp_moneda_Id = oCPBT.IMP_Moneda_Id
                .Imp_moneda_ctz = oCPBT.IMP_Moneda_ctz
            End With

            '########################################################################################
            If oCPBT.Items.Count > 0 Then
                ' The upper bound is Count - 1. For Each fills the slots in order through iItem.
                ' With zero items, Solic.Items stays Nothing rather than becoming an empty array.
                ReDim oItems(oCPBT.Items.Count - 1)
                iItem = 0
                For Each oItem As Object In oCPBT.Items
                    oItems(iItem) = New WSBFEv1.Item
                    With oItems(iItem)
                        .Pro_codigo_ncm = oItem.Pro_codigo_ncm
                        .Pro_codigo_sec = oItem.Pro_Codigo
                        .Pro_ds = oItem.Pro_ds

                        .Pro_qty = oItem.Pro_qty
                        .Pro_umed = oItem.Pro_umed
                        ' The unit price is rounded to three decimals before it is sent, so
                        ' 10.12345 becomes 10.123.
                        Dim x As Double = oItem.Pro_precio_uni
                        x = Math.Round(x, 3)
                        .Pro_precio_uni = x
                        .Imp_total = oItem.Pro_total_item
                        .Imp_bonif = oItem.Pro_Bonificacion
                        .Iva_id = oItem.Iva_ID
                    End With
                    iItem += 1
                Next
                Solic.Items = oItems
            End If

            If oCPBT.Comprobantes_Asociados.Count > 0 Then
                ' Built the same way as the items. With no associated vouchers, CbtesAsoc is left
                ' unset.
                ReDim oArrayCbteAsoc(oCPBT.Comprobantes_Asociados.Count - 1)
                iItem = 0
                For Each Cpbt_Asoc As Object In oCPBT.Comprobantes_Asociados


                    oArrayCbteAsoc(iItem) = New WSBFEv1.CbteAsoc
                    With oArrayCbteAsoc(iItem)
                        .Tipo_cbte = Cpbt_Asoc.CBte_tipo
                        .Punto_vta = Cpbt_Asoc.Cbte_punto_vta
                        .Cbte_nro = Cpbt_Asoc.Cbte_nro
                        .Fecha_cbte = Format(Cpbt_Asoc.Cbte_Fecha, "yyyyMMdd")


                        .Cuit = Cpbt_Asoc.Cbte_Cuit
                    End With
                    iItem += 1
                Next
                Solic.CbtesAsoc = oArrayCbteAsoc
            End If

            '######
            'Opcionales
            '######

            If oCPBT.Opcionales.Count > 0 Then
                ' Array.CreateInstance returns an untyped Array. Option Strict Off lets it be
                ' assigned to the typed array.
                oOpcionales = Array.CreateInstance(GetType(WSBFEv1.Opcional), oCPBT.Opcionales.Count)
                Dim oOpcional As WSBFEv1.Opcional
                Dim i_Opc As Integer = 0
                For Each oOpc As Object In oCPBT.Opcionales
                    oOpcional = New WSBFEv1.Opcional
                    oOpcional.Id = oOpc.id
                    oOpcional.Valor = oOpc.Valor
                    oOpcionales(i_Opc) = oOpcional
                    i_Opc += 1
                Next
                If i_Opc > 0 Then Solic.Opcionales = oOpcionales 'EPA-1017
            End If
            ' The request is logged before the call, with the voucher number as the file prefix.
            Salida_Serializar(Solic, GetType(WSBFEv1.ClsBFERequest), "CPBTBv1_Pedido", oCPBT.Cbte_nro)

            Dim oRespuesta As WSBFEv1.BFEResponseAuthorize

            Try
                ' The timeout is in milliseconds, so 1,000,000,000 ms is about 11.6 days.
                oWSBFEv1.Timeout = 1000000000
                oRespuesta = oWSBFEv1.BFEAuthorize(oFEAuthRequest, Solic)
                Salida_Serializar(oRespuesta, GetType(WSBFEv1.BFEResponseAuthorize), "CPBTBV1_Respuesta", oCPBT.Cbte_nro)

                Return oRespuesta

            Catch SoapEx As Exception
                ' Errors are sorted by type name. Errors already of type DALSATRA_FEWS_Error
                ' pass through, WebException becomes Conectividad and anything else becomes
                ' Generico. Each is logged as "ERROR", stored in oError and rethrown.
                Select Case True
                    ' The match is made on the type name text, and GetType.ToString includes the
                    ' namespace, so DALSATRA.FE.DALSATRA_FEWS_Error matches through Contains.
                    Case SoapEx.GetType.ToString.Contains("DALSATRA_FEWS_Error")
                        oError = SoapEx
                        Salida_Serializar(oError.Full_Original_Log, "ERROR")
                        Throw oError
                    Case SoapEx.GetType.Name = "WebException"
                        oError = New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Conectividad, SoapEx)
                        Salida_Serializar(oError.Full_Original_Log, "ERROR")
                        Throw oError
                    Case Else
                        oError = New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Generico, SoapEx)
                        Salida_Serializar(oError.Full_Original_Log, "ERROR")
                        Throw oError
                End Select
            End Try
            '####################################################
        Catch SoapEx As Exception
            ' Errors rethrown by the inner handler or by the Nro_doc check land here. Being
            ' DALSATRA_FEWS_Error already, they take the first branch and go on unchanged.
            Select Case True
                ' An error already logged by the inner handler is logged here a second time before
                ' it is rethrown.
                Case SoapEx.GetType.ToString.Contains("DALSATRA_FEWS_Error")
                    oError = SoapEx
                    Salida_Serializar(oError.Full_Original_Log, "ERROR")
                    Throw oError
                Case SoapEx.GetType.Name = "WebException"
                    oError = New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Conectividad, SoapEx)
                    Salida_Serializar(oError.Full_Original_Log, "ERROR")
                    Throw oError
                Case Else
                    oError = New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Generico, SoapEx)
                    Salida_Serializar(oError.Full_Original_Log, "ERROR")
                    Throw oError
            End Select
        End Try
        '####################################################
    End Function
    ''' <summary>
    ''' Returns the last voucher number for a point of sale and type, both in the reply and through
    ''' CbteNro. It uses Cuit_Emisor and sends Token and Sign copied from the shared auth object. It
    ''' does not reassign the service Url.
    ''' </summary>
    Public Function FE_Ultimo_Comprobante(ByVal PtoVta As Integer, ByVal TipoCbte As Integer, ByRef CbteNro As Integer) As WSBFEv1.BFEResponseLast_CMP
        Try
            If cPB_Show Then
                cPB.Show()
            End If
            ' Showing or advancing the progress display is best effort, and any failure there is
            ' ignored.
            cPB.ProgressBar1.Value += 1
        Catch ex As Exception
        End Try

        oFEAuthRequest.Cuit = Cuit_Emisor
        ' The logged copy carries only the Cuit, so Token and Sign never reach the XML output.
        Salida_Serializar(New WSBFEv1.ClsBFEAuthRequest With {.Cuit = oFEAuthRequest.Cuit}, GetType(WSBFEv1.ClsBFEAuthRequest), "CPBTBV1_FEAuthRequest")

        Dim oRespuesta As New WSBFEv1.BFEResponseLast_CMP
        Dim LastCMPReq As New DALSATRA.FE.WSBFEv1.ClsBFE_LastCMP
        With LastCMPReq
            .Cuit = oFEAuthRequest.Cuit
            .Sign = oFEAuthRequest.Sign
            .Token = oFEAuthRequest.Token
            .Pto_venta = PtoVta
            .Tipo_cbte = TipoCbte
        End With
        Dim oDalsatraError As DALSATRA.FE.DALSATRA_FEWS_Error
        ' Only DALSATRA_FEWS_Error is caught here. Any other exception, such as a
        ' WebException, reaches the caller unwrapped and oError is left unchanged.
        Try
            oRespuesta = oWSBFEv1.BFEGetLast_CMP(LastCMPReq)
            Salida_Serializar(oRespuesta, GetType(WSBFEv1.BFEResponseLast_CMP), "CPBTBV1_ULTRESP")
            ' If BFEResult_LastCMP comes back Nothing, this line throws an exception that is not
            ' caught here.
            CbteNro = oRespuesta.BFEResult_LastCMP.Cbte_nro
            Return oRespuesta
        Catch lex As DALSATRA.FE.DALSATRA_FEWS_Error
            oDalsatraError = lex

            If Not oDalsatraError.GetType.ToString = "DALSATRA_FEWS_Error" Then
                oError = New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Conectividad, oDalsatraError)
                Throw oError
            Else
                oError = oDalsatraError
                Throw oError
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns a Collection with zero or one ClsBFEErr. An ErrCode of 0 means no error is added. If
    ''' BFEErr is Nothing, the check itself throws.
    ''' </summary>
    Public Function Obtener_Collection_Errors(ByVal oResp As WSBFEv1.BFEResponseAuthorize) As Object
        Dim ObjError As WSBFEv1.ClsBFEErr
        Dim oColl As New Collection
        If oResp.BFEErr.ErrCode <> 0 Then
            ObjError = oResp.BFEErr
            oColl.Add(ObjError)
        End If
        Return oColl
    End Function

    Public Function FE_Comprobantes_Anteriores(ByVal sCuit As String, ByVal nTipo_cbte As Integer, ByVal nPtoVta As Integer, ByVal Cbte_nro As Integer) As WSBFEv1.BFEGetCMPResponse
        ' Passes Nothing for the voucher, numeric zeros for ID and CAE, and Now as the due date.
        ' These are all converted to String for the ByRef parameters, so anything written back to
        ' them is discarded.
        Return FE_Comprobantes_Anteriores(sCuit, nTipo_cbte, nPtoVta, Cbte_nro, Nothing, 0, 0, Now)
    End Function
    ''' <summary>
    ''' Wraps the String overload for typed callers. The ID and CAE written back must convert to
    ''' Long, or an InvalidCastException is raised; the due date travels as yyyyMMdd text.
    ''' </summary>
    Public Function FE_Comprobantes_Anterioresx(ByVal sCuit As String, ByVal nTipo_cbte As Integer, ByVal nPtoVta As Integer, ByVal Cbte_nro As Integer, ByRef oCPBT As Object, ByRef xFCE_ID As Long, ByRef xFCE_CAE As Long, ByRef xFCE_Venc As DateTime) As WSBFEv1.BFEGetCMPResponse
        ' Long values become decimal text. After the call, the written-back strings are converted
        ' to Long again and the date is parsed as yyyyMMdd; text that does not fit raises an
        ' exception.
        Dim xFCE_ID2 As String = xFCE_ID
        Dim xFCE_CAE2 As String = xFCE_CAE
        Dim xFCE_Venc2 As String = xFCE_Venc.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
        Dim Salida As WSBFEv1.BFEGetCMPResponse = FE_Comprobantes_Anteriores(sCuit, nTipo_cbte, nPtoVta, Cbte_nro, oCPBT, xFCE_ID2, xFCE_CAE2, xFCE_Venc2)
        xFCE_Venc = Date.ParseExact(xFCE_Venc2, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
        xFCE_CAE = xFCE_CAE2
        xFCE_ID = xFCE_ID2
        Return Salida
    End Function
    ''' <summary>
    ''' Looks up a voucher that was already issued, by type, point of sale and number. It writes
    ''' back its Id, Cae and CAE due date, and when oCPBT is given, overwrites that object's date,
    ''' type, point of sale and number with the service's values.
    ''' </summary>
    Public Function FE_Comprobantes_Anteriores(ByVal sCuit As String, ByVal nTipo_cbte As Integer, ByVal nPtoVta As Integer, ByVal Cbte_nro As Integer, ByRef oCPBT As Object, ByRef xFCE_ID As String, ByRef xFCE_CAE As String, ByRef xFCE_Venc As String) As WSBFEv1.BFEGetCMPResponse
        Try
            If cPB_Show Then cPB.Show()
            cPB.ProgressBar1.Value += 1
        Catch ex As Exception
        End Try
        Dim oSolicitud As New WSBFEv1.ClsBFEGetCMP
        Dim oRespuesta As New WSBFEv1.BFEGetCMPResponse

        ' This call copies WS_URL onto the service. It uses sCuit instead of Cuit_Emisor.
        oWSBFEv1.Url = WS_URL
        oFEAuthRequest.Cuit = sCuit

        oSolicitud.Tipo_cbte = nTipo_cbte
        oSolicitud.Punto_vta = nPtoVta
        oSolicitud.Cbte_nro = Cbte_nro

        Salida_Serializar(oSolicitud, GetType(WSBFEv1.ClsBFEGetCMP), "CPBTBV1_Anterior", Cbte_nro)
        Try
            oRespuesta = oWSBFEv1.BFEGetCMP(oFEAuthRequest, oSolicitud)
            Salida_Serializar(oRespuesta, GetType(WSBFEv1.BFEGetCMPResponse), "CPBTBV1_Anterior_Respuesta", Cbte_nro)
            Salida_Serializar(oRespuesta.BFEResultGet, GetType(WSBFEv1.ClsBFEGetCMPR), "CPBTBV1_Anterior_Respuesta2", Cbte_nro)

            ' With no result, ID and CAE are set to zero and xFCE_Venc keeps the value passed in.
            ' The progress display is not hidden on this path.
            If oRespuesta.BFEResultGet Is Nothing Then
                FE_Comprobantes_Anteriores = oRespuesta
                xFCE_ID = 0
                xFCE_CAE = 0
                Exit Function
            End If

            xFCE_ID = oRespuesta.BFEResultGet.Id
            xFCE_CAE = oRespuesta.BFEResultGet.Cae

            Try
                ' The due date text is copied as it stands. A failure here leaves the input value
                ' in place.
                xFCE_Venc = oRespuesta.BFEResultGet.Fch_venc_Cae
            Catch ex As Exception
            End Try

            If Not oCPBT Is Nothing Then
                With oCPBT
                    ' Fecha_cbte_orig must be exactly yyyyMMdd, or ParseExact throws a
                    ' FormatException that reaches the caller.
                    .Fecha_cbte = Date.ParseExact(oRespuesta.BFEResultGet.Fecha_cbte_orig, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
                    .Tipo_cbte = oRespuesta.BFEResultGet.Tipo_cbte
                    .Punto_vta = oRespuesta.BFEResultGet.Punto_vta
                    .Cbte_nro = oRespuesta.BFEResultGet.Cbte_nro
                End With
            End If

            FE_Comprobantes_Anteriores = oRespuesta
            Try
                ' The progress display is hidden only when AutoHide is on and the call succeeded.
                If cPB.AutoHide Then
                    cPB.Hide()
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception
            ' Errors propagate as they are, without conversion to DALSATRA_FEWS_Error and
            ' without setting oError.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Parameter query for NCM codes. It uses Cuit_Emisor and the service's current Url, and logs
    ''' an auth copy that carries only the Cuit.
    ''' </summary>
    Public Function FE_Obtener_Codigos_NCM() As WSBFEv1.BFEResponse_NCM

        oFEAuthRequest.Cuit = Cuit_Emisor
        Salida_Serializar(New WSBFEv1.ClsBFEAuthRequest With {.Cuit = oFEAuthRequest.Cuit}, GetType(WSBFEv1.ClsBFEAuthRequest), "CPBTBV1_FEAuthRequest")

        Dim oRespuesta As New WSBFEv1.BFEResponse_NCM
        Try
            oRespuesta = oWSBFEv1.BFEGetPARAM_NCM(oFEAuthRequest)
            Salida_Serializar(oRespuesta, GetType(WSBFEv1.BFEResponse_NCM), "CPBTBV1_GetNCM")
            Return oRespuesta
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same pattern as the NCM query, for the list of optional field types.
    ''' </summary>
    Public Function FE_Obtener_TiposOpcional() As WSBFEv1.BFEResponse_Opc

        oFEAuthRequest.Cuit = Cuit_Emisor
        Salida_Serializar(New WSBFEv1.ClsBFEAuthRequest With {.Cuit = oFEAuthRequest.Cuit}, GetType(WSBFEv1.ClsBFEAuthRequest), "CPBTBV1_FEAuthRequest")

        Dim oRespuesta As New WSBFEv1.BFEResponse_Opc
        Try
            oRespuesta = oWSBFEv1.BFEGetPARAM_Tipo_Opc(oFEAuthRequest)
            Salida_Serializar(oRespuesta, GetType(WSBFEv1.BFEResponse_Opc), "CPBTBV1_GetTipoOpcional")
            Return oRespuesta
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Health check through BFEDummy, which is sent without the auth object.
    ''' </summary>
    Public Function FE_Obtener_Ping() As FE_Ping_Response
        Dim oRes As New FE_Ping_Response

        Dim oResp As WSBFEv1.DummyResponse
        Try
            Try
                oResp = oWSBFEv1.BFEDummy
                oRes.AppServer = oResp.AppServer
                oRes.AuthServer = oResp.AuthServer
                oRes.DbServer = oResp.DbServer
            Catch gex As Exception
                ' Any failure of the call is returned as a result rather than thrown: every server
                ' field reads "NO", and FE_Error carries the message.
                oRes = New FE_Ping_Response
                oRes.AppServer = "NO"
                oRes.AuthServer = "NO"
                oRes.DbServer = "NO"
                oRes.FE_Error_Mensaje = gex.Message
                oRes.FE_Error = True
            End Try
            ' The ping result is logged on both the success and failure paths.
            Salida_Serializar(oRes, GetType(FE_Ping_Response), "CPBTBV1_FE_Ping_Response")
            Return oRes

        Catch oSoapEx As DALSATRA_FEWS_Error
            If Not oSoapEx.GetType.ToString = "DALSATRA_FEWS_Error" Then
                oError = New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Conectividad, oSoapEx)
                Throw oError
            Else
                Throw oSoapEx
            End If
        End Try
    End Function

    ''' <summary>
    ''' Holds the last error stored by the methods that set it. A later successful call does not
    ''' clear it, so it can describe an earlier failure.
    ''' </summary>
    Private loError As DALSATRA_FEWS_Error
    Public Property oError() As DALSATRA_FEWS_Error
        Get
            Return loError
        End Get
        Set(ByVal Value As DALSATRA_FEWS_Error)
            loError = Value
        End Set
    End Property

    ''' <summary>
    ''' Each read returns a new FE_AssemblyName instance.
    ''' </summary>
    Public ReadOnly Property Libreria As FE_AssemblyName
        Get
            Return New FE_AssemblyName
        End Get
    End Property

End Class
