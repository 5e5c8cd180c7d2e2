' Holds the data shapes for one electronic invoice and its customer, a client for a remote persona
' (taxpayer registry) SOAP service, the request and reply classes for a provincial padron service,
' and a login exception. The persona client needs Login_Ticket and Cuit_Emisor set before
' FE_Consultar_CUIT, and the Testing setter picks the endpoint and writes it into the proxy. For
' the padron service, a request object is serialized to XML in the temp folder, renamed with its
' MD5 hash and posted as a file with user and password. The reply is saved to a temp file and, for
' CUIT queries, parsed into Comprobantes and Errores. XML dumps of requests and replies are
' written only when the Serializar folder is not blank.
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Xml.Serialization

''' <summary>
''' Field container for one voucher. Fields declared without As are Object, not inferred, because
''' Option Infer covers only locals; "= 0" stores a boxed Integer and the runtime type follows
''' whatever is assigned later.
''' </summary>
Public Class FE_Comprobante
    Public Origen_Cuit As String
    Public ID As String

    '===============================================================================================
    '   Propiedades generales del comprobante.
    '===============================================================================================
    Public Cbte_nro = 0

    '    http://www.afip.gob.ar/fe/ayuda/documentos/ComprobantesAsociados.xls
    Public Concepto = 0                 '   Producto ,Servicio ,Producto/Servicio.
    '    "Tipo_Doc": "80 = CUIT",
    '    "Cod_Tipo_Resp": 1,
    '    "Resp_IVA": "Responsable Inscripto"
    Public tipo_doc = 0
    Public nro_doc = 0

    Public tipo_cbte = 0

    '    "punto_vta": 1,
    Public punto_vta = 0
    Public cbt_desde = 0
    Public cbt_hasta = 0

    Public imp_total = 0
    Public imp_tot_conc = 0
    Public imp_neto = 0
    Public impto_liq = 0
    Public impto_liq_rni = 0
    Public imp_op_ex = 0
    Public imp_iva = 0
    Public imp_trib = 0

    Public Imp_moneda_Id As String '"Imp_moneda_Id": "PES",
    Public Imp_moneda_ctz = 0           '    "Imp_moneda_ctz": 1,
    Public CanMisMonExt As String       '   "S" or "N": paid in the same foreign currency.
    Public Condicion_IVA_Receptor_Id = 0

    '    "Fecha_cbte": "1999-12-31",
    Public fecha_cbte As DateTime
    '    "Fecha_serv_desde": "1999-12-31",
    Public fecha_serv_desde As DateTime
    '    "Fecha_serv_hasta": "1999-12-31",
    Public fecha_serv_hasta As DateTime
    '    "Fecha_venc_pago": "1999-12-31",
    Public fecha_venc_pago As DateTime

    Public fecha_venc_pago_bralalin As DateTime
    '    "Fecha_entrega": "1999-12-31",
    Public fecha_entrega As DateTime

    Public CAE As String
    Public CAE_Fecha As DateTime

    '===============================================================================================
    '   Otras propiedades.
    '===============================================================================================

    Public Zona = 0

    Public Imp_perc = 0
    Public Imp_iibb = 0
    Public Imp_perc_mun = 0
    Public Imp_internos = 0
    Public Desc_TXT As String
    Public Desc_Importe = 0

    '   Estas son propiedades inventadas por mí.
    Public REmito As String
    Public OC As String

    Public Reproceso As Boolean

    '===============================================================================================
    '   Propiedades generales del comprobante.
    '===============================================================================================
    Public Items

    '===============================================================================================
    '   Las diferentes partes del comprobante.
    '===============================================================================================
    Public Cliente As FE_Cliente

    ''' <summary>
    ''' These are untyped Object fields with no initializer, so they start as Nothing and can hold
    ''' any collection shape a caller assigns.
    ''' </summary>
    Public Alic_IVA
    Public Tributos
    Public Opcionales
    Public Comprobantes_asociados
End Class

''' <summary>
''' Sucursal is typed as FE_Cliente, so a branch reuses the customer shape and can itself carry a
''' further Sucursal.
''' </summary>
Public Class FE_Cliente
    Public Cod_Cli As String                '   Codigo del cliente.
    Public Nombre As String                 '   Nombre del cliente.
    Public tipo_iva = 0                     '   Tipo de responsabilidad frente al iva.
    Public GLN = 0
    Public Provincia As String
    Public Direccion As String
    Public Ciudad As String
    Public Provincia_TXT As String
    Public Cod_Zip As String
    Public Cod_Suc = 0
    Public Sucursal As FE_Cliente
End Class

''' <summary>
''' Wraps the persona SOAP proxy oWSPSA5; ComClass exposes the public members to COM callers.
''' </summary>
<Serializable()> <ComClass()>
Public Class DALSATRA_WSPSA5
#Region "Propiedades"
    Public Test_Modo As Object
    Private oFEAuthRequest As New WSPSA5.PersonaServiceA5
    Dim oWSPSA5 As New WSPSA5.PersonaServiceA5

    ''' <summary>
    ''' Releases the proxy and drops the registrar reference, then forces a full garbage collection.
    ''' </summary>
    Public Sub Dispose()
        oWSPSA5.Dispose()
        lFE_Registro = Nothing
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Untyped, so Salida_Serializar calls Registrar late-bound: any object with a compatible
    ''' Registrar(Integer, String, String) works, and a missing or mismatched method is swallowed by
    ''' that call's empty Catch.
    ''' </summary>
    Private lFE_Registro
    Public Property FE_Registro()
        Get
            Return lFE_Registro
        End Get
        Set(value)
            lFE_Registro = value
        End Set
    End Property
    Private lCuit_Emisor As String
    Private lcPB_Show As Boolean
    Private lcPB As New FE_Progress
    ''' <summary>
    ''' Starts as "" so the Trim and Length checks in both Salida_Serializar versions have a string
    ''' to test; the blank value turns dumping off.
    ''' </summary>
    Private lSerializar As String = ""
    Public Sub New()
        MyBase.New()
        ' The protocol is set on ServicePointManager, which is process-wide, so it affects every
        ' later connection in the process, not only this proxy.
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
        ' Going through the property setter rather than relying on lTesting's initializer is what
        ' writes an endpoint into oWSPSA5.Url; without it the proxy would keep its generated
        ' default URL.
        Testing = True

    End Sub
