' Wraps the generated web service client held in oWSFECRED. The constructor forces TLS 1.2 and
' selects the testing endpoint. Login_Ticket and Cuit_Emisor fill one shared authentication
' request, and each query or acceptance method stamps that request, calls the client and returns
' its reply. Requests and replies pass through Salida_Serializar, which writes them as XML files
' and hands the same text to FE_Registro, but only when the Serializar folder is set. Login_Ticket
' must be assigned before any authenticated call, or the request carries no token or sign.
#Region "Using directives"
Imports System
Imports System.Windows.Forms
#End Region

<Serializable()> _
<ComClass()> _
Public Class DALSATRA_WSFECRED

    Public Test_Modo

    ''' <summary>
    ''' Writing this field directly bypasses the Login_Ticket setter, so token and sign are not
    ''' copied into the authentication request.
    ''' </summary>
    Public lLogin_Ticket As FE_LoginTicket

    ''' <summary>
    ''' Proxy for the remote service; the WS_URL setter keeps its Url in step.
    ''' </summary>
    Private oWSFECRED As New WSFECRED.FECredService
    ''' <summary>
    ''' Shared by every authenticated call. Token and sign come from Login_Ticket, and
    ''' cuitRepresentada is refreshed from Cuit_Emisor at each call.
    ''' </summary>
    Private oFEAuthRequest As New WSFECRED.AuthRequestType
    ''' <summary>
    ''' Untyped, so Registrar is bound late at run time; Nothing turns off the registry step in
    ''' Salida_Serializar.
    ''' </summary>
    Private lFE_Registro
    Private lCuit_Emisor As String
    Private lcPB_Show As Boolean
    Private lcPB As New FE_Progress


    ''' <summary>
    ''' Releases the proxy and drops the registry reference; the instance should not be used for
    ''' service calls afterwards.
    ''' </summary>
    Public Sub Dispose()
        oWSFECRED.Dispose()
        lFE_Registro = Nothing
        GC.Collect()
    End Sub
    Property FE_Registro()
        Get
            FE_Registro = lFE_Registro
        End Get
        Set(Valor)
            lFE_Registro = Valor
        End Set
    End Property

    ''' <summary>
    ''' The protocol set on ServicePointManager applies to every connection in the process.
    ''' Assigning Testing, rather than relying on the field's initial True, runs its setter so the
    ''' proxy gets the testing endpoint.
    ''' </summary>
    Public Sub New()

        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12


        Testing = True
    End Sub
    Property Cuit_Emisor() As String
        Get
            Cuit_Emisor = lCuit_Emisor
        End Get
        Set(ByVal Value As String)
            lCuit_Emisor = Value
        End Set
    End Property
    Property cPB_Show() As Boolean
        Get
            cPB_Show = lcPB_Show
        End Get
        Set(ByVal Value As Boolean)
            lcPB_Show = Value
        End Set
    End Property
    Property cPB() As FE_Progress
        Get
            cPB = lcPB
        End Get
        Set(ByVal Value As FE_Progress)
            lcPB = Value
        End Set
    End Property

    'Prop para serializaciones XML
    Private lSerializar As String = ""
    ''' <summary>
    ''' Folder for XML trace files; empty or blank turns off both the files and the FE_Registro
    ''' hand-off.
    ''' </summary>
    Property Serializar() As String
        Get
            Serializar = lSerializar
        End Get
        Set(ByVal Value As String)
            lSerializar = Value
        End Set
    End Property
    'Proc para Serializaciones XML
    Sub Salida_Serializar(
    ByVal oSalida As Object,
    ByVal oType As System.Type,
    ByVal Nombre As String)
        ' CPBT defaults to 0, so the file name gets no number prefix.
        Salida_Serializar(oSalida, oType, Nombre, 0)
    End Sub
    Sub Salida_Serializar(
    ByVal oSalida As Object, ByVal oType As System.Type,
    ByVal Nombre As String, ByVal CPBT As Integer)
        Salida_Serializar(oSalida, oType, Nombre, CPBT, 0)
    End Sub

    ''' <summary>
    ''' The outer Try swallows every exception, so a missing folder or an object the serializer
    ''' rejects never interrupts the service call that invoked this.
    ''' </summary>
    Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As System.Type,
        ByVal Nombre As String, ByVal CPBT As Integer, ByVal Tipo As Integer)

        Try
            Dim lSerializador_Namespace As New System.Xml.Serialization.XmlSerializerNamespaces()

            ' Example: CPBT 12 and Nombre "X" give F\12_X.xml inside folder F; CPBT 0 gives
            ' F\_X.xml. A later call with the same values overwrites the file.
            Dim lNombre_C As String = If(CPBT = 0, "", CPBT.ToString)

            ' Built for the declared oType, not the runtime type of oSalida.
            Dim lSerializador As New System.Xml.Serialization.XmlSerializer(oType)

            ' The registry hand-off is inside this branch too, so FE_Registro receives nothing
            ' while Serializar is blank.
            If Serializar.Trim.Length > 0 Then
                Dim lArchivo As System.IO.StreamWriter
                lArchivo = New System.IO.StreamWriter(
                                IO.Path.Combine(Serializar,
                                    lNombre_C & "_" & Nombre) & ".xml")
                '
                Dim lWriter As System.IO.StringWriter
                '
                lWriter = New System.IO.StringWriter()
                '
                Dim lXML As String
                Try
                    ' Serialized twice, once to the file and once to a string, so the registry
                    ' receives the same XML text that was written to disk.
                    lSerializador.Serialize(lArchivo, oSalida,
                                                lSerializador_Namespace)
                    lSerializador.Serialize(lWriter, oSalida,
                                                lSerializador_Namespace)
                    lArchivo.Close()
                    lXML = lWriter.ToString
                    lWriter.Close()
                    If Not lFE_Registro Is Nothing Then
                        ' Registry failures are ignored; the file has already been written and
                        ' closed.
                        Try
                            lFE_Registro.Registrar(CPBT, Nombre, lXML)
                        Catch
                        End Try
                    End If
                Catch ex As System.Exception
                    ' Each writer is closed in its own Try so a failure on one does not skip the
                    ' other; the file may be left partial.
                    Try
                        lArchivo.Close()
                    Catch ex2 As System.Exception
                    End Try
                    Try
                        lWriter.Close()
                    Catch ex2 As System.Exception
                    End Try
                End Try
            End If
        Catch ex As System.Exception
        End Try
    End Sub

    Property WS_URL() As String
        Get
            WS_URL = lws_URL
        End Get
        Set(ByVal xURL As String)
            lws_URL = xURL
            ' Repoints the live proxy immediately, so the next call goes to the new address.
            oWSFECRED.Url = WS_URL
        End Set
    End Property
    Private lws_URL As String
    ''' <summary>
    ''' Selects the testing or production endpoint through WS_URL, replacing any address assigned
    ''' earlier. Set WS_URL after Testing to use a custom one.
    ''' </summary>
    Property Testing() As Boolean
        Get
            Testing = lTesting
        End Get
        Set(ByVal xTesting As Boolean)
            lTesting = xTesting
            If lTesting Then
                'Ambiente de PruebaS
                WS_URL = "https://fwshomo.afip.gov.ar/wsfecred/FECredService?wsdl"
            Else
                'Ambiente de Producción
                WS_URL = "https://serviciosjava.afip.gob.ar/wsfecred/FECredService?wsdl"
            End If
        End Set
    End Property
    Private lTesting As Boolean = True

    Property Login_Ticket() As FE_LoginTicket
        Get
            Login_Ticket = lLogin_Ticket
        End Get
        Set(ByVal valor As FE_LoginTicket)
            lLogin_Ticket = valor
            ' Reading Token from a Nothing ticket throws here, leaving the request unchanged.
            oFEAuthRequest.token = valor.Token
            oFEAuthRequest.sign = valor.Sign
        End Set
    End Property

    ''' <summary>
    ''' A zero argument or a state of -1 means "no filter". Each such value is paired with a flag
    ''' passed beside it as its Specified argument, so the client leaves an unflagged value out of
    ''' the request. The date range is always sent.
    ''' </summary>
    Public Function FE_Consultar_Comprobantes(
        ByVal xRol As WSFECRED.RolSimpleType,
        ByVal xCUIT3ro As Long,
        ByVal xTipoCPBT As Long,
        ByVal xEstado_CPBT As WSFECRED.EstadoCmpSimpleType,
        ByVal xDesde As DateTime,
        ByVal xHasta As DateTime,
        ByVal xCodCTACTE As Long,
        ByVal xEstado_CC As WSFECRED.EstadoCtaCteSimpleType) As WSFECRED.ConsultarCmpReturnType
        ' Copied on each call, so changing Cuit_Emisor between calls affects the next request.
        oFEAuthRequest.cuitRepresentada = Cuit_Emisor
        Call Salida_Serializar(oFEAuthRequest, GetType(WSFECRED.AuthRequestType), "WSFECRED.AuthRequestType")
        Dim lRet As WSFECRED.ConsultarCmpReturnType
        Dim lFiltroFE As New WSFECRED.FiltroFechaType

        lFiltroFE.desde = xDesde
        lFiltroFE.hasta = xHasta

        ' Example: third-party CUIT 0, type 0, both states -1 and account code 0 make all five
        ' flags False. Only the role and the dates then filter the query, as the two wrappers
        ' below do.
        Dim lExisteCuit3ro As Boolean = (xCUIT3ro <> 0)
        Dim lExisteTipoCPBT As Boolean = xTipoCPBT <> 0
        Dim lExisteEstado_CPBT As Boolean = CInt(xEstado_CPBT) > -1
        Dim lExisteCodCC As Boolean = xCodCTACTE <> 0
        Dim lExisteEstado_CC As Boolean = Not xEstado_CC = -1

        Try
            lRet = oWSFECRED.consultarComprobantes(oFEAuthRequest, xRol, xCUIT3ro, lExisteCuit3ro, xTipoCPBT, lExisteTipoCPBT, xEstado_CPBT, lExisteEstado_CPBT, lFiltroFE, xCodCTACTE, lExisteCodCC, xEstado_CC, lExisteEstado_CC)
            ' The reply is serialized only after a successful call; a failure propagates to the
            ' caller without any trace file.
            Call Salida_Serializar(lRet, GetType(WSFECRED.ConsultarCmpReturnType), "WSFECRED.ConsultarCmpReturnType")
            Return lRet
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function
    Public Function FE_Consultar_Comprobantes_Emisor() As WSFECRED.ConsultarCmpReturnType
        ' The -1 arguments convert to the state enums and clear their flags; the 1980–2099 dates
        ' act as a range wide enough to cover any document.
        Return FE_Consultar_Comprobantes(WSFECRED.RolSimpleType.Emisor, 0, 0, -1, New DateTime(1980, 1, 1), New DateTime(2099, 12, 31), 0, -1)
    End Function
    Public Function FE_Consultar_Comprobantes_Receptor() As WSFECRED.ConsultarCmpReturnType
        Return FE_Consultar_Comprobantes(WSFECRED.RolSimpleType.Receptor, 0, 0, -1, New DateTime(1980, 1, 1), New DateTime(2099, 12, 31), 0, -1)
    End Function

    ''' <summary>
    ''' Makes two service calls, a receiver query filtered by xNum and then the acceptance, and both
    ''' go through Salida_Serializar.
    ''' </summary>
    Public Function FE_Aceptar_Comprobante(ByVal xNum As Long)
        Dim lfecred As New WSFECRED.IdCtaCteType
        lfecred.codCtaCte = xNum
        ' The account is looked up as receiver and accepted for the balance, currency and rate the
        ' service reports; an account not found goes out without them and the service refuses it.
        Dim lCmp As WSFECRED.ComprobanteType = If(FE_Consultar_Comprobantes(WSFECRED.RolSimpleType.Receptor, 0, 0, -1, New DateTime(1980, 1, 1), New DateTime(2099, 12, 31), xNum, -1).arrayComprobantes?.FirstOrDefault(), New WSFECRED.ComprobanteType)
        ' All four Specified flags are False, so the cancellation type and the three amounts are
        ' left out. Only the account id and the balance, currency and rate from the query carry
        ' values.
        Return FE_Aceptar_Comprobante(lfecred, Nothing, Nothing, Nothing, Nothing, WSFECRED.TipoCancelacionSimpleType.TOT, False, 0, False, 0, False, 0, False, lCmp.saldo, lCmp.codMoneda, lCmp.cotizacionMoneda)
    End Function
    ''' <summary>
    ''' Passes every argument straight to the client; a value whose Specified flag is False is not
    ''' sent.
    ''' </summary>
    Public Function FE_Aceptar_Comprobante(
        ByVal idCtaCte As WSFECRED.IdCtaCteType,
        ByVal arrayConfirmarNotasDC() As WSFECRED.ConfirmarNotaDCType,
        ByVal arrayFormasCancelacion() As WSFECRED.CodigoDescripcionType,
        ByVal arrayRetenciones() As WSFECRED.RetencionType,
        ByVal arrayAjustesOperacion() As WSFECRED.AjusteOperacionType,
        ByVal tipoCancelacion As WSFECRED.TipoCancelacionSimpleType,
        ByVal tipoCancelacionSpecified As Boolean,
        ByVal importeCancelado As Decimal,
        ByVal importeCanceladoSpecified As Boolean,
        ByVal importeTotalRetPesos As Decimal,
        ByVal importeTotalRetPesosSpecified As Boolean,
        ByVal importeEmbargoPesos As Decimal,
        ByVal importeEmbargoPesosSpecified As Boolean,
        ByVal saldoAceptado As Decimal,
        ByVal codMoneda As String,
        ByVal cotizacionMonedaUlt As Decimal) _
        As WSFECRED.OperacionFECredReturnType
        oFEAuthRequest.cuitRepresentada = Cuit_Emisor
        Call Salida_Serializar(oFEAuthRequest, GetType(WSFECRED.AuthRequestType), "WSFECRED.AuthRequestType")

        Dim res As WSFECRED.OperacionFECredReturnType
        Try
            res = oWSFECRED.aceptarFECred(
                    oFEAuthRequest,
                    idCtaCte,
                    arrayConfirmarNotasDC,
                    arrayFormasCancelacion,
                    arrayRetenciones,
                    arrayAjustesOperacion,
                    tipoCancelacion,
                    tipoCancelacionSpecified,
                    importeCancelado,
                    importeCanceladoSpecified,
                    importeTotalRetPesos,
                    importeTotalRetPesosSpecified,
                    importeEmbargoPesos,
                    importeEmbargoPesosSpecified,
                    saldoAceptado,
                    codMoneda,
                    cotizacionMonedaUlt
                    )
            Call Salida_Serializar(res, GetType(WSFECRED.OperacionFECredReturnType), "WSFECRED.OperacionFECredReturnType ")
            Return res
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends no authentication request, so it works without a login ticket. Any failure of the call
    ''' or of reading its reply, including a missing dummyReturn, becomes a response with all three
    ''' servers "NO", the message and FE_Error True. The method then returns that response rather
    ''' than throwing.
    ''' </summary>
    Public Function FE_Obtener_Ping() As FE_Ping_Response
        'WSFECRED
        Dim lFE_Obtener_Dummy As New FE_Ping_Response
        Try
            Try
                Dim lResultado As WSFECRED.DummyResponseType
                lResultado = oWSFECRED.dummy()

                lFE_Obtener_Dummy.AppServer = lResultado.dummyReturn.appserver
                lFE_Obtener_Dummy.AuthServer = lResultado.dummyReturn.authserver
                lFE_Obtener_Dummy.DbServer = lResultado.dummyReturn.dbserver

            Catch ex As System.Exception
                lFE_Obtener_Dummy = New FE_Ping_Response
                lFE_Obtener_Dummy.AppServer = "NO"
                lFE_Obtener_Dummy.AuthServer = "NO"
                lFE_Obtener_Dummy.DbServer = "NO"
                lFE_Obtener_Dummy.FE_Error_Mensaje = ex.Message
                lFE_Obtener_Dummy.FE_Error = True

            End Try
            ' Runs for both the real and the fallback response, with CPBT 0.
            Call Salida_Serializar(lFE_Obtener_Dummy, GetType(FE_Ping_Response), "FECRED_FE_Ping_Response")
            Return lFE_Obtener_Dummy
        Catch ex As DALSATRA_FEWS_Error
            If ex.GetType.ToString <> "DALSATRA_FEWS_Error" Then
                oError = New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Conectividad, ex)
                Throw oError
            Else
                Throw ex
            End If
        End Try
    End Function

    Property oError() As DALSATRA_FEWS_Error
        Get
            oError = loError
        End Get
        Set(ByVal Value As DALSATRA_FEWS_Error)
            loError = Value
        End Set
    End Property
    Private loError As DALSATRA_FEWS_Error
    ReadOnly Property Libreria() As FE_AssemblyName
        Get
            ' Each read returns a new instance.
            Return New FE_AssemblyName
        End Get
    End Property
End Class
