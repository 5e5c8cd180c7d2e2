' Wraps the electronic-invoicing SOAP proxy (the WSFEv1 Service type) in a COM-visible class.
' Callers set Cuit_Emisor, Login_Ticket and Testing, then call methods that fill the shared
' oFEAuthRequest, call one service operation and return its response. Requests and responses can
' be written as XML files under Serializar and also passed as text to the late-bound object held
' in FE_Registro. FE_Procesar_CPBT_Serializado turns a late-bound voucher object into a one-detail
' FECAERequest; FE_Procesar_CPBT_externo writes that request to disk, runs an external tool and
' reads back a response file; FE_Procesar_CPBT_XML rebuilds a request from files with the same
' naming and sends it. Many failures are wrapped in the library error type, stored in oError,
' registered and rethrown.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml.Schema
Imports System.Windows.Forms
Imports DALSATRA.FE.WSFEv1
Imports System.Diagnostics

<Serializable(), ComClass()> _
Partial Public Class DALSATRA_WSFEV1

    Public Test_Modo
#Region "Paramatros"
    ''' <summary>
    ''' Public field, so assigning it directly skips the Login_Ticket setter, and Token and Sign are
    ''' then not copied into oFEAuthRequest.
    ''' </summary>
    Public lLogin_Ticket As FE_LoginTicket

    ''' <summary>
    ''' Created on first read of oWSFEv1; every service call and every Url assignment goes through
    ''' that property, never this field.
    ''' </summary>
    Private loWSFEv1 As DALSATRA.FE.WSFEv1.Service
    ''' <summary>
    ''' A single credential object is shared by all calls. Each method overwrites Cuit before
    ''' calling, while Token and Sign are set only by the Login_Ticket setter.
    ''' </summary>
    Private oFEAuthRequest As New DALSATRA.FE.WSFEv1.FEAuthRequest
    Private lFE_Registro 'interface de registro del disparador
    ''' <summary>
    ''' Target of the one- and two-argument Guardar_Log overloads.
    ''' </summary>
    Private lLogFile As String = "c:\temp\fnc.txt"

    Private lCuit_Emisor As String
    ''' <summary>
    ''' Any value above zero turns on Guardar_Log; the value is also passed to the external tool as
    ''' its /Logging argument.
    ''' </summary>
    Private lLogging As Int32
    Public ID_Servicio As String = "WSFEV1"
    Private lcPB_Show As Boolean
    Private lcPB As New FE_Progress
    ''' <summary>
    ''' Folder for XML copies. When it is blank, Salida_Serializar writes no file and registers no
    ''' object, although the text-only overload still registers.
    ''' </summary>
    Private lSerializar As String = ""
    ''' <summary>
    ''' Prefix placed before the voucher number in every serialized file name, and passed to the
    ''' external tool as /Head.
    ''' </summary>
    Private lSerializar_Head As String = ""
    Private lPath_Externo As String = ""
    Private lws_URL As String
    ''' <summary>
    ''' The field initializer alone does not set the proxy address; the constructor assigns Testing
    ''' again so that the WS_URL setter runs.
    ''' </summary>
    Private lTesting As Boolean = True

    Private loError As DALSATRA_FEWS_Error

#End Region

    Public Property LogFile() As String
        Get
            Return lLogFile
        End Get
        Set(ByVal Value As String)
            lLogFile = Value
        End Set
    End Property
    ''' <summary>
    ''' Lazy getter: the first read creates the proxy, so it exists even if no caller assigns one.
    ''' </summary>
    Public Property oWSFEv1() As DALSATRA.FE.WSFEv1.Service
        Set(ByVal Value As DALSATRA.FE.WSFEv1.Service)
            loWSFEv1 = Value
        End Set
        Get
            If loWSFEv1 Is Nothing Then loWSFEv1 = New DALSATRA.FE.WSFEv1.Service
            Return loWSFEv1
        End Get
    End Property
    ''' <summary>
    ''' Goes through the oWSFEv1 property, so a proxy that was never used is created only to be
    ''' disposed. The registration object is only dereferenced, not disposed.
    ''' </summary>
    Public Sub Dispose()
        oWSFEv1.Dispose()
        lFE_Registro = Nothing

        GC.Collect()
    End Sub
    Public Property FE_Registro()
        Get
            Return lFE_Registro
        End Get
        Set(Value)
            lFE_Registro = Value
        End Set
    End Property

    ''' <summary>
    ''' ServicePointManager.SecurityProtocol is process-wide, so this choice of TLS 1.2 also applies
    ''' to every other HTTPS connection made in the same process after construction.
    ''' </summary>
    Public Sub New()
        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

        ' Assigned through the property so that WS_URL, and with it the proxy Url, hold the first
        ' fixed address from the start.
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
    Public Property Logging() As Int32
        Get
            Return lLogging
        End Get
        Set(ByVal Value As Int32)
            lLogging = Value
        End Set
    End Property

    ''' <summary>
    ''' Writes to LogFile; xRetorno decides whether a line break is appended.
    ''' </summary>
    Public Sub Guardar_Log(ByVal xTexto As String, ByVal xRetorno As Boolean)
        Guardar_Log(xTexto, LogFile, xRetorno)
    End Sub
    ''' <summary>
    ''' The one-argument form always ends the entry with a line break.
    ''' </summary>
    Public Sub Guardar_Log(ByVal xTexto As String)
        Guardar_Log(xTexto, True)
    End Sub
    ''' <summary>
    ''' Appends to the file named by xFila only when Logging &gt; 0. AppendAllText creates the file
    ''' but not its folder, and I/O exceptions are not caught here, so they reach the caller.
    ''' </summary>
    Public Sub Guardar_Log(ByVal xtexto As String, ByVal xFila As String, ByVal xRetorno As Boolean)
        If Logging > 0 Then
            File.AppendAllText(xFila, xtexto + IIf(xRetorno, vbNewLine, ""))
        End If
    End Sub
    Public Property cPB_Show() As Boolean
        Get
            Return lcPB_Show
        End Get
        Set(ByVal Value As Boolean)
            lcPB_Show = Value
        End Set
    End Property
    Public Property cPB() As FE_Progress
        Get
            Return lcPB
        End Get
        Set(ByVal Value As FE_Progress)
            lcPB = Value
        End Set
    End Property
    Public Property Serializar() As String
        Get
            Return lSerializar
        End Get
        Set(ByVal Value As String)
            lSerializar = Value
        End Set
    End Property
    Public Property Serializar_Head() As String
        Get
            Return lSerializar_Head
        End Get
        Set(ByVal Value As String)
            lSerializar_Head = Value
        End Set
    End Property
    Public Property Path_Externo() As String
        Get
            Return lPath_Externo
        End Get
        Set(ByVal Value As String)
            lPath_Externo = Value
        End Set
    End Property
    ''' <summary>
    ''' Overload chain that fills defaults in order: CPBT 0, service ID_Servicio, oCPBT False,
    ''' xAprob of two spaces.
    ''' </summary>
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String)
        Salida_Serializar(oSalida, oType, Nombre, 0)
    End Sub

    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String, ByVal CPBT As Int32)
        Salida_Serializar(oSalida, oType, Nombre, CPBT, ID_Servicio)
    End Sub
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String, ByVal CPBT As Int32, ByVal xServicio As String)
        Salida_Serializar(oSalida, oType, Nombre, CPBT, xServicio, False)
    End Sub
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String, ByVal CPBT As Int32, ByVal xServicio As String, ByVal oCPBT As Object)
        Salida_Serializar(oSalida, oType, Nombre, CPBT, xServicio, oCPBT, "  ")
    End Sub
    ''' <summary>
    ''' Serializes oSalida twice with the same serializer, once to the file and once to a string,
    ''' and hands the string to the registration object. Example: with Serializar "C:\fe",
    ''' Serializar_Head "A_", CPBT 15 and Nombre "CPBTv1_Pedido", the file is
    ''' C:\fe\A_15_CPBTv1_Pedido.xml; with CPBT 0 the number is dropped, giving
    ''' A__CPBTv1_Pedido.xml. Every exception is swallowed, so a failed copy never interrupts the
    ''' invoicing call that asked for it.
    ''' </summary>
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String, ByVal CPBT As Int32, ByVal xServicio As String, ByVal oCPBT As Object, ByVal xAprob As String)
        Try
            Dim namespaces As XmlSerializerNamespaces = New XmlSerializerNamespaces()
            ' Mapping the empty prefix to the empty namespace stops XmlSerializer from adding its
            ' default xsi and xsd namespace declarations to the root element.
            namespaces.Add("", "")
            Dim sCPBT As String = If(CPBT = 0, "", CPBT.ToString)
            Dim serializer As XmlSerializer = New XmlSerializer(oType)

            ' Blank Serializar disables both the file and the registration below, because
            ' registration is inside this block.
            If Serializar.Trim.Length > 0 Then
                Dim xMl As String
                ' StreamWriter replaces any existing file of the same name, so a later call with
                ' the same number and name overwrites the earlier copy.
                Dim WriterFileStream As StreamWriter = New StreamWriter(Path.Combine(Serializar, (Me.Serializar_Head + sCPBT + "_" + Nombre)) + ".xml")
                Dim WriterStringStream As StringWriter = New StringWriter
                Try
                    serializer.Serialize(WriterFileStream, oSalida, namespaces)
                    serializer.Serialize(WriterStringStream, oSalida, namespaces)
                    WriterFileStream.Close()
                    xMl = WriterStringStream.ToString
                    WriterStringStream.Close()
                    If Not lFE_Registro Is Nothing Then
                        Try
                            ' The six-argument Registrar is tried first. If it fails, for example
                            ' because the registration object only has a three-argument form, the
                            ' shorter call is tried and any error from it is ignored.
                            lFE_Registro.Registrar(CPBT, Nombre, xMl, oCPBT, xServicio, xAprob)
                        Catch ex As Exception
                            Try
                                lFE_Registro.Registrar(CPBT, Nombre, xMl)
                            Catch x As Exception

                            End Try

                        End Try

                    End If

                Catch ex As Exception
                    ' On a serialization failure both writers are closed separately, so a failure
                    ' closing one still lets the other close.
                    Try
                        WriterFileStream.Close()
                    Catch xx As Exception

                    End Try
                    Try
                        WriterStringStream.Close()
                    Catch xx As Exception

                    End Try
                End Try

            End If
        Catch ex1 As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Text-only registration. It does not depend on Serializar and passes an empty string as the
    ''' voucher number. It is used for error logs and trace markers.
    ''' </summary>
    Public Sub Salida_Serializar(ByVal xTexto As String, ByVal xNombre As String)
        If Not lFE_Registro Is Nothing Then lFE_Registro.Registrar("", xNombre, xTexto)
    End Sub
    ''' <summary>
    ''' The setter also pushes the address to the proxy. Several methods reassign oWSFEv1.Url from
    ''' this value before calling anyway.
    ''' </summary>
    Public Property WS_URL As String
        Get
            Return lws_URL
        End Get
        Set(ByVal value As String)
            lws_URL = value
            oWSFEv1.Url = WS_URL
        End Set
    End Property
    ''' <summary>
    ''' True selects the first fixed service address and False the second; switching it redirects
    ''' every later call.
    ''' </summary>
    Public Property Testing() As Boolean
        Get
            Return lTesting
        End Get
        Set(ByVal value As Boolean)
            lTesting = value
            If lTesting Then
                WS_URL = "https://wswhomo.afip.gov.ar/wsfev1/service.asmx"
            Else
                WS_URL = "https://servicios1.afip.gov.ar/wsfev1/service.asmx"
            End If
        End Set
    End Property
    ''' <summary>
    ''' Copies Token and Sign into the shared auth request. A Nothing value is stored in the field
    ''' first and then fails with a NullReferenceException when its Token is read.
    ''' </summary>
    Public Property Login_Ticket As FE_LoginTicket
        Get
            Return lLogin_Ticket
        End Get
        Set(ByVal value As FE_LoginTicket)
            lLogin_Ticket = value
            oFEAuthRequest.Token = value.Token
            oFEAuthRequest.Sign = value.Sign
        End Set
    End Property