#End Region
#Region "Funciones UI"
    Property Cuit_Emisor As String
        Get
            Return lCuit_Emisor
        End Get
        Set(value As String)
            lCuit_Emisor = value
        End Set
    End Property
    Property cPB_Show As Boolean
        Get
            Return lcPB_Show
        End Get
        Set(value As Boolean)
            lcPB_Show = value
        End Set
    End Property
    Property cPB As FE_Progress
        Get
            Return lcPB
        End Get
        Set(value As FE_Progress)
            lcPB = value
        End Set
    End Property
    Property Serializar As String
        Get
            Return lSerializar
        End Get
        Set(value As String)
            lSerializar = value
        End Set
    End Property
    ''' <summary>
    ''' The overloads default CPBT and then Tipo to 0 and all end in the five-argument version.
    ''' </summary>
    Public Sub Salida_Serializar(ByVal oSalida As Object _
                                  , ByVal oType As System.Type _
                                  , ByVal Nombre As String)
        Salida_Serializar(oSalida, oType, Nombre, 0)
    End Sub
    Public Sub Salida_Serializar(ByVal oSalida As Object _
                                 , ByVal oType As System.Type _
                                 , ByVal Nombre As String _
                                 , ByVal CPBT As Integer)
        Salida_Serializar(oSalida, oType, Nombre, CPBT, 0)
    End Sub
    Public Sub Salida_Serializar(ByVal oSalida As Object _
                                         , ByVal oType As System.Type _
                                         , ByVal Nombre As String _
                                         , ByVal CPBT As Integer _
                                         , ByVal Tipo As Integer)

        Try
            Dim Namespace_Default As New XmlSerializerNamespaces()
            ' CPBT 0 gives an empty prefix, so Nombre "Req" is written as "_Req.xml"; CPBT 12
            ' gives "12_Req.xml" in the Serializar folder.
            Dim Prefijo As String = If(CPBT = 0, "", CPBT.ToString)
            '   Serializador.
            Dim oSerializer As New XmlSerializer(oType)
            ' A folder that is blank or only spaces turns dumping off for this overload.
            If Serializar.Trim.Length > 0 Then

                Dim oStream As StreamWriter = New StreamWriter(Path.Combine(Serializar, Prefijo & "_" & Nombre) + ".xml")
                Dim oString As StringWriter = New StringWriter()
                Dim xResultado As String
                Try
                    ' The object is serialized twice with the same namespace set: once to the file
                    ' and once to a string, so the text handed to the registrar matches the file.
                    oSerializer.Serialize(oStream, oSalida, Namespace_Default)
                    oSerializer.Serialize(oString, oSalida, Namespace_Default)
                    oStream.Close()
                    xResultado = oString.ToString
                    oString.Close()
                    ' The registrar is called only after both serializations succeed; its own
                    ' exceptions are discarded.
                    If Not lFE_Registro Is Nothing Then
                        Try
                            lFE_Registro.Registrar(CPBT, Nombre, xResultado)
                        Catch
                        End Try
                    End If
                Catch ex As Exception
                    ' Each writer is closed in its own Try so a failure closing one does not skip
                    ' the other. The exception is then dropped, and the outer Catch also drops
                    ' path and constructor errors, so callers never see a dump failure.
                    Try
                        oStream.Close()
                    Catch ex3 As Exception

                    End Try
                    Try
                        oString.Close()
                    Catch ex2 As Exception

                    End Try
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private lws_URL As String
    ''' <summary>
    ''' The setter copies the value into the proxy, so a new URL applies from the next getPersona
    ''' call.
    ''' </summary>
    Property WS_URL As String
        Get
            Return lws_URL
        End Get
        Set(value As String)
            lws_URL = value
            oWSPSA5.Url = WS_URL
        End Set
    End Property

    Private lTesting As Boolean = True
    Property Testing As Boolean
        Get
            Return lTesting
        End Get
        Set(value As Boolean)
            lTesting = value
            ' True selects the homologation host and False the production host; both values are
            ' used directly as the proxy Url.
            If lTesting Then
                WS_URL = "https://awshomo.afip.gov.ar/sr-padron/webservices/personaServiceA5?WSDL"
            Else
                WS_URL = "https://aws.afip.gov.ar/sr-padron/webservices/personaServiceA5?WSDL"
            End If
        End Set
    End Property

    Public lLogin_Ticket As FE_LoginTicket
    Property Login_Ticket As FE_LoginTicket
        Get
            Return lLogin_Ticket
        End Get
        Set(value As FE_LoginTicket)
            lLogin_Ticket = value
        End Set
    End Property


    ''' <summary>
    ''' Returns Object: the String "Error de login" when no ticket is set, otherwise the
    ''' personaReturn, so callers must check the runtime type. Exceptions from the service call
    ''' reach the caller.
    ''' </summary>
    Public Function FE_Consultar_CUIT(ByVal xCuit As Long) As Object
        If lLogin_Ticket Is Nothing Then
            Return "Error de login"
        End If
        ' Setting TLS 1.2 again here keeps it in effect for this call even if other code in the
        ' process changed the shared setting after the constructor ran.
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

        ' Sends the ticket's Token and Sign, the emitter's CUIT from Cuit_Emisor and the queried
        ' number.
        Dim xPer As WSPSA5.personaReturn = oWSPSA5.getPersona(lLogin_Ticket.Token, lLogin_Ticket.Sign, Cuit_Emisor, xCuit)
        Salida_Serializar(xPer, GetType(WSPSA5.personaReturn))
        Return xPer

    End Function
