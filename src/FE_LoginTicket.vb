' Obtains an access ticket from the WSAA authentication service in four ordered steps inside
' ObtenerLoginTicketResponse. It fills an XML request template with a unique id, a time window and
' the service name, then signs the request bytes as a CMS block with an X.509 certificate read
' from a file. It sends the Base64 of that block through loginCms and parses the returned XML into
' the public fields. A failure in any step is dumped through Salida_Serializar and rethrown as a
' new exception naming that step. Salida_Serializar writes objects as XML files into the folder
' held by Serializar and passes the text on to the object in FE_Registro.
Imports System.Xml
Imports DALSATRA.FE.Wsaa

Public Class FE_LoginTicket
    ''' <summary>
    ''' Default service name handed to the registration object when a Salida_Serializar overload
    ''' leaves out xServicio.
    ''' </summary>
    Public ID_Servicio As String = "FE_Login"

    ' Atributos públicos
    Public UniqueId As UInt32
    ' typedef unsigned long UniqueId;        // Entero de 32 bits sin signo que identifica el requerimiento
    Public GenerationTime As DateTime
    ' typedef xsd:dateTime GenerationTime;   // Momento en que fue generado el requerimiento
    Public ExpirationTime As DateTime
    ' typedef xsd:dateTime ExpirationTime;   // Momento en que exoira la solicitud
    Public Service As String
    ' typedef xsd:string Service;            // Identificacion del WSN para el cual se solicita el TA
    Public Sign As String
    ' typedef xsd:string Sign;               // Firma de seguridad recibida en la respuesta
    Public Token As String
    '	 typedef xsd:string Token;              // Token de seguridad recibido en la respuesta

    Private _verboseMode As Boolean = True
    Public XmlLoginTicketRequest As XmlDocument = Nothing
    Public XmlLoginTicketResponse As XmlDocument = Nothing
    Public RutaDelCertificadoFirmante As String
    ''' <summary>
    ''' XmlIgnore keeps the password out of the XML written when Salida_Serializar serializes this
    ''' whole object after an error; xCertificado and FE_Registro are excluded the same way.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore>
    Public Property Certificado_Password As String = Nothing
    ''' <summary>
    ''' Step 1 locates these empty elements by XPath and fills them in, so removing one makes its
    ''' SelectSingleNode return Nothing and the assignment to it fail.
    ''' </summary>
    Public XmlStrLoginTicketRequestTemplate As String = "<loginTicketRequest>" + "<header>" + "<uniqueId></uniqueId>" + "<generationTime></generationTime>" + "<expirationTime></expirationTime>" + "</header>" + "<service></service>" + "</loginTicketRequest>"
    <System.Xml.Serialization.XmlIgnore> Public xCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2
    ''' <summary>
    ''' Shared by every instance and starting at 0, so the first request in the process sends
    ''' uniqueId 1 and each later request adds one, whichever instance makes it.
    ''' </summary>
    Private Shared _globalUniqueID As UInt32 = 0  ' OJO! NO ES THREAD-SAFE 

    ''' <summary>
    ''' Late-bound: Salida_Serializar calls Registrar on it by name, so any object offering a six-
    ''' or three-argument Registrar fits; if neither call works, the dump is still written and the
    ''' failure is ignored.
    ''' </summary>
    Private lFE_Registro As Object

    <System.Xml.Serialization.XmlIgnore> Public Property FE_Registro As Object
        Set(value As Object)
            lFE_Registro = value
        End Set
        Get
            Return lFE_Registro
        End Get
    End Property

    ''' <summary>
    ''' Returns the raw response XML and also sets Service, XmlLoginTicketRequest,
    ''' XmlLoginTicketResponse, xCertificado and the parsed ticket fields; Certificado_Password is
    ''' passed to the certificate loader, so set it before calling.
    ''' </summary>
    Public Function ObtenerLoginTicketResponse(ByVal argServicio As String, ByVal argUrlWsaa As String, _
                                               ByVal argRutaCertX509Firmante As String, ByVal argVerbose As Boolean) As String
        Dim cmsFirmadoBase64 As String = ""
        Dim loginTicketResponse As String = ""
        RutaDelCertificadoFirmante = argRutaCertX509Firmante
        ' The verbose flag is taken afresh on each call and copied to CertificadosX509Lib, so that
        ' library's console output follows the same setting.
        _verboseMode = argVerbose
        CertificadosX509Lib.VerboseMode = argVerbose

        ' PASO 1: Genero el Login Ticket Request
        '
        Try
            _globalUniqueID += 1

            XmlLoginTicketRequest = New XmlDocument()
            XmlLoginTicketRequest.LoadXml(XmlStrLoginTicketRequestTemplate)

            Dim xmlNodoUniqueId As XmlNode = XmlLoginTicketRequest.SelectSingleNode("//uniqueId")
            Dim xmlNodoGenerationTime As XmlNode = XmlLoginTicketRequest.SelectSingleNode("//generationTime")
            Dim xmlNodoExpirationTime As XmlNode = XmlLoginTicketRequest.SelectSingleNode("//expirationTime")
            Dim xmlNodoService As XmlNode = XmlLoginTicketRequest.SelectSingleNode("//service")
            ' ----------------------------------------------------------
            ' IMPORTANTE!
            ' El Reloj de la PC debería ser actualizado periódicamente
            ' ----------------------------------------------------------
            xmlNodoGenerationTime.InnerText = DateTime.UtcNow.AddMinutes(-10).ToString("s") + "Z"
            ' Together with the line above this opens a window from ten minutes before to ten
            ' minutes after now; at 12:00:00 UTC the request carries generationTime 11:50:00Z and
            ' expirationTime 12:10:00Z, the "s" format giving the text without a zone and the
            ' appended Z marking it as UTC.
            xmlNodoExpirationTime.InnerText = DateTime.UtcNow.AddMinutes(+10).ToString("s") + "Z"
            ' The UInt32 counter is converted implicitly to its decimal text.
            xmlNodoUniqueId.InnerText = _globalUniqueID
            xmlNodoService.InnerText = argServicio
            Service = argServicio

            If _verboseMode Then
                Console.WriteLine(XmlLoginTicketRequest.OuterXml)
            End If
        Catch excepcionAlGenerarLoginTicketRequest As Exception
            Salida_Serializar(excepcionAlGenerarLoginTicketRequest.Message, GetType(String), "excepcionAlGenerarLoginTicketRequest", 1, 1)
            Salida_Serializar(Me, GetType(FE_LoginTicket), "FE_LoginTicket", 1, 1)
            Throw New Exception("***Error generando el LoginTicketRequest: ObtenerLoginTicketResponse: " + excepcionAlGenerarLoginTicketRequest.Message)
        End Try

        ' PASO 2: Firmo el Login Ticket Request
        '
        Try
            If (_verboseMode) Then
                Console.WriteLine("***Leyendo certificado: {0}", RutaDelCertificadoFirmante)
            End If

            xCertificado = CertificadosX509Lib.ObtieneCertificadoDesdeArchivo(RutaDelCertificadoFirmante, Certificado_Password)

            If (_verboseMode) Then
                Console.WriteLine("***Firmando: ")
                Console.WriteLine(XmlLoginTicketRequest.OuterXml)
            End If

            ' Genero el bloque CMS (RFC 3369) firmado, necesario para acceder al WSAA
            Dim Enconding As System.Text.Encoding = System.Text.Encoding.UTF8
            ' The signature covers the UTF-8 bytes of this exact serialized XML, so changes made
            ' to the document after this point are not part of what is sent.
            Dim msgBytes As Byte() = Enconding.GetBytes(XmlLoginTicketRequest.OuterXml)
            ' With CPBT 1 the dump file is named 1_OuterXml.xml in the Serializar folder; nothing
            ' is written when Serializar is blank.
            Salida_Serializar(XmlLoginTicketRequest.OuterXml, GetType(String), "OuterXml", 1, 1)
            Dim cmsFirmadoPkcs7 As Byte() = CertificadosX509Lib.FirmaBytesMensaje(msgBytes, xCertificado)
            Salida_Serializar(cmsFirmadoPkcs7, GetType(Byte()), "Login_CertificadosX509Lib", 1, 1)

            ' Convierto a Base64
            cmsFirmadoBase64 = Convert.ToBase64String(cmsFirmadoPkcs7)
        Catch excepcionAlFirmar As Exception
            Salida_Serializar(excepcionAlFirmar.Message, GetType(String), "excepcionAlFirmar", 1, 1)
            Salida_Serializar(Me, GetType(FE_LoginTicket), "FE_LoginTicket", 1, 1)
            ' Certificate loading and signing failures carry an inner DALSATRA_FELogin_Error with
            ' code GESFE_Err_Error_De_Clave, which sets them apart from steps 1 and 4, whose
            ' exceptions have no inner error.
            Throw New Exception("***Error firmando el LoginTicketRequest: ObtenerLoginTicketResponse: " + excepcionAlFirmar.Message, New DALSATRA_FELogin_Error(DALSATRA_FELogin_Error_Codes.GESFE_Err_Error_De_Clave, excepcionAlFirmar))
        End Try

        ' PASO 3: Invoco al WSAA para obtener el Login Ticket Response
        '
        Try
            If (_verboseMode) Then
                Console.WriteLine("***Llamando al WSAA en URL: {0}", argUrlWsaa)
                Console.WriteLine("***Argumento en el request:")
                Console.WriteLine(cmsFirmadoBase64)
            End If

            Dim servicioWsaa As New Wsaa.LoginCMSService()
            ' The endpoint is taken from the argument on every call.
            servicioWsaa.Url = argUrlWsaa
            Salida_Serializar(cmsFirmadoBase64, GetType(String), "FE_cmsFirmadoBase64", 1, 1)

            ' The call waits for the service's answer; the string it returns is parsed in step 4
            ' and also returned unchanged.
            loginTicketResponse = servicioWsaa.loginCms(cmsFirmadoBase64)
            servicioWsaa.Dispose()

            If (_verboseMode) Then
                Console.WriteLine("***LoginTicketResponse: ")
                Console.WriteLine(loginTicketResponse)
            End If

        Catch excepcionAlInvocarWsaa As Exception
            Salida_Serializar(excepcionAlInvocarWsaa.Message, GetType(String), "excepcionAlInvocarWsaa", 1, 1)
            Salida_Serializar(Me, GetType(FE_LoginTicket), "FE_LoginTicket", 1, 1)
            ' Failures when calling the service are wrapped with code
            ' GESFE_Err_Error_De_Certificado as the inner error.
            Throw New Exception("***Error invocando al servicio WSAA: ObtenerLoginTicketResponse: " + excepcionAlInvocarWsaa.Message, New DALSATRA_FELogin_Error(DALSATRA_FELogin_Error_Codes.GESFE_Err_Error_De_Certificado, excepcionAlInvocarWsaa))
        End Try

        ' PASO 4: Analizo el Login Ticket Response recibido del WSAA
        '
        Try
            XmlLoginTicketResponse = New XmlDocument()
            XmlLoginTicketResponse.LoadXml(loginTicketResponse)

            ' The // XPath picks the first matching element anywhere in the response; a missing
            ' element yields Nothing and reading its InnerText raises an exception, which the
            ' catch below turns into the analysis error.
            UniqueId = UInt32.Parse(XmlLoginTicketResponse.SelectSingleNode("//uniqueId").InnerText)
            GenerationTime = DateTime.Parse(XmlLoginTicketResponse.SelectSingleNode("//generationTime").InnerText)
            ExpirationTime = DateTime.Parse(XmlLoginTicketResponse.SelectSingleNode("//expirationTime").InnerText)
            Sign = XmlLoginTicketResponse.SelectSingleNode("//sign").InnerText
            Token = XmlLoginTicketResponse.SelectSingleNode("//token").InnerText
        Catch excepcionAlAnalizarLoginTicketResponse As Exception
            Salida_Serializar(excepcionAlAnalizarLoginTicketResponse.Message, GetType(String), "excepcionAlAnalizarLoginTicketResponse", 1, 1)
            Salida_Serializar(Me, GetType(FE_LoginTicket), "FE_LoginTicket", 1, 1)
            Throw New Exception("***Error analizando respuesta del WSAA: ObtenerLoginTicketResponse: " + excepcionAlAnalizarLoginTicketResponse.Message)
        End Try

        ' Only reached when all four steps succeeded.
        Return loginTicketResponse
    End Function

    Sub New()
        ' ServicePointManager is process-wide, so creating any instance sets every later
        ' connection in the process to TLS 1.2 only.
        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
    End Sub

    Private lSerializar As String = ""

    ''' <summary>
    ''' Folder for the XML dumps; a blank value turns dumping off.
    ''' </summary>
    Public Property Serializar As String
        Get
            Return lSerializar
        End Get
        Set(value As String)
            lSerializar = value
        End Set
    End Property

    ''' <summary>
    ''' The overloads fill in defaults in turn (CPBT 0, xServicio from ID_Servicio, oCPBT False,
    ''' xAprob two spaces) and all end in the seven-argument version.
    ''' </summary>
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String)
        Salida_Serializar(oSalida, oType, Nombre, 0)
    End Sub
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String, ByVal CPBT As Integer)
        Salida_Serializar(oSalida, oType, Nombre, CPBT, ID_Servicio)
    End Sub
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String, ByVal CPBT As Integer, ByVal xServicio As String)
        Salida_Serializar(oSalida, oType, Nombre, CPBT, xServicio, False)
    End Sub
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String, ByVal CPBT As Integer, ByVal xServicio As String, ByVal oCPBT As Object)
        Salida_Serializar(oSalida, oType, Nombre, CPBT, xServicio, oCPBT, "  ")
    End Sub
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String, ByVal CPBT As Integer, ByVal xServicio As String, ByVal oCPBT As Object, ByVal xAprob As String)
        Try
            Dim xmlnsEmpty As New System.Xml.Serialization.XmlSerializerNamespaces
            ' CPBT 0 gives an empty prefix, so the file name still begins with an underscore, as
            ' in _Nombre.xml, while CPBT 1 gives 1_Nombre.xml.
            Dim Prefijo As String = If(CPBT = 0, "", CPBT.ToString)
            Dim serializer As New System.Xml.Serialization.XmlSerializer(oType)
            If Serializar.Trim.Length() > 0 Then
                ' StreamWriter opened with only a path replaces any existing file of the same
                ' name.
                Dim xSalida As System.IO.StreamWriter = New System.IO.StreamWriter(IO.Path.Combine(Serializar, Prefijo + "_" + Nombre) + ".xml")
                Dim plainTextWriter As System.IO.StringWriter = New System.IO.StringWriter()
                Try
                    serializer.Serialize(xSalida, oSalida, xmlnsEmpty)
                    ' Serializing a second time into memory gives the same XML as text for the
                    ' registration object without reading the file back.
                    serializer.Serialize(plainTextWriter, oSalida, xmlnsEmpty)
                    xSalida.Close()
                    Dim sData As String = plainTextWriter.ToString()
                    plainTextWriter.Close()
                    Try
                        Try
                            ' The six-argument Registrar is tried first; if it fails for any
                            ' reason, including the overload not existing, the three-argument form
                            ' is used, and a failure there is ignored.
                            lFE_Registro.Registrar(CPBT, Nombre, sData, oCPBT, xServicio, xAprob)
                        Catch
                            lFE_Registro.Registrar(CPBT, Nombre, sData)
                        End Try
                    Catch
                    End Try
                Catch oex As Exception
                    ' After a serialization failure both writers are closed, each in its own Try
                    ' so that one failing close does not skip the other.
                    Try
                        xSalida.Close()
                    Catch ox As Exception

                    End Try
                    Try
                        plainTextWriter.Close()
                    Catch oxx As Exception

                    End Try
                End Try
            End If
        Catch oex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds a new FE_AssemblyName on every read.
    ''' </summary>
    Public ReadOnly Property Libreria As FE_AssemblyName
        Get
            Return New FE_AssemblyName
        End Get
    End Property
End Class