#Region "Metodos de Servicio"
    ''' <summary>
    ''' Runs the external tool found in Path_Externo with logging, head, number, /Procesar and the
    ''' Serializar path as arguments, and waits for it. Returns the tool's exit code, or -1 if it
    ''' could not be started or its exit code could not be read.
    ''' </summary>
    Public Function FE_Ejecutar_Externo(ByVal xNRO As Object) As Int32
        Dim exe As String = Path.Combine(Path_Externo, "DALSATRA.FE.Tools.exe")
        ' Serializar_Head and Serializar go through Procesos.Argumento before being placed on the
        ' command line; the number is inserted with ToString as is.
        Dim param As String = " /Logging " + Logging.ToString + " /Head " + Procesos.Argumento(Serializar_Head) + " /Num " + xNRO.ToString + " /Procesar /Path " + Procesos.Argumento(Serializar)

        Dim startInfo As ProcessStartInfo = New System.Diagnostics.ProcessStartInfo(exe, param)
        startInfo.UseShellExecute = False
        startInfo.WindowStyle = ProcessWindowStyle.Normal
        startInfo.RedirectStandardOutput = True
        startInfo.RedirectStandardError = True
        ' The tool runs with Path_Externo as its working directory, the same folder it is loaded
        ' from.
        startInfo.WorkingDirectory = Path_Externo

        Guardar_Log("Llamando al externo")
        Guardar_Log(startInfo.FileName)
        Guardar_Log(startInfo.Arguments)

        ' -1 stays the result when Process.Start or any later step throws; the message is only
        ' logged.
        Dim xSalida As Int32 = -1
        Try
            Dim x As Process = Process.Start(startInfo)
            ' Both streams are drained, so the tool never blocks on a full pipe.
            x.BeginOutputReadLine()
            x.BeginErrorReadLine()
            ' WaitForExit without a timeout blocks this thread until the tool ends.
            x.WaitForExit()
            If x.HasExited Then
                xSalida = x.ExitCode
                Guardar_Log("ExitCode: " + x.ExitCode.ToString)
            End If
            x.Close()
        Catch ex As Exception
            Guardar_Log("Error: " + ex.Message)
        End Try

        Return xSalida
    End Function
    ''' <summary>
    ''' Builds the request from the voucher, serializes it and sends it to the service in one step.
    ''' </summary>
    Public Function FE_Procesar_CPBT(ByVal oCPBT As Object) As DALSATRA.FE.WSFEv1.FECAEResponse
        Return FE_Procesar_CPBT_Serializado(oCPBT, False)
    End Function
    ''' <summary>
    ''' Lets the external tool do the service call. This method writes the Autorizacion and Pedido
    ''' files and runs the tool. It then reads CPBTv1_Respuesta for the same number, using the same
    ''' Serializar, Serializar_Head and number naming as Salida_Serializar.
    ''' </summary>
    Public Function FE_Procesar_CPBT_externo(ByVal oCPBT As Object) As DALSATRA.FE.WSFEv1.FECAEResponse
        Dim oFESerializacion As New FE_Serializaciones
        ' Cbte_nro is read late-bound and must convert to Int32; it is used both for the file name
        ' and as the tool's /Num.
        Dim nro As Int32 = CInt(oCPBT.Cbte_nro)
        Dim oRESP As DALSATRA.FE.WSFEv1.FECAEResponse = Nothing
        Dim sProceso As String = Path.Combine(Serializar, Serializar_Head + nro.ToString + "_CPBTv1_Respuesta") + ".xml"
        Dim xResul As String = ""

        ' The return value is ignored because SoloSerializar True returns Nothing after writing
        ' the files. The files exist only if Serializar is non-blank.
        FE_Procesar_CPBT_Serializado(oCPBT, True)

        ' If the tool failed or left no response file, the result is Nothing rather than an error,
        ' and a response file left by an earlier run is not read.
        If FE_Ejecutar_Externo(oCPBT.Cbte_nro) = 0 AndAlso File.Exists(sProceso) Then

            ' The file is deserialized through FE_Serializaciones into a FECAEResponse; the cast
            ' fails if it holds another type.
            oRESP = CType(oFESerializacion.Obtener_Objeto_Archivo(sProceso, GetType(DALSATRA.FE.WSFEv1.FECAEResponse)), DALSATRA.FE.WSFEv1.FECAEResponse)
            Try
                ' A response without FeCabResp leaves xResul empty instead of failing.
                xResul = oRESP.FeCabResp.Resultado
            Catch ex As Exception

            End Try
            ' Writing under the same name replaces the tool's response file with this process's
            ' own serialization and registers it with the voucher and result.
            Salida_Serializar(oRESP, GetType(DALSATRA.FE.WSFEv1.FECAEResponse), "CPBTv1_Respuesta", nro, ID_Servicio, oCPBT, xResul)
        End If
        Return oRESP
    End Function
    ''' <summary>
    ''' Reads the authorization and request objects from the Autorizacion and Pedido files for xNRO,
    ''' sends them to the service and serializes the response. The credentials come from the file,
    ''' not from oFEAuthRequest or Login_Ticket.
    ''' </summary>
    Public Function FE_Procesar_CPBT_XML(ByVal xNRO As Object) As DALSATRA.FE.WSFEv1.FECAEResponse
        Dim oFESerializacion As New FE_Serializaciones

        Dim oRequest As New DALSATRA.FE.WSFEv1.FECAERequest
        Dim oAuth As New DALSATRA.FE.WSFEv1.FEAuthRequest
        Dim sAuth As String = Path.Combine(Serializar, Serializar_Head + xNRO.ToString + "_CPBTv1_Autorizacion") + ".xml"

        Dim sRequest As String = Path.Combine(Serializar, Serializar_Head + xNRO.ToString + "_CPBTv1_Pedido") + ".xml"
        Dim xResul As String = ""

        oAuth = CType(oFESerializacion.Obtener_Objeto_Archivo(sAuth, GetType(DALSATRA.FE.WSFEv1.FEAuthRequest)), DALSATRA.FE.WSFEv1.FEAuthRequest)
        oRequest = CType(oFESerializacion.Obtener_Objeto_Archivo(sRequest, GetType(DALSATRA.FE.WSFEv1.FECAERequest)), DALSATRA.FE.WSFEv1.FECAERequest)

        oWSFEv1.Url = WS_URL
        Dim oResp As DALSATRA.FE.WSFEv1.FECAEResponse = Nothing
        ' Exceptions from the service call are not caught here; they reach the caller unwrapped.
        oResp = oWSFEv1.FECAESolicitar(oAuth, oRequest)

        Try
            xResul = oResp.FeCabResp.Resultado
        Catch ex As Exception

        End Try
        ' xNRO is passed where an Int32 is expected, so it must convert to a number. The original
        ' voucher object is not available here, so Nothing is registered in its place.
        Salida_Serializar(oResp, GetType(DALSATRA.FE.WSFEv1.FECAEResponse), "CPBTv1_Respuesta", xNRO, ID_Servicio, Nothing, xResul)
        Return oResp
    End Function
    ''' <summary>
    ''' Builds one FECAERequest with exactly one detail, CantReg 1 and CbteDesde = CbteHasta =
    ''' Cbte_nro, from members read late-bound on oCPBT. It serializes the auth and request, and
    ''' unless SoloSerializar is True, sends them and returns the response. A missing member on
    ''' oCPBT raises an exception that the outer handler wraps as a generic error.
    ''' </summary>
    Public Function FE_Procesar_CPBT_Serializado(ByVal oCPBT As Object, ByVal SoloSerializar As Boolean) As DALSATRA.FE.WSFEv1.FECAEResponse
        Try
            Dim oReq As New DALSATRA.FE.WSFEv1.FECAERequest
            Dim FeCab As New DALSATRA.FE.WSFEv1.FECAECabRequest
            Dim FeDetReq() As DALSATRA.FE.WSFEv1.FECAEDetRequest
            Dim FeDetCAE As DALSATRA.FE.WSFEv1.FECAEDetRequest
            Dim FeDetResp As DALSATRA.FE.WSFEv1.FECAEResponse
            Dim oAlicIva As DALSATRA.FE.WSFEv1.AlicIva()
            Dim oIva As DALSATRA.FE.WSFEv1.AlicIva
            Dim oOpcional As DALSATRA.FE.WSFEv1.Opcional()
            Dim oOpc As DALSATRA.FE.WSFEv1.Opcional
            Dim oxTrib As DALSATRA.FE.WSFEv1.Tributo()
            Dim oTrib As DALSATRA.FE.WSFEv1.Tributo
            Dim j As Int32

            oWSFEv1.Url = WS_URL