#End Region
#Region "Serializar"
    ''' <summary>
    ''' Names the dump after the type, so every query overwrites the same "personaReturn.xml". This
    ''' version has no Try and checks Length without Trim, so a write error reaches
    ''' FE_Consultar_CUIT's caller.
    ''' </summary>
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As System.Type)


        If Me.Serializar.Length > 0 Then
            '   Serializador.
            Dim oSerializer As New XmlSerializer(oType)
            Dim oStream As StreamWriter = New StreamWriter(Path.Combine(Me.Serializar, oType.Name) + ".xml")
            oSerializer.Serialize(oStream, oSalida)
            oStream.Close()
        End If
    End Sub
#End Region

End Class

''' <summary>
''' Base for the padron request classes: Serializar writes the instance with an XmlSerializer built
''' for its runtime type, so the derived class's fields and XmlRoot shape the XML.
''' </summary>
Public Class DALSATRA_FEARBA_IIBB_Pedido

    ''' <summary>
    ''' Serializes Me with Me.GetType and passes xArchivo on ByRef, so the caller's variable comes
    ''' back holding the hashed file name.
    ''' </summary>
    Public Function Serializar(ByRef xArchivo As String, xMD5 As Boolean) As String

        Return Serializar(Me, Me.GetType, xArchivo)

    End Function

    ''' <summary>
    ''' Returns the XML text, or "" if serialization fails. An error writing the file or from
    ''' SetHash reaches the caller, so a missing or unrenamed file is never taken as the request.
    ''' </summary>
    Public Function Serializar(ByVal oSalida As Object _
                                , ByVal oType As System.Type _
                                , ByRef xArchivo As String) As String

        Dim Serializado As String = ""
        Try

            '   Serializador.
            Dim pMD5 As MD5 = MD5.Create
            Dim Namespace_Default As New XmlSerializerNamespaces
            Dim oSerializer As New XmlSerializer(oType)
            ' StreamWriter creates or overwrites the file at exactly this path, so a base name
            ' like "dfeServicioConsulta_" is written with no extension until SetHash renames it.
            Dim oStream As StreamWriter = New StreamWriter(xArchivo)
            Dim oString As New StringWriter()

            Try
                oSerializer.Serialize(oStream, oSalida, Namespace_Default)
                oSerializer.Serialize(oString, oSalida, Namespace_Default)
                oStream.Close()
                Serializado = oString.ToString
                oString.Close()
            Catch ex As Exception
                Try
                    oStream.Close()
                Catch

                End Try
                Try
                    oString.Close()
                Catch

                End Try
            End Try
            ' Runs after the inner Try even when serialization failed, so whatever reached the
            ' file is hashed and renamed.
            SetHash(xArchivo, True)
        Catch ex As Exception
            Throw
        End Try
        Return Serializado
    End Function
    ''' <summary>
    ''' Hashes the UTF-8 bytes of a string rather than a file; the 16 hash bytes become 32 lowercase
    ''' hex characters, for example byte 10 becomes "0a".
    ''' </summary>
    Public Shared Function GetMd5Hash(ByVal md5Hash As MD5, ByVal input As String) As String
        ' Convertir la string de entrada a una byte array y 
        ' computar el Hash.
        Dim data As Byte() = md5Hash.ComputeHash(System.Text.Encoding.UTF8.GetBytes(input))

        ' Crear un nuevo Stringbuilder (Collecion de caracteres)
        Dim sBuilder As New System.Text.StringBuilder

        ' Loop a traves de cada Byte construyendo
        ' el Hash en formato Hexa.
        Dim i As Integer
        For i = 0 To data.Length - 1
            sBuilder.Append(data(i).ToString("x2"))
        Next

        ' Retornar Hexa string.
        Return sBuilder.ToString()
    End Function
    ''' <summary>
    ''' Streams the file through MD5 with an 8192-byte buffer and returns the 32-digit lowercase hex
    ''' digest. With xRenombrar True it also renames the file to include the digest and updates
    ''' xArchivo.
    ''' </summary>
    Public Function SetHash(ByRef xArchivo As String, xRenombrar As Boolean)
        ' FileShare.Read lets other readers keep the file open while it is hashed but refuses
        ' writers.
        Dim Mystream As FileStream = New FileStream(xArchivo, FileMode.Open, FileAccess.Read, FileShare.Read, 8192)
        Dim MyMD5CryptoServiceProvider As New MD5CryptoServiceProvider()
        Dim myMd5Hash As String

        ' The returned array is not kept; after ComputeHash the provider's Hash property holds the
        ' same digest, which is read next.
        MyMD5CryptoServiceProvider.ComputeHash(Mystream)
        Mystream.Close()
        Mystream = Nothing
        Dim hash As Byte() = MyMD5CryptoServiceProvider.Hash
        Dim output As New System.Text.StringBuilder()
        For Each hashByte As Byte In hash
            ' Two lowercase hex digits per byte, as in GetMd5Hash: the name carries all 32 digits.
            output.Append(String.Format("{0:x2}", hashByte))
        Next
        myMd5Hash = output.ToString()
        If xRenombrar = True Then
            Dim xArch2 As String
            If True Then
                Dim directorio As String = Path.GetDirectoryName(xArchivo)
                ' The hash is appended to the name without its extension, in the same
                ' directory. "<temp>\dfeServicioConsulta_" becomes
                ' "<temp>\dfeServicioConsulta_<hash>.xml".
                xArch2 = Path.ChangeExtension(Path.GetFileNameWithoutExtension(xArchivo) + myMd5Hash, "xml")
                xArch2 = Path.Combine(directorio, xArch2)
                ' The target is removed first because File.Move fails if the destination exists,
                ' which happens when an earlier request had identical content and therefore the
                ' same hash name.
                File.Delete(xArch2)
                File.Move(xArchivo, xArch2)
                ' Written back through ByRef so the caller uploads the renamed file, not the old
                ' path that no longer exists.
                xArchivo = xArch2
            End If
        End If
        Return myMd5Hash

    End Function
