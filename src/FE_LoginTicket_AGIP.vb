' Gets an access ticket from a WSAA login web service in four steps. It fills a fixed
' loginTicketRequest XML template, signs its UTF-8 bytes as CMS with an X.509 certificate loaded
' from a file, sends the Base64 result to getLoginTicketFromCMS, and copies sign and token into
' public fields. If a step fails, it dumps the exception message and the object itself through
' Salida_Serializar and rethrows with a message naming the step. Set Certificado_Password, and
' optionally Serializar and FE_Registro, before calling ObtenerLoginTicketResponse.
Imports System.Security.Cryptography.Pkcs
Imports System.Text
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization
Imports System.Runtime.InteropServices
Public Class FE_LoginTicket_AGIP

#Region "Properties"


    ' Variable estatica usada para asignar numeros de Id unico a cada requerimiento.
    Private Shared _globalUniqueID As UInt32 = 0
    ''' <summary>
    ''' Filled in step 4 from the local clock, not from the uniqueId sent in the request.
    ''' </summary>
    Public UniqueId As UInt32           ' Numero entero de 32 bits sin signo que identifica este requerimiento
    Public GenerationTime As DateTime   ' Momento en que se genera este requerimiento
    Public ExpirationTime As DateTime   ' Momento en que exoira la solicitud
    Public Service As String            ' Identificacion del WSN para el cual se solicita el TA
    Public Sign As String               ' Firma, Internamente es un PKCS#7/CMS, temporalmente se mantiene en Base64
    Public Token As String              ' Internamente es un SAML, contiene firma, ID de servicio, expiration time, etc.

    ' Objeto LoginTicketRequest
    Public XmlLoginTicketRequest As XmlDocument = Nothing
    Public XmlLoginTicketResponse As XmlDocument = Nothing
    ' Ticket de Requerimiento de Acceso
    Public RutaDelCertificadoFirmante As String


#End Region ' Properties

#Region "Member Variables"
    ''' <summary>
    ''' Step 1 finds these empty elements by XPath, so each of uniqueId, generationTime,
    ''' expirationTime and service must exist. Without one, SelectSingleNode returns Nothing and
    ''' step 1 fails.
    ''' </summary>
    Private Const XML_STR_LOGIN_TICKET_REQUEST_TEMPLATE As String = _
    "<loginTicketRequest><header><uniqueId></uniqueId><generationTime></generationTime>" & _
    "<expirationTime></expirationTime></header><service></service></loginTicketRequest>"

    ''' <summary>
    ''' Public so the template can be replaced, but any replacement must keep the four elements that
    ''' step 1 looks up.
    ''' </summary>
    Public XmlStrLoginTicketRequestTemplate As String = XML_STR_LOGIN_TICKET_REQUEST_TEMPLATE


    ''' <summary>
    ''' Keeps the certificate from the last signing; XmlIgnore keeps it out of the XML dumps of Me
    ''' written on errors.
    ''' </summary>
    <XmlIgnore()> Public xCertificado As X509Certificate2
    Private _verboseMode As Boolean = True
    ''' <summary>
    ''' Passed with the file path to the certificate loader; XmlIgnore keeps the password out of the
    ''' error dumps.
    ''' </summary>
    <XmlIgnore()> Public Property Certificado_Password As String
#End Region ' Member variables