#Region "Encabezado"
            j = 0
            ' The CUIT comes from the voucher's Origen_Cuit, not Cuit_Emisor. It stays in the
            ' shared request until the next method overwrites it.
            oFEAuthRequest.Cuit = oCPBT.Origen_Cuit
            With FeCab
                .CantReg = 1
                .CbteTipo = oCPBT.Tipo_cbte
                .PtoVta = oCPBT.punto_vta
            End With

            oReq.FeCabReq = FeCab
            ReDim FeDetReq(0)

#End Region
#Region "Detalle"
            FeDetCAE = New DALSATRA.FE.WSFEv1.FECAEDetRequest
            With FeDetCAE
                .Concepto = oCPBT.Concepto
                .DocTipo = oCPBT.tipo_doc
                Try
                    ' A document number that cannot be converted is reported with the DNI/CUIT
                    ' error code. It is registered and thrown here, then registered again by the
                    ' outer handler, which recognizes the type by name.
                    .DocNro = oCPBT.nro_doc
                Catch ex As Exception
                    oError = New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_DNI_CUIT, ex)
                    Salida_Serializar(oError.Full_Original_Log, "ERROR")
                    Throw oError
                End Try

                .CbteDesde = oCPBT.Cbte_nro
                .CbteHasta = oCPBT.Cbte_nro
                ' Dates are sent as yyyyMMdd text; Format applies that pattern to whatever date
                ' value the voucher holds.
                .CbteFch = Format(oCPBT.fecha_cbte, "yyyyMMdd")
                .ImpTotal = oCPBT.imp_total
                .ImpTotConc = CDbl(oCPBT.imp_tot_conc)
                .ImpNeto = CDbl(oCPBT.imp_neto)
                .ImpOpEx = CDbl(oCPBT.imp_op_ex)
                .ImpIVA = CDbl(oCPBT.imp_iva)
                .ImpTrib = CDbl(oCPBT.imp_trib)
                ' If either service date is missing or unconvertible, both are sent as empty
                ' strings instead of aborting.
                Try
                    .FchServDesde = Format(oCPBT.fecha_serv_desde, "yyyyMMdd")
                    .FchServHasta = Format(oCPBT.fecha_serv_hasta, "yyyyMMdd")
                Catch ex As Exception
                    .FchServDesde = ""
                    .FchServHasta = ""
                End Try
                ' On failure FchVtoPago stays unset, so it is left out of the request rather than
                ' sent empty.
                Try
                    .FchVtoPago = Format(oCPBT.fecha_venc_pago, "yyyyMMdd")
                Catch ex As Exception

                End Try
                .MonId = oCPBT.IMP_Moneda_ID
                .MonCotiz = oCPBT.IMP_Moneda_ctz
                ' XmlSerializer emits these optional value-type fields only when the matching
                ' Specified flag is True; without it the exchange rate and receiver VAT condition
                ' would be omitted.
                .MonCotizSpecified = True

                .CondicionIVAReceptorId = oCPBT.Condicion_IVA_Receptor_Id
                .CondicionIVAReceptorIdSpecified = True

                '6/9/2023
                .CanMisMonExt = oCPBT.CanMisMonExt

            End With
            ' Copies each associated voucher into a CbteAsoc array sized to the collection's
            ' Count. The text calls send trace markers to the registration object, so the last
            ' marker received shows how far the copy got before a failure.
            If oCPBT.Comprobantes_Asociados.Count > 0 Then
                Dim xCBTEAsoc(CInt(oCPBT.Comprobantes_Asociados.Count - 1)) As DALSATRA.FE.WSFEv1.CbteAsoc
                Dim xCBTEAsocRow As DALSATRA.FE.WSFEv1.CbteAsoc
                Dim xCBteAsocD As Object
                j = 0
                For Each xCBteAsocD In oCPBT.Comprobantes_Asociados
                    Salida_Serializar("CPBT ASOC1", "CPBT ASOC1")
                    xCBTEAsoc(j) = New DALSATRA.FE.WSFEv1.CbteAsoc
                    xCBTEAsocRow = xCBTEAsoc(j)
                    Salida_Serializar("Tipo: " + xCBteAsocD.CBte_tipo.ToString, "CPBT ASOC")
                    xCBTEAsocRow.Tipo = xCBteAsocD.CBte_tipo
                    xCBTEAsocRow.PtoVta = xCBteAsocD.Cbte_punto_vta
                    xCBTEAsocRow.Nro = xCBteAsocD.Cbte_nro
                    Salida_Serializar("Fecha", "Fecha")
                    Salida_Serializar("Fecha: " + xCBteAsocD.Cbte_Fecha.ToString, "Fecha")
                    xCBTEAsocRow.CbteFch = Format(xCBteAsocD.Cbte_Fecha, "yyyyMMdd")
                    Salida_Serializar("Fechado", "Fechado")

                    xCBTEAsocRow.Cuit = xCBteAsocD.Cbte_Cuit
                    ' Clears only the local alias; the element stays in the array.
                    xCBTEAsocRow = Nothing
                    j = j + 1
                Next
                FeDetCAE.CbtesAsoc = xCBTEAsoc
            End If

            ' Any failure, such as a missing Periodo_Asociado, leaves PeriodoAsoc unset and the
            ' request is still sent.
            Try
                Dim oAsoc As New DALSATRA.FE.WSFEv1.Periodo
                oAsoc.FchDesde = Format(oCPBT.Periodo_Asociado.fchDesde, "yyyyMMdd")
                oAsoc.FchHasta = Format(oCPBT.Periodo_Asociado.fchHasta, "yyyyMMdd")
                FeDetCAE.PeriodoAsoc = oAsoc
            Catch

            End Try
            ' Array.CreateInstance sizes the array to Count; the j > 0 check keeps an empty array
            ' from being attached.
            If oCPBT.Tributos.Count > 0 Then
                oxTrib = System.Array.CreateInstance(GetType(DALSATRA.FE.WSFEv1.Tributo), oCPBT.Tributos.count)
                j = 0
                Dim oTributos As Object
                For Each oTributos In oCPBT.Tributos
                    oTrib = New DALSATRA.FE.WSFEv1.Tributo
                    With oTributos
                        oTrib.Id = .Id
                        oTrib.Desc = .Desc
                        oTrib.BaseImp = .BaseImp
                        oTrib.Alic = .Alic
                        oTrib.Importe = .Importe
                    End With

                    oxTrib(j) = oTrib
                    j = j + 1
                Next
                If j > 0 Then
                    FeDetCAE.Tributos = oxTrib
                End If
            End If


            ' The VAT breakdown follows the same pattern: one AlicIva per rate line with id, base
            ' and amount.
            If oCPBT.Alic_IVA.Count > 0 Then
                oAlicIva = System.Array.CreateInstance(GetType(DALSATRA.FE.WSFEv1.AlicIva), oCPBT.Alic_IVA.Count)
                j = 0
                Dim oIVACBTE As Object
                For Each oIVACBTE In oCPBT.Alic_IVA
                    oIva = New DALSATRA.FE.WSFEv1.AlicIva
                    With oIVACBTE
                        oIva.Id = .id
                        oIva.BaseImp = .BaseImp
                        oIva.Importe = .Importe
                    End With

                    oAlicIva(j) = oIva
                    j = j + 1
                Next
                If j > 0 Then
                    FeDetCAE.Iva = oAlicIva
                End If

            End If
            ' Optional data entries follow the same pattern, each carrying only Id and Valor.
            If oCPBT.Opcionales.Count > 0 Then
                oOpcional = System.Array.CreateInstance(GetType(DALSATRA.FE.WSFEv1.Opcional), oCPBT.Opcionales.Count)

                j = 0
                For Each opcbte In oCPBT.Opcionales
                    oOpc = New DALSATRA.FE.WSFEv1.Opcional
                    With opcbte
                        oOpc.Id = .id
                        oOpc.Valor = .Valor
                    End With

                    oOpcional(j) = oOpc
                    j = j + 1
                Next
                If j > 0 Then
                    FeDetCAE.Opcionales = oOpcional
                End If
            End If
            FeDetReq(0) = FeDetCAE
            oReq.FeDetReq = FeDetReq