End Class

''' <summary>
''' XmlRoot makes the serialized request start with a DESCARGA-PADRON element; the callers fill both
''' dates as yyyyMMdd strings.
''' </summary>
<Serializable()> <ComClass()> <System.Xml.Serialization.XmlRoot("DESCARGA-PADRON")> Public Class DALSATRA_FEARBA_IIBB_PEDIDO_Padron
    Inherits DALSATRA_FEARBA_IIBB_Pedido

    Public Sub New()
        MyBase.New()
    End Sub
    Public fechaDesde As String
    Public fechaHasta As String
End Class



''' <summary>
''' The root element is CONSULTA-ALICUOTA. The constructor creates the list so callers can Add at
''' once, and XmlSerializer writes each entry as a contribuyente element holding cuitContribuyente.
''' </summary>
<Serializable()> <ComClass()> <System.Xml.Serialization.XmlRoot("CONSULTA-ALICUOTA")> Public Class DALSATRA_FEARBA_IIBB_PEDIDO_Cuit
    Inherits DALSATRA_FEARBA_IIBB_Pedido

    Public Sub New()
        MyBase.New()

        contribuyentes = New List(Of contribuyente)
    End Sub

    Public fechaDesde As String
    Public fechaHasta As String
    Public cantidadContribuyentes As String
    Public contribuyentes As List(Of contribuyente)