#Region "Methods"


    ' Obtiene el Login Ticket Response del WSAA.

    Public Function ObtenerLoginTicketResponse(argServicio As String, argUrlWsaa As String, argRutaCertX509Firmante As String, argVerbose As Boolean) As DALSATRA.FE.Wsaa_AGIP.loginTicketResponse
        RutaDelCertificadoFirmante = argRutaCertX509Firmante
        _verboseMode = argVerbose
        ' Sets a shared flag on CertificadosX509Lib, so it also changes logging for other users of
        ' that library.
        CertificadosX509Lib.VerboseMode = argVerbose

        Dim loginTicketResponse As DALSATRA.FE.Wsaa_AGIP.loginTicketResponse
        Dim cmsFirmadoBase64 As String = ""

        ' ******************************************************************
        '             Paso 1: Crear el Login Ticket Request xml
        ' ******************************************************************
        Try
            ' Incrementar el nro secuencial
            _globalUniqueID += 1

            XmlLoginTicketRequest = New XmlDocument()
            XmlLoginTicketRequest.LoadXml(XmlStrLoginTicketRequestTemplate)
            Dim xmlNodoUniqueId As XmlNode = XmlLoginTicketRequest.SelectSingleNode("//uniqueId")
            Dim xmlNodoGenerationTime As XmlNode = XmlLoginTicketRequest.SelectSingleNode("//generationTime")
            Dim xmlNodoExpirationTime As XmlNode = XmlLoginTicketRequest.SelectSingleNode("//expirationTime")
            Dim xmlNodoService As XmlNode = XmlLoginTicketRequest.SelectSingleNode("//service")


            ' Generation time is ten minutes in the past and expiration ten minutes ahead, giving
            ' a twenty-minute UTC window. Format "s" gives yyyy-MM-ddTHH:mm:ss, and "Z" marks UTC.
            xmlNodoGenerationTime.InnerText = DateTime.UtcNow.AddMinutes(-10.0).ToString("s") + "Z"
            xmlNodoExpirationTime.InnerText = DateTime.UtcNow.AddMinutes(+10.0).ToString("s") + "Z"
            ' The UInt32 is converted to text implicitly.
            xmlNodoUniqueId.InnerText = _globalUniqueID
            xmlNodoService.InnerText = argServicio
            Service = argServicio

            If _verboseMode Then
                Console.WriteLine(XmlLoginTicketRequest.OuterXml)
            End If
        Catch excepcionGeneracionLoginTicketRequest As Exception
            Salida_Serializar(excepcionGeneracionLoginTicketRequest.Message, GetType(String), "excepcionAlGenerarLoginTicketRequest", 1, 1)
            Salida_Serializar(Me, GetType(FE_LoginTicket_AGIP), "FE_LoginTicket_AGIP", 1, 1)
            Throw New Exception("***Error generando el LoginTicketRequest: ObtenerLoginTicketResponse: " & excepcionGeneracionLoginTicketRequest.Message)
        End Try
        ' ******************************************************************
        '       Paso 2: Firmar el Login Ticket Request xml (CMS SIGNED DATA), y codificar en Base64
        ' ******************************************************************
        Try
            If _verboseMode Then
                Console.WriteLine("***Leyendo certificado: {0}", RutaDelCertificadoFirmante)
            End If

            ' The certificate is read from disk on every call, using the path argument and
            ' Certificado_Password.
            Dim xcert As X509Certificate2 = CertificadosX509Lib.ObtieneCertificadoDesdeArchivo(RutaDelCertificadoFirmante, Me.Certificado_Password)

            xCertificado = xcert

            If _verboseMode Then
                Console.WriteLine("***Firmando: ")
                Console.WriteLine(XmlLoginTicketRequest.OuterXml)
            End If

            ' Convierto el login ticket request a bytes, para firmar
            Dim EncodedMsg As Encoding = Encoding.UTF8
            ' These UTF-8 bytes of OuterXml are exactly what gets signed, so any change to the
            ' document after this point would not be covered by the signature.
            Dim msgBytes As Byte() = EncodedMsg.GetBytes(XmlLoginTicketRequest.OuterXml)
            ' With Serializar set and CPBT 1, this writes the unsigned request as 1_OuterXml.xml.
            Salida_Serializar(XmlLoginTicketRequest.OuterXml, GetType(String), "OuterXml", 1, 1)
            ' Firmar el msg y paso a Base64
            Dim cmsFirmadoBytes As Byte() = CertificadosX509Lib.FirmaBytesMensaje(msgBytes, xcert)
            Salida_Serializar(cmsFirmadoBytes, GetType(Byte()), "Login_CertificadosX509Lib", 1, 1)
            cmsFirmadoBase64 = Convert.ToBase64String(cmsFirmadoBytes)
        Catch excepcionAlFirmarLoginTicketRequest As Exception
            Salida_Serializar(excepcionAlFirmarLoginTicketRequest.Message, GetType(String), "excepcionAlFirmar", 1, 1)
            Salida_Serializar(Me, GetType(FE_LoginTicket_AGIP), "FE_LoginTicket", 1, 1)
            ' The inner DALSATRA_FELogin_Error carries GESFE_Err_Error_De_Clave, so callers can
            ' tell signing failures from service failures, which step 3 tags
            ' GESFE_Err_Error_De_Certificado.
            Throw New Exception("***Error firmando el LoginTicketRequest: ObtenerLoginTicketResponse: " & excepcionAlFirmarLoginTicketRequest.Message, New DALSATRA_FELogin_Error(DALSATRA_FELogin_Error_Codes.GESFE_Err_Error_De_Clave, excepcionAlFirmarLoginTicketRequest))
        End Try
        ' ******************************************************************
        '       Paso 3: Invocar al WSAA para obtener el Login Ticket Response
        ' ******************************************************************
        Try
            If _verboseMode Then
                Console.WriteLine("***Llamando al WSAA en URL: {0}", argUrlWsaa)
                Console.WriteLine("***Argumento en el request:")
                Console.WriteLine(cmsFirmadoBase64)
            End If

            Dim servicioWsaa As DALSATRA.FE.Wsaa_AGIP.webserviceLoginWS = New DALSATRA.FE.Wsaa_AGIP.webserviceLoginWS()
            ' The endpoint is set on each call, so one proxy class can reach different WSAA URLs.
            servicioWsaa.Url = argUrlWsaa
            loginTicketResponse = servicioWsaa.getLoginTicketFromCMS(cmsFirmadoBase64)

            If _verboseMode Then
                Console.WriteLine("***LoginTicketResponse: ")
                Console.WriteLine(loginTicketResponse)
          

            End If

        Catch excepcionAlInvocarWsaa As Exception
            Salida_Serializar(excepcionAlInvocarWsaa.Message, GetType(String), "excepcionAlInvocarWsaa", 1, 1)
            Salida_Serializar(Me, GetType(FE_LoginTicket_AGIP), "FE_LoginTicket", 1, 1)
            Throw New Exception("***Error invocando al servicio WSAA: ObtenerLoginTicketResponse: " & excepcionAlInvocarWsaa.Message, New DALSATRA_FELogin_Error(DALSATRA_FELogin_Error_Codes.GESFE_Err_Error_De_Certificado, excepcionAlInvocarWsaa))
        End Try

        ' ******************************************************************
        '       Paso 4: Analizar el Login Ticket Response recibido del WSAA
        ' ******************************************************************
        Try
            ' UniqueId keeps only the low 32 bits of the local tick count. ExpirationTime is a
            ' fixed twelve hours after the local clock and is not read from the response.
            UniqueId = CUInt(Now.Ticks And UInteger.MaxValue)
            GenerationTime = Now
            ExpirationTime = Now.AddHours(+12)

            ' If the response has no credentials, the NullReferenceException is caught below and
            ' rethrown as an analysis error.
            Sign = loginTicketResponse.credentials.sign
            Token = loginTicketResponse.credentials.token
        Catch ex As Exception
            Salida_Serializar(ex.Message, GetType(String), "excepcionAlAnalizarLoginTicketResponse", 1, 1)
            Salida_Serializar(Me, GetType(FE_LoginTicket_AGIP), "FE_LoginTicket", 1, 1)
            Throw New Exception("***Error analizando respuesta del WSAA: ObtenerLoginTicketResponse: " & ex.Message)
        End Try

        Return loginTicketResponse

    End Function