#End Region

            ' Both files are written before the send, so they remain on disk even if the call
            ' fails. The external and XML paths rely on these names.
            Salida_Serializar(oFEAuthRequest, GetType(FEAuthRequest), "CPBTv1_Autorizacion", oCPBT.Cbte_nro, ID_Servicio, oCPBT)
            Salida_Serializar(oReq, GetType(DALSATRA.FE.WSFEv1.FECAERequest), "CPBTv1_Pedido", oCPBT.Cbte_nro, ID_Servicio, oCPBT)
            ' The external-tool path stops here, before any network call.
            If SoloSerializar Then Return Nothing
            Try

                FeDetResp = oWSFEv1.FECAESolicitar(oFEAuthRequest, oReq)

                Salida_Serializar(FeDetResp, GetType(FECAEResponse), "CPBTv1_Respuesta", oCPBT.Cbte_nro, ID_Servicio, oCPBT)
                Return FeDetResp
            Catch ex As Exception

                ' Select Case True runs the first matching case: a library error is rethrown as
                ' is, a WebException becomes a connectivity error, and anything else a generic
                ' one. Each is registered and thrown, and the outer handler then registers it a
                ' second time.
                Select Case True
                    Case ex.GetType.ToString.Contains("DALSATRA_FEWS_Error")
                        oError = ex
                        Salida_Serializar(oError.Full_Original_Log, "ERROR")
                        Throw oError
                    Case ex.GetType.Name = "WebException"
                        oError = New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Conectividad, ex)
                        Salida_Serializar(oError.Full_Original_Log, "ERROR")
                        Throw oError
                    Case Else
                        oError = New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Generico, ex)
                        Salida_Serializar(oError.Full_Original_Log, "ERROR")
                        Throw oError
                End Select

            End Try
        Catch exw As Exception
            ' Catches both errors from building the request and errors rethrown by the inner
            ' handler, classifying them in the same order.
            Select Case True
                Case exw.GetType.ToString.Contains("DALSATRA_FEWS_Error")
                    oError = exw
                    Salida_Serializar(oError.Full_Original_Log, "ERROR")
                    Throw oError
                Case exw.GetType.Name = "WebException"
                    oError = New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Conectividad, exw)
                    Salida_Serializar(oError.Full_Original_Log, "ERROR")
                    Throw oError
                Case Else
                    oError = New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Generico, exw)
                    ' The raw exception is also passed to the XML serializer; any failure to
                    ' serialize it is swallowed inside Salida_Serializar.
                    Salida_Serializar(exw, GetType(Exception), "ERROR")
                    Salida_Serializar(oError.Full_Original_Log, "ERROR")
                    Throw oError
            End Select


        End Try
    End Function
    ''' <summary>
    ''' Asks the service for the last authorized number for a point of sale and voucher type.
    ''' CbteNro is ByRef: its incoming value only numbers the serialized files, and on success it is
    ''' overwritten with the service's number.
    ''' </summary>
    Public Function FE_Ultimo_Comprobante(ByVal PtoVta As Integer, ByVal TipoCbte As Integer, ByRef CbteNro As Integer) As DALSATRA.FE.WSFEv1.FERecuperaLastCbteResponse
        Try
            ' Progress display is best-effort. Errors such as a value past the bar's maximum are
            ' ignored so they never stop the call.
            If cPB_Show Then cPB.Show()
            Dim pbx As ProgressBar = cPB.ProgressBar1
            pbx.Value = pbx.Value + 1
        Catch ex As Exception

        End Try
        oFEAuthRequest.Cuit = Cuit_Emisor
        Salida_Serializar(oFEAuthRequest, GetType(FEAuthRequest), "CPBTv1_FEAuthRequest", CbteNro, ID_Servicio)
        Dim UltAuto As New DALSATRA.FE.WSFEv1.FERecuperaLastCbteResponse
        Try
            UltAuto = oWSFEv1.FECompUltimoAutorizado(oFEAuthRequest, PtoVta, TipoCbte)
            Salida_Serializar(UltAuto, GetType(FERecuperaLastCbteResponse), "CPBTv1_ULTRESP", CbteNro, ID_Servicio)
            CbteNro = UltAuto.CbteNro

            Return UltAuto
        Catch wsex As DALSATRA_FEWS_Error
            Select Case wsex.GetType.ToString
                Case "DALSATRA_FEWS_Error"
                    oError = wsex
                    Throw oError
                Case Else
                    oError = New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Conectividad, wsex)
                    Throw oError
            End Select
        End Try


    End Function
    ''' <summary>
    ''' Requests a CAEA for the given period and order. It relies on the Url already set by WS_URL,
    ''' and its response is serialized without a voucher number. Exceptions propagate unwrapped.
    ''' </summary>
    Public Function FE_Obtener_CAEA(ByVal xPeriodo, ByVal xOrden) As DALSATRA.FE.WSFEv1.FECAEAGetResponse
        oFEAuthRequest.Cuit = Cuit_Emisor
        Dim oCAEA As DALSATRA.FE.WSFEv1.FECAEAGetResponse = oWSFEv1.FECAEASolicitar(oFEAuthRequest, xPeriodo, xOrden)
        Salida_Serializar(oCAEA, GetType(DALSATRA.FE.WSFEv1.FECAEAGetResponse), "CPBTv1_FECAEASolicitar")
        Return oCAEA

    End Function
    Public Function Obtener_Campo_DETRESP_CBTEDESDE(ByVal oDETResp As DALSATRA.FE.WSFEv1.FECAEDetResponse) As Int32
        ' CInt throws if CbteDesde does not fit an Int32.
        Return CInt(oDETResp.CbteDesde)
    End Function
    ''' <summary>
    ''' Copies the observations into a VB Collection, which is 1-based, so COM callers can enumerate
    ''' them. If there are none, the collection is empty instead of Nothing.
    ''' </summary>
    Public Function Obtener_Collection_Observaciones(ByVal oDETResp As DALSATRA.FE.WSFEv1.FECAEDetResponse)
        Dim oColl As Object = New Collection
        If Not oDETResp.Observaciones Is Nothing Then
            Dim xObs As DALSATRA.FE.WSFEv1.Obs
            For Each xObs In oDETResp.Observaciones
                oColl.Add(xObs)
            Next
        End If

        Return oColl
    End Function
    ''' <summary>
    ''' Same copy for the response details: an empty collection when FeDetResp is Nothing.
    ''' </summary>
    Public Function Obtener_Collection_FECAEDetResponse(ByVal oResp As DALSATRA.FE.WSFEv1.FECAEResponse)
        Dim oColl As Object = New Collection
        If Not oResp.FeDetResp Is Nothing Then
            Dim xDetResp As DALSATRA.FE.WSFEv1.FECAEDetResponse
            For Each xDetResp In oResp.FeDetResp
                oColl.Add(xDetResp)
            Next
        End If

        Return oColl
    End Function
    ''' <summary>
    ''' Same copy for the response's error list.
    ''' </summary>
    Public Function Obtener_Collection_Errors(ByVal oResp As DALSATRA.FE.WSFEv1.FECAEResponse)
        Dim oColl As Object = New Collection
        If Not oResp.Errors Is Nothing Then
            Dim xeError As DALSATRA.FE.WSFEv1.Err
            For Each xeError In oResp.Errors
                oColl.Add(xeError)
            Next
        End If

        Return oColl
    End Function
    ''' <summary>
    ''' Calls the full overload with no voucher object, zero identifiers and Now as the due date.
    ''' These are passed ByRef into String parameters, so the results are discarded.
    ''' </summary>
    Public Function FE_Comprobantes_Anteriores(ByVal sCuit As String, ByVal nTipo_cbte As Integer, ByVal nPtoVta As Integer, ByVal Cbte_nro As Integer) As DALSATRA.FE.WSFEv1.FECompConsultaResponse
        Return FE_Comprobantes_Anteriores(sCuit, nTipo_cbte, nPtoVta, Cbte_nro, Nothing, 0, 0, Now)
    End Function
    ''' <summary>
    ''' This overload takes Int64 and Date arguments by reference. They are passed to the String
    ''' overload, and the values are converted back to the caller's variables when it returns; the
    ''' due date is read as the service's yyyyMMdd text.
    ''' </summary>
    Public Function FE_Comprobantes_Anterioresx(ByVal sCuit As String, ByVal nTipo_cbte As Integer, ByVal nPtoVta As Integer, ByVal Cbte_nro As Integer, ByRef oCPBT As Object, ByRef xFCE_ID As Int64, ByRef xFCE_CAE As Int64, ByRef xFCE_Venc As Date) As DALSATRA.FE.WSFEv1.FECompConsultaResponse
        ' Starts as Nothing, so if the service returns no result or no due date the caller's Date
        ' argument is left unchanged.
        Dim xVenc As String = Nothing
        Dim oResp As DALSATRA.FE.WSFEv1.FECompConsultaResponse = FE_Comprobantes_Anteriores(sCuit, nTipo_cbte, nPtoVta, Cbte_nro, oCPBT, xFCE_ID, xFCE_CAE, xVenc)
        If Not String.IsNullOrEmpty(xVenc) Then xFCE_Venc = Date.ParseExact(xVenc, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
        Return oResp
    End Function
    ''' <summary>
    ''' Queries one already issued voucher by type, point of sale and number, using the CUIT passed
    ''' in rather than Cuit_Emisor. On success it fills the ByRef outputs and, if given, copies
    ''' date, type, point of sale and number back onto oCPBT.
    ''' </summary>
    Public Function FE_Comprobantes_Anteriores(ByVal sCuit As String, ByVal nTipo_cbte As Integer, ByVal nPtoVta As Integer, ByVal Cbte_nro As Integer, ByRef oCPBT As Object, ByRef xFCE_ID As String, ByRef xFCE_CAE As String, ByRef xFCE_Venc As String) As DALSATRA.FE.WSFEv1.FECompConsultaResponse
        Try
            If cPB_Show Then cPB.Show()
            Dim pbx As ProgressBar = cPB.ProgressBar1
            pbx.Value += 1
        Catch ex As Exception

        End Try

        Dim oReq As New FECompConsultaReq
        Dim xResp As New DALSATRA.FE.WSFEv1.FECompConsultaResponse

        oWSFEv1.Url = WS_URL

        oFEAuthRequest.Cuit = sCuit


        oReq.CbteTipo = nTipo_cbte
        oReq.PtoVta = nPtoVta
        oReq.CbteNro = Cbte_nro


        Salida_Serializar(oReq, GetType(FECompConsultaReq), "CPBTV1_Anterior", Cbte_nro, ID_Servicio, oCPBT)

        Try
            xResp = oWSFEv1.FECompConsultar(oFEAuthRequest, oReq)
            Salida_Serializar(xResp, GetType(FECompConsultaResponse), "CPBTV1_Anterior_Respuesta", Cbte_nro, ID_Servicio, oCPBT)
            ' With no ResultGet the ID and CAE become 0 (the text "0"); the due date and oCPBT are
            ' not touched and the progress form stays visible.
            If xResp.ResultGet Is Nothing Then
                xFCE_ID = 0
                xFCE_CAE = 0
                Return xResp
            Else

                ' Both outputs are filled from the same CodAutorizacion value.
                xFCE_ID = xResp.ResultGet.CodAutorizacion
                xFCE_CAE = xResp.ResultGet.CodAutorizacion
                Try
                    xFCE_Venc = xResp.ResultGet.FchVto
                Catch

                End Try

                If Not oCPBT Is Nothing Then
                    With oCPBT
                        ' CbteFch must be exactly yyyyMMdd text. Otherwise ParseExact throws and
                        ' the error reaches the caller through the outer Catch.
                        .Fecha_cbte = Date.ParseExact(xResp.ResultGet.CbteFch, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
                        .Tipo_cbte = xResp.ResultGet.CbteTipo
                        .Punto_vta = xResp.ResultGet.PtoVta
                        .Cbte_nro = xResp.ResultGet.CbteDesde
                    End With
                End If

                ' The progress form is hidden only when AutoHide is set and a result came back.
                Try
                    If cPB.AutoHide Then cPB.Hide()
                Catch ex As Exception

                End Try
                Return xResp
            End If
        Catch ex As Exception
            ' Throw ex rethrows the same exception but restarts its stack trace at this line.
            Throw ex

        End Try
    End Function
    ''' <summary>
    ''' Lists voucher types using Cuit_Emisor. The request and response are serialized without a
    ''' number, and errors are rethrown unwrapped.
    ''' </summary>
    Public Function FE_Obtener_TiposCbte() As DALSATRA.FE.WSFEv1.CbteTipoResponse
        Try
            If cPB_Show Then cPB.Show()
            Dim pbx As ProgressBar = cPB.ProgressBar1
            pbx.Value = pbx.Value + 1
        Catch ex As Exception

        End Try

        oFEAuthRequest.Cuit = Cuit_Emisor
        Salida_Serializar(oFEAuthRequest, GetType(FEAuthRequest), "CPBTv1_FEAuthRequest")
        Dim oTipo As New DALSATRA.FE.WSFEv1.CbteTipoResponse
        Try
            oTipo = oWSFEv1.FEParamGetTiposCbte(oFEAuthRequest)
            Salida_Serializar(oTipo, GetType(CbteTipoResponse), "CPBTv1_GetTipoCBTE")
            Return oTipo

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lists VAT rates. Any failure is wrapped with the generic code, its log is registered, and
    ''' the wrapper is thrown.
    ''' </summary>
    Public Function FE_Obtener_TiposIVA() As DALSATRA.FE.WSFEv1.IvaTipoResponse
        oFEAuthRequest.Cuit = Cuit_Emisor
        Salida_Serializar(oFEAuthRequest, GetType(FEAuthRequest), "CPBTv1_FEAuthRequest")
        Dim oTipo As New DALSATRA.FE.WSFEv1.IvaTipoResponse
        Try
            oTipo = oWSFEv1.FEParamGetTiposIva(oFEAuthRequest)
            Salida_Serializar(oTipo, GetType(IvaTipoResponse), "CPBTv1_GetTipoIVA")
            Return oTipo

        Catch ex As Exception
            oError = New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Generico, ex)
            Salida_Serializar(oError.Full_Original_Log, "ERROR")
            Throw oError
        End Try
    End Function
    ''' <summary>
    ''' Lists optional data types. Failures are wrapped with the generic code, registered and
    ''' thrown.
    ''' </summary>
    Public Function FE_Obtener_Opcionales() As DALSATRA.FE.WSFEv1.OpcionalTipoResponse
        oFEAuthRequest.Cuit = Cuit_Emisor
        Salida_Serializar(oFEAuthRequest, GetType(FEAuthRequest), "CPBTv1_FEAuthRequest")
        Dim oTipo As New DALSATRA.FE.WSFEv1.OpcionalTipoResponse
        Try
            Dim t As Integer = 0
            t = 1 / t
            oTipo = oWSFEv1.FEParamGetTiposOpcional(oFEAuthRequest)
            Salida_Serializar(oTipo, GetType(OpcionalTipoResponse), "CPBTv1_OpcionalTipoResponse")
            Return oTipo

        Catch ex As Exception
            oError = New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Generico, ex)
            Salida_Serializar(oError.Full_Original_Log, "ERROR")
            Throw oError
        End Try
    End Function
    ''' <summary>
    ''' Lists currencies; exceptions are rethrown unwrapped.
    ''' </summary>
    Public Function FE_Obtener_TiposMonedas() As DALSATRA.FE.WSFEv1.MonedaResponse
        oFEAuthRequest.Cuit = Cuit_Emisor
        Salida_Serializar(oFEAuthRequest, GetType(FEAuthRequest), "CPBTv1_FEAuthRequest")
        Dim oTipo As New DALSATRA.FE.WSFEv1.MonedaResponse
        Try
            oTipo = oWSFEv1.FEParamGetTiposMonedas(oFEAuthRequest)
            Salida_Serializar(oTipo, GetType(MonedaResponse), "CPBTv1_GetTipoMoneda")
            Return oTipo

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lists document types; exceptions are rethrown unwrapped.
    ''' </summary>
    Public Function FE_Obtener_TiposDoc() As DALSATRA.FE.WSFEv1.DocTipoResponse
        oFEAuthRequest.Cuit = Cuit_Emisor
        Salida_Serializar(oFEAuthRequest, GetType(FEAuthRequest), "CPBTv1_FEAuthRequest")
        Dim oTipo As New DALSATRA.FE.WSFEv1.DocTipoResponse
        Try
            oTipo = oWSFEv1.FEParamGetTiposDoc(oFEAuthRequest)
            Salida_Serializar(oTipo, GetType(DocTipoResponse), "CPBTv1_GetTipoDoc")
            Return oTipo

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lists tax types; exceptions are rethrown unwrapped.
    ''' </summary>
    Public Function FE_Obtener_TiposTributos() As DALSATRA.FE.WSFEv1.FETributoResponse
        oFEAuthRequest.Cuit = Cuit_Emisor
        Salida_Serializar(oFEAuthRequest, GetType(FEAuthRequest), "CPBTv1_FEAuthRequest")
        Dim oTipo As New DALSATRA.FE.WSFEv1.FETributoResponse
        Try
            oTipo = oWSFEv1.FEParamGetTiposTributos(oFEAuthRequest)
            Salida_Serializar(oTipo, GetType(FETributoResponse), "CPBTv1_GetTipoTributo")
            Return oTipo

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lists optional data types like FE_Obtener_Opcionales, but serializes under a different name
    ''' and rethrows errors unwrapped.
    ''' </summary>
    Public Function FE_Obtener_TiposOpcional() As DALSATRA.FE.WSFEv1.OpcionalTipoResponse
        oFEAuthRequest.Cuit = Cuit_Emisor
        Salida_Serializar(oFEAuthRequest, GetType(FEAuthRequest), "CPBTv1_FEAuthRequest")
        Dim oTipo As New DALSATRA.FE.WSFEv1.OpcionalTipoResponse
        Try
            oTipo = oWSFEv1.FEParamGetTiposOpcional(oFEAuthRequest)
            Salida_Serializar(oTipo, GetType(OpcionalTipoResponse), "CPBTv1_GetTipoOpcional")
            Return oTipo

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lists points of sale. Errors whose type name differs from the library error's name are
    ''' wrapped as connectivity errors; the rest are rethrown.
    ''' </summary>
    Public Function FE_Obtener_PtosVenta() As DALSATRA.FE.WSFEv1.FEPtoVentaResponse
        Try
            If cPB_Show Then cPB.Show()
            Dim pbx As ProgressBar = cPB.ProgressBar1
            pbx.Value = pbx.Value + 1
        Catch ex As Exception

        End Try

        oFEAuthRequest.Cuit = Cuit_Emisor
        Salida_Serializar(oFEAuthRequest, GetType(FEAuthRequest), "CPBTv1_FEAuthRequest")
        Dim oTipo As New DALSATRA.FE.WSFEv1.FEPtoVentaResponse
        Try
            oTipo = oWSFEv1.FEParamGetPtosVenta(oFEAuthRequest)
            Salida_Serializar(oTipo, GetType(FEPtoVentaResponse), "CPBTv1_GetPtosVenta")
            Return oTipo

        Catch wsex As Exception
            If wsex.GetType.ToString <> "DALSATRA_FEWS_Error" Then
                oError = New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Conectividad, wsex)
                Throw oError
            Else

                Throw wsex
            End If

        End Try
    End Function
    ''' <summary>
    ''' Keeps the single-argument form callable from COM by delegating with the default date.
    ''' </summary>
    Public Function FE_Obtener_Cotizacion(ByVal cMonID As String) As DALSATRA.FE.WSFEv1.FECotizacionResponse
        Return FE_Obtener_Cotizacion2(cMonID)
    End Function
    ''' <summary>
    ''' Gets the exchange rate for a currency. The default date is the Date type's default value
    ''' (midnight of its first day), so omitting Fecha sends no date at all (xFecha Nothing). Any
    ''' other date is sent as yyyyMMdd text.
    ''' </summary>
    Public Function FE_Obtener_Cotizacion2(ByVal cMonID As String, Optional ByVal Fecha As Date = #12:00:00 AM#) As DALSATRA.FE.WSFEv1.FECotizacionResponse
        oFEAuthRequest.Cuit = Cuit_Emisor
        Salida_Serializar(oFEAuthRequest, GetType(FEAuthRequest), "CPBTv1_FEAuthRequest")
        Dim xFecha As String = Nothing
        Dim oCot As New DALSATRA.FE.WSFEv1.FECotizacionResponse
        If Fecha <> Nothing AndAlso Fecha <> #12:00:00 AM# Then xFecha = Format(Fecha, "yyyyMMdd")
        Try
            oCot = oWSFEv1.FEParamGetCotizacion(oFEAuthRequest, cMonID, xFecha)
            Try
                ' The file name carries the currency id. If that attempt fails, the response is
                ' written again under a name without the id, so the later write is the one that
                ' remains.
                Salida_Serializar(oCot, GetType(FECotizacionResponse), "CPBTv1_GetCotizacion_" + cMonID)
            Catch ex As Exception
                Salida_Serializar(oCot, GetType(FECotizacionResponse), "CPBTv1_GetCotizacion_")
            End Try
            Return oCot

        Catch wsex As Exception
            ' Builds "Error: <message>" and appends " | InnerException: <message>" when there is
            ' an inner exception. The text is thrown as an ApplicationException with the original
            ' as its inner exception, not as the library error type.
            Dim msg As String = String.Format("Error: {0}", wsex.Message)

            If wsex.InnerException IsNot Nothing Then
                msg = msg + String.Format(" | InnerException: {0}", wsex.InnerException.Message)
            End If

            Throw New ApplicationException(msg, wsex)
        End Try
    End Function
    ''' <summary>
    ''' Checks the service's health call, which takes no credentials. Failures are not thrown: the
    ''' result reports "NO" for all three servers, FE_Error True and the exception message, and it
    ''' is serialized like a normal reply.
    ''' </summary>
    Public Function FE_Obtener_Ping() As FE_Ping_Response
        Dim [oR] As New FE_Ping_Response
        Try
            Try
                Dim oRESP As DALSATRA.FE.WSFEv1.DummyResponse = oWSFEv1.FEDummy()
                [oR].AppServer = oRESP.AppServer
                [oR].AuthServer = oRESP.AuthServer
                [oR].DbServer = oRESP.DbServer
            Catch ex As Exception
                [oR] = New FE_Ping_Response
                [oR].AppServer = "NO"
                [oR].AuthServer = "NO"
                [oR].DbServer = "NO"
                [oR].FE_Error_Mensaje = ex.Message
                [oR].FE_Error = True
            End Try

            Salida_Serializar([oR], GetType(FE_Ping_Response), "CPBTv1_FE_Ping_Response")
            Return [oR]
        Catch wsex As DALSATRA_FEWS_Error
            Select Case wsex.GetType.ToString
                Case "DALSATRA_FEWS_Error"
                    Throw wsex
                Case Else
                    oError = New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Conectividad, wsex)
                    Throw oError
            End Select
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Holds the last error built or caught by a method. It is overwritten on each failure and
    ''' never cleared on success, so it can be stale after a successful call.
    ''' </summary>
    Public Property oError As DALSATRA_FEWS_Error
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
    Public ReadOnly Property Libreria() As DALSATRA.FE.FE_AssemblyName
        Get
            Return New DALSATRA.FE.FE_AssemblyName()
        End Get
    End Property
End Class