End Class
''' <summary>
''' XmlSerializer needs the parameterless constructor; it chains to the other one with an empty
''' CUIT.
''' </summary>
<Serializable()> <ComClass()> Public Class contribuyente
    Public cuitContribuyente As String
    Public Sub New()
        MyClass.New("")
    End Sub

    Public Sub New(ByVal xContribuyente As String)
        MyBase.New()
        cuitContribuyente = xContribuyente
    End Sub
End Class

''' <summary>
''' Testing starts True; it decides whether each request goes to the URLs from My.Settings or to the
''' fixed production URLs.
''' </summary>
<Serializable()> <ComClass()> Public Class DALSATRA_FEARBA_IIBB
    Private lTesting As Boolean = True
    Public Property Testing As Boolean
        Get
            Return lTesting
        End Get
        Set(value As Boolean)
            lTesting = value
        End Set
    End Property

    Public Function Descargar_Padron(ByVal xUsuario As String _
                                     , ByVal xPass As String _
                                     , xFechaDesde As Date _
                                     , xFechaHasta As Date) As DALSATRA_FEARBA_IIBB_Respuesta
        Dim xRespuesta As New DALSATRA_FEARBA_IIBB_Respuesta
        ' Only a base name with a trailing underscore; SetHash adds the hash and the xml
        ' extension.
        Dim xPath As String = System.IO.Path.Combine(System.IO.Path.GetTempPath, "dfeServicioDescargaPadron_")
        Dim xSol As New Procesos.tParam
        Dim xPass1 As New Procesos.tParam
        Dim xFile As New Procesos.tParam

        Dim archivoRequest As System.Net.HttpWebResponse
        ' GetTempFileName creates an empty file and returns its path; the HTTP reply is later
        ' written into it.
        Dim xArchivo As String = System.IO.Path.GetTempFileName

        Dim xSolicitud As New DALSATRA_FEARBA_IIBB_PEDIDO_Padron

        ' The format gives eight digits, year first, with no separators.
        xSolicitud.fechaDesde = xFechaDesde.ToString("yyyyMMdd")
        xSolicitud.fechaHasta = xFechaHasta.ToString("yyyyMMdd")

        ' xPath is ByRef and comes back as the renamed file. This call must therefore run
        ' before xFile.value is set below.
        xSolicitud.Serializar(xPath, True)

        xSol.name = "user"
        xSol.value = xUsuario
        xSol.type = Procesos.typeParam.param_string
        xPass1.name = "password"
        xPass1.value = xPass
        xPass1.type = Procesos.typeParam.param_string
        xFile.name = "file"

        xFile.value = xPath
        xFile.type = Procesos.typeParam.param_file

        ' The parameters are sent as user and password strings plus the request file, in that
        ' order.
        Dim xParam() As Procesos.tParam = {xSol, xPass1, xFile}
        If Testing Then
            archivoRequest = Procesos.requestHTTP(My.MySettings.Default.DALSATRA_FE_ARBA_DescargaPadron, xParam, "", "", "")
        Else
            archivoRequest = Procesos.requestHTTP("https://dfe.arba.gov.ar/DomicilioElectronico/SeguridadCliente/dfeServicioDescargaPadron.do", xParam, "", "", "")
        End If

        Procesos.ResponseToFile(xArchivo, archivoRequest)
        Dim pResp As StreamReader = New StreamReader(xArchivo)
        Dim xInfo As New System.IO.FileInfo(xArchivo)
        ' The custom format uses the current culture's group separator, so 1234567 bytes shows as
        ' "1,234,567" under en-US; a zero-length reply formats as an empty string because every
        ' digit is optional.
        Dim xTam As String = xInfo.Length.ToString("###,###,###,###")
        ' The downloaded file is kept and only its path and size are reported, so the caller reads
        ' the padron from that temp file.
        xRespuesta.Texto = "Descargado: " & xArchivo & vbCrLf & "Tamano: " & xTam
        pResp.Close()
        archivoRequest.Close()
        lRespuesta = xRespuesta
        xRespuesta.Testing = Testing
        xInfo = Nothing
        Return xRespuesta
    End Function
    ''' <summary>
    ''' Same upload steps as Descargar_Padron, but with a CONSULTA-ALICUOTA request for one CUIT,
    ''' and the reply is read into memory and parsed instead of being left on disk.
    ''' </summary>
    Public Function Descargar_CUIT(ByVal xUsuario As String _
                                    , ByVal xPass As String _
                                    , ByVal xFechaDesde As Date _
                                    , ByVal xFechaHasta As Date _
                                    , ByVal xCuit As String) As DALSATRA_FEARBA_IIBB_Respuesta
        Dim xRespuesta As New DALSATRA_FEARBA_IIBB_Respuesta
        Dim xPath As String = System.IO.Path.Combine(System.IO.Path.GetTempPath, "dfeServicioConsulta_")
        Dim xSol As New Procesos.tParam
        Dim xPass1 As New Procesos.tParam
        Dim xFile As New Procesos.tParam

        Dim archivoRequest As System.Net.HttpWebResponse
        Dim xArchivo As String = System.IO.Path.GetTempFileName

        Dim xSolicitud As New DALSATRA_FEARBA_IIBB_PEDIDO_Cuit

        xSolicitud.fechaDesde = xFechaDesde.ToString("yyyyMMdd")
        xSolicitud.fechaHasta = xFechaHasta.ToString("yyyyMMdd")

        ' "1" matches the single contribuyente added on the next step.
        xSolicitud.cantidadContribuyentes = "1"

        xSolicitud.contribuyentes.Add(New contribuyente(xCuit))


        xSolicitud.Serializar(xPath, True)

        xSol.name = "user"
        xSol.value = xUsuario
        xSol.type = Procesos.typeParam.param_string
        xPass1.name = "password"
        xPass1.value = xPass
        xPass1.type = Procesos.typeParam.param_string
        xFile.name = "file"

        xFile.value = xPath
        xFile.type = Procesos.typeParam.param_file

        Dim xParam() As Procesos.tParam = {xSol, xPass1, xFile}
        If Testing Then
            archivoRequest = Procesos.requestHTTP(My.MySettings.Default.DALSATRA_FE_ARBA_Consulta, xParam, "", "", "")
        Else
            archivoRequest = Procesos.requestHTTP("https://dfe.arba.gov.ar/DomicilioElectronico/SeguridadCliente/dfeServicioConsulta.do", xParam, "", "", "")
        End If

        Procesos.ResponseToFile(xArchivo, archivoRequest)
        Dim pResp As StreamReader = New StreamReader(xArchivo)
        Dim xNextLine As String
        ' Texto keeps the lines separated by CRLF for display, while TextoPlano joins them with no
        ' breaks for XML parsing. Both start as Nothing, which string concatenation treats as "".
        Do
            xNextLine = pResp.ReadLine
            If xNextLine Is Nothing Then
                Exit Do
            End If
            xRespuesta.Texto += xNextLine & vbCrLf
            xRespuesta.TextoPlano += xNextLine
        Loop
        pResp.Close()
        ' The temp reply file is deleted once read, since its text now lives in the response
        ' object.
        File.Delete(xArchivo)
        ' An empty or non-XML reply makes LoadXml throw, and that exception reaches the caller.
        xRespuesta.Leer_Respuesta()
        archivoRequest.Close()
        lRespuesta = xRespuesta
        xRespuesta.Testing = Testing
        Return xRespuesta
    End Function

    ''' <summary>
    ''' Holds the last response returned by either download method.
    ''' </summary>
    Private lRespuesta As DALSATRA_FEARBA_IIBB_Respuesta
End Class
<Serializable()> <ComClass()> Public Class DALSATRA_FEARBA_IIBB_Respuesta

    Private lTesting As Boolean
    Public Property Testing As Boolean
        Get
            Return lTesting
        End Get
        Set(value As Boolean)
            lTesting = value
        End Set
    End Property

    Private lErrores As DALSATRA_FERE_Errores
    Public Property Errores As DALSATRA_FERE_Errores
        Get
            Return lErrores
        End Get
        Set(value As DALSATRA_FERE_Errores)
            lErrores = value
        End Set
    End Property
    Private lComprobantes As DALSATRA_FERE_Comprobantes
    Public Property Comprobantes As DALSATRA_FERE_Comprobantes
        Get
            Return lComprobantes
        End Get
        Set(value As DALSATRA_FERE_Comprobantes)
            lComprobantes = value
        End Set
    End Property
    ''' <summary>
    ''' Both collections are created here so Leer_Respuesta can call their Leer methods without null
    ''' checks.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        lErrores = New DALSATRA_FERE_Errores
        lComprobantes = New DALSATRA_FERE_Comprobantes
    End Sub
    Private lTexto As String
    Property Texto As String
        Get
            Return lTexto
        End Get

        Set(value As String)
            lTexto = value
        End Set
    End Property
    Private lTextoPlano As String

    Property TextoPlano As String
        Get
            Return lTextoPlano
        End Get
        Set(value As String)
            lTextoPlano = value
        End Set
    End Property
    Public Sub Leer_Respuesta()
        Dim Respuesta As New System.Xml.XmlDocument
        Respuesta.LoadXml(TextoPlano)
        ' Only the document's top-level nodes are checked, so the root element's name decides the
        ' branch. ToUpper makes the match case-insensitive, and other nodes, such as an XML
        ' declaration, are ignored.
        For Each xChild As System.Xml.XmlNode In Respuesta.ChildNodes
            Select Case xChild.Name.ToUpper
                Case "TBCOMPROBANTE"
                    Comprobantes.Leer(xChild)
                Case "TBERROR"
                    Errores.Leer(xChild)

            End Select
        Next
    End Sub