#End Region 'Methods
    ''' <summary>
    ''' Folder for the XML dumps. Whitespace or empty turns dumping off.
    ''' </summary>
    Private lSerializar As String = ""
    Public Property Serializar() As String
        Get
            Return lSerializar
        End Get
        Set(value As String)
            lSerializar = value
        End Set
    End Property
    ''' <summary>
    ''' Untyped, so Registrar is bound at run time. Any object with a compatible Registrar(Integer,
    ''' String, String) method works.
    ''' </summary>
    Private lFE_Registro
    <XmlIgnore()> Public Property FE_Registro As Object
        Get
            Return lFE_Registro
        End Get
        Set(value As Object)
            lFE_Registro = value
        End Set
    End Property
    Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String)
        ' CPBT defaults to 0, which gives an empty file prefix, for example "_Nombre.xml".
        Call Salida_Serializar(oSalida, oType, Nombre, 0)
    End Sub
    Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String, CPBT As Integer)
        ' Tipo defaults to 0. The shown body never reads it.
        Call Salida_Serializar(oSalida, oType, Nombre, CPBT, 0)
    End Sub
    Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String, CPBT As Integer, Tipo As Integer)
        Try
            Dim namespaces As New XmlSerializerNamespaces
            ' Example: CPBT 1 and Nombre "FE_LoginTicket" give the file name 1_FE_LoginTicket.xml.
            ' CPBT 0 gives _FE_LoginTicket.xml.
            Dim Numero As String = If(CPBT = 0, "", CPBT.ToString)
            Dim x As New XmlSerializer(oType)
            ' If Serializar is Nothing, Trim throws, and the outer Catch swallows it, so nothing
            ' is written.
            If Serializar.Trim.Length > 0 Then
                ' The StreamWriter overwrites an existing file of the same name, so repeated
                ' errors in one step keep only the last dump.
                Dim Donde As New StreamWriter(IO.Path.Combine(Serializar, Numero & "_" & Nombre) & ".xml")
                Dim DondeS As New StringWriter()
                Try
                    ' The object is serialized twice, once to the file and once to a string that
                    ' is handed to Registrar.
                    x.Serialize(Donde, oSalida, namespaces)
                    x.Serialize(DondeS, oSalida, namespaces)
                    Donde.Close()
                    Dim sXml As String = DondeS.ToString()
                    DondeS.Close()
                    If lFE_Registro IsNot Nothing Then
                        Try
                            ' Errors from Registrar are ignored, so registration cannot break the
                            ' login flow.
                            Call lFE_Registro.Registrar(CPBT, Nombre, sXml)
                        Catch

                        End Try
                    End If


                Catch ex As Exception
                    ' On a serialization failure, both writers are closed with their own errors
                    ' ignored, and Registrar is not called.
                    Try
                        Donde.Close()
                    Catch ex2 As Exception

                    End Try
                    Try
                        DondeS.Close()
                    Catch ex3 As Exception

                    End Try

                End Try
            End If
        Catch
        End Try

    End Sub
    ''' <summary>
    ''' Each read returns a new FE_AssemblyName instance.
    ''' </summary>
    Public ReadOnly Property Libreria As FE_AssemblyName
        Get
            Return New FE_AssemblyName
        End Get
    End Property

End Class
