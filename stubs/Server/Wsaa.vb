Imports System.Security.Cryptography
Imports System.Security.Cryptography.Pkcs
Imports System.Text.RegularExpressions

''' <summary>
''' An access ticket the stand-in issued.
''' </summary>
Public Class Ticket
    Public Token As String
    Public Sign As String
    Public Cuit As Long
    Public Service As String
    Public Expiration As DateTime
End Class

''' <summary>
''' Stand-ins for AFIP's WSAA (LoginCms) and AGIP's LoginWS: both check the signed login ticket
''' request and issue a ticket that the other stand-in services accept.
''' </summary>
Public Class Wsaa
    Public Shared ReadOnly WsaaNs As XNamespace = "http://wsaa.view.sua.dgi.gov.ar"
    Public Shared ReadOnly AgipNs As XNamespace = "http://soap.controller.cc.agip.gov.ar/"
    Public Shared ReadOnly Servicios As String() = {"wsfe", "wsfex", "wsbfe", "wsfecred", "ws_sr_padron_a5"}
    Public Shared ReadOnly Servicios_AGIP As String() = {"cot"}

    Private Shared ReadOnly Issued As New Dictionary(Of String, Ticket)
    Private Shared ReadOnly Rnd As RandomNumberGenerator = RandomNumberGenerator.Create()

    Public Shared Function LoginCms(ByVal op As XElement) As XElement
        Dim t As Ticket = Emitir(Server.Texto(op, "in0"), Servicios)
        Dim ltr As New XElement("loginTicketResponse", New XAttribute("version", "1.0"),
            New XElement("header",
                New XElement("source", "CN=wsaa, O=stand-in"),
                New XElement("destination", "CUIT " & t.Cuit),
                New XElement("uniqueId", lUniqueId),
                New XElement("generationTime", Fecha(t.Expiration.AddHours(-12))),
                New XElement("expirationTime", Fecha(t.Expiration))),
            New XElement("credentials", New XElement("token", t.Token), New XElement("sign", t.Sign)))
        Return New XElement(WsaaNs + "loginCmsResponse", New XElement(WsaaNs + "loginCmsReturn", ltr.ToString(SaveOptions.DisableFormatting)))
    End Function

    Public Shared Function LoginWS_AGIP(ByVal op As XElement) As XElement
        Dim t As Ticket = Emitir(Server.Texto(op, "CMS"), Servicios_AGIP)
        Return New XElement(AgipNs + "getLoginTicketFromCMSResponse",
            New XElement(AgipNs + "loginTicketResponse", New XAttribute("version", "1.0"),
                New XElement("credentials", New XElement("sign", t.Sign), New XElement("token", t.Token)),
                New XElement("header",
                    New XElement("destination", "CUIT " & t.Cuit),
                    New XElement("expirationTime", Fecha(t.Expiration)),
                    New XElement("generationTime", Fecha(t.Expiration.AddHours(-12))),
                    New XElement("source", "CN=loginws, O=stand-in"),
                    New XElement("uniqueId", lUniqueId))))
    End Function

    <ThreadStatic> Private Shared lUniqueId As String

    ''' <summary>
    ''' Checks the CMS and its login ticket request and issues a ticket for 12 hours.
    ''' </summary>
    Private Shared Function Emitir(ByVal cmsBase64 As String, ByVal servicios As String()) As Ticket
        Dim cms As New SignedCms()
        Dim cert As X509Certificates.X509Certificate2
        Dim req As XElement
        Try
            cms.Decode(Convert.FromBase64String(cmsBase64))
            ' CheckSignature(True) checks only the signature and not the certificate chain, so a
            ' self-signed certificate passes; the real WSAA accepts only certificates issued by
            ' AFIP's CA.
            cms.CheckSignature(True)
            cert = cms.SignerInfos(0).Certificate
            req = XElement.Parse(System.Text.Encoding.UTF8.GetString(cms.ContentInfo.Content))
        Catch ex As Exception
            Throw New Fault("cms.bad", "CMS no es valido: " & ex.Message)
        End Try
        Dim m As Match = Regex.Match(cert.Subject, "CUIT (\d{11})")
        If Not m.Success Then Throw New Fault("cms.cert.invalid", "El certificado no informa CUIT")
        Dim header As XElement = Server.Child(req, "header")
        Dim gen, exp As DateTime
        If Not DateTime.TryParse(Server.Texto(header, "generationTime"), Nothing, Globalization.DateTimeStyles.AdjustToUniversal, gen) _
            OrElse Not DateTime.TryParse(Server.Texto(header, "expirationTime"), Nothing, Globalization.DateTimeStyles.AdjustToUniversal, exp) Then
            Throw New Fault("xml.bad", "generationTime o expirationTime invalidos")
        End If
        Dim now As DateTime = DateTime.UtcNow
        If gen > now OrElse exp < now OrElse exp <= gen OrElse exp - gen > TimeSpan.FromHours(24) Then
            Throw New Fault("xml.generationTime.invalid", "El requerimiento esta fuera de su ventana de tiempo")
        End If
        Dim service As String = Server.Texto(req, "service")
        ' Only the services in the given list are accepted, while the real WSAA serves many more.
        If Not servicios.Contains(service.ToLowerInvariant()) Then
            Throw New Fault("wsn.unavailable", "El servicio " & service & " no esta disponible")
        End If
        lUniqueId = Server.Texto(header, "uniqueId")
        ' A new ticket is issued on every valid call, even while one for the same CUIT and service
        ' is still valid; the real WSAA refuses such a request.
        Dim t As New Ticket With {.Token = Aleatorio(), .Sign = Aleatorio(), .Cuit = CLng(m.Groups(1).Value),
                                  .Service = service, .Expiration = DateTime.Now.AddHours(12)}
        SyncLock Issued
            Issued(t.Token) = t
        End SyncLock
        Return t
    End Function

    ''' <summary>
    ''' The reason a ticket is refused for the service, or Nothing when it was issued by this
    ''' stand-in for that service and has not expired. A cuit of 0 is not checked.
    ''' </summary>
    Public Shared Function Rechazo(ByVal token As String, ByVal sign As String, ByVal service As String, ByVal cuit As Long) As String
        Dim t As Ticket = Nothing
        SyncLock Issued
            If token Is Nothing OrElse Not Issued.TryGetValue(token, t) OrElse t.Sign <> sign Then Return "ValidacionDeToken: No validaron las credenciales"
        End SyncLock
        If Not t.Service.Equals(service, StringComparison.OrdinalIgnoreCase) Then Return "El token no corresponde al servicio " & service
        If t.Expiration < DateTime.Now Then Return "El token ha expirado"
        If cuit <> 0 AndAlso cuit <> t.Cuit Then Return "CUIT representada no incluida en Token"
        Return Nothing
    End Function

    Private Shared Function Aleatorio() As String
        Dim b(47) As Byte
        Rnd.GetBytes(b)
        Return Convert.ToBase64String(b)
    End Function

    Private Shared Function Fecha(ByVal d As DateTime) As String
        Return d.ToString("yyyy-MM-ddTHH:mm:ss.fffzzz", Globalization.CultureInfo.InvariantCulture)
    End Function
End Class