End Class

Public Class DALSATRA_FELogin_Error
    Inherits Exception
    Public lError_Original As Exception
    Public Property Error_Original As Exception
        Get
            Return lError_Original
        End Get
        Set(value As Exception)
            lError_Original = value
        End Set
    End Property
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal xMensaje As String, ByVal ex As Exception)
        MyBase.New(xMensaje)
        Error_Original = ex
    End Sub
    ''' <summary>
    ''' Like every constructor that takes a code, the message text comes from Codigo_a_MSG.
    ''' </summary>
    Public Sub New(ByVal xError_Code As DALSATRA_FELogin_Error_Codes, ByVal ex As Exception)
        MyClass.New(xError_Code, "")
        Error_Original = ex
    End Sub


    Public Sub New(ByVal xError_Code As DALSATRA_FELogin_Error_Codes, ByVal xMensaje As String, ByVal ex As Exception)
        MyBase.New(DALSATRA_FELogin_Error.Codigo_a_MSG(xError_Code))
        Me.Error_Code = xError_Code
        Me.Error_Original = ex
    End Sub
    Public Sub New(ByVal xMensaje As String)
        MyBase.New(xMensaje)
    End Sub
    Public Sub New(ByVal xError_Code As DALSATRA_FELogin_Error_Codes)
        MyClass.New(xError_Code, "")
    End Sub
    Public Sub New(ByVal xError_Code As DALSATRA_FELogin_Error_Codes, ByVal xMensaje As String)
        MyBase.New(DALSATRA_FELogin_Error.Codigo_a_MSG(xError_Code))
        Me.Error_Code = xError_Code
    End Sub
    ''' <summary>
    ''' The code is stored in the base Exception's HResult, so it travels with the exception.
    ''' Constructors that take no code leave HResult at the base Exception's value.
    ''' </summary>
    Public Property Error_Code As DALSATRA_FELogin_Error_Codes
        Get
            Return Me.HResult
        End Get
        Set(value As DALSATRA_FELogin_Error_Codes)
            Me.HResult = value
        End Set
    End Property
    ''' <summary>
    ''' Message is routed to ToString so both report the same text; ToString reads MyBase.Message,
    ''' which avoids calling itself.
    ''' </summary>
    Public Overrides ReadOnly Property Message As String
        Get
            Return ToString()
        End Get
    End Property
    ''' <summary>
    ''' The generic code returns only the inner exception's message; any other code returns the
    ''' mapped text, then CRLF, then the inner message. Both branches read Error_Original.Message.
    ''' </summary>
    Public Function Full_Error() As String
        Dim xRetorno As String = ""
        If Error_Code = DALSATRA_FELogin_Error_Codes.GESFE_Err_Login_Generico Then
            xRetorno = Error_Original.Message
        Else
            xRetorno = Codigo_a_MSG(Error_Code) + vbCrLf + Error_Original.Message
        End If
        Return xRetorno
    End Function
    Public Overrides Function ToString() As String
        ' For the generic code the inner exception's message is preferred, with the constructor's
        ' message as fallback; every other code returns the mapped text alone.
        If Error_Code = DALSATRA_FELogin_Error_Codes.GESFE_Err_Login_Generico Then
            If Not Error_Original Is Nothing Then
                Return Error_Original.Message
            Else
                Return MyBase.Message
            End If
        Else
            Return Codigo_a_MSG(Error_Code)
        End If
    End Function
    Public Shared Function Codigo_a_MSG(ByVal xError_Code As DALSATRA_FELogin_Error_Codes) As String
        Select Case xError_Code
            Case DALSATRA_FELogin_Error_Codes.GESFE_Err_Certificado_NoExistente
                Return "No existe el certificado"
            Case DALSATRA_FELogin_Error_Codes.GESFE_Err_Error_De_Comunicacion
                Return "No se puede comunicar con el servicio"
            Case DALSATRA_FELogin_Error_Codes.GESFE_Err_Error_De_Clave
                Return "Debe limpiarse la clave del certificado"
            Case DALSATRA_FELogin_Error_Codes.GESFE_Err_Error_De_Certificado
                Return "Error en el certificado de acceso"
            Case Else
                ' Codes without their own text fall through here: an enum ToString yields the
                ' member name, or the number if the value is not defined.
                Return "Error código " + xError_Code.ToString
        End Select
    End Function

    ''' <summary>
    ''' Joins the inner exception's message, source, stack trace and target method with LF, so
    ''' Error_Original must be set before calling it.
    ''' </summary>
    Function Full_Original_Log() As String
        Dim xmsg As String = ""
        xmsg += Error_Original.Message + vbLf
        xmsg += Error_Original.Source + vbLf
        xmsg += Error_Original.StackTrace + vbLf
        xmsg += Error_Original.TargetSite.ToString + vbLf
        Return xmsg
    End Function
End Class
