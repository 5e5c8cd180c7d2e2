Imports System.IO

''' <summary>
''' Answers an HTTP request: the status, the content type and the body.
''' </summary>
Public Class Reply
    Public Status As Integer = 200
    Public ContentType As String = "text/xml; charset=utf-8"
    Public Body As String
End Class

''' <summary>
''' A SOAP fault: the service refuses the request.
''' </summary>
Public Class Fault
    Inherits Exception
    Public Code As String
    Public Sub New(ByVal xCode As String, ByVal xMessage As String)
        MyBase.New(xMessage)
        Code = xCode
    End Sub
End Class

''' <summary>
''' The HTTP listener. Each service is a route: the lowercase path of its real endpoint.
''' </summary>
Public Class Server
    Public Delegate Function Handler(ByVal req As HttpListenerRequest, ByVal body As Byte()) As Reply

    Public Shared ReadOnly Routes As New Dictionary(Of String, Handler) From {
        {"/ws/services/logincms", Soap(AddressOf Wsaa.LoginCms)},
        {"/claveciudad/webservice/loginws", Soap(AddressOf Wsaa.LoginWS_AGIP)},
        {"/sr-padron/webservices/personaservicea5", Soap(AddressOf PadronA5.GetPersona)},
        {"/wsfe/service.asmx", Soap(AddressOf Wsfe.Service)},
        {"/wsfev1/service.asmx", Soap(AddressOf Wsfev1.Operar)},
        {"/domicilioelectronico/seguridadcliente/dfeserviciodescargapadron.do", AddressOf Arba.DescargaPadron},
        {"/domicilioelectronico/seguridadcliente/dfeservicioconsulta.do", AddressOf Arba.Consulta},
        {"/transportebienes/seguridadcliente/presentarremitos.do", AddressOf Arba.PresentarRemitos},
        {"/wsfex/service.asmx", Soap(AddressOf Wsfex.V0)},
        {"/wsfexv1/service.asmx", Soap(AddressOf Wsfex.V1)},
        {"/wsfecred/fecredservice", Soap(AddressOf Wsfecred.Operar)},
        {"/wsbfev1/service.asmx", Soap(AddressOf Wsbfe.Atender)},
        {"/wsbfe/service.asmx", Soap(AddressOf Wsbfe.Atender)}
    }

    Private listener As HttpListener

    Public ReadOnly Property Url As String

    Public Shared Function Start(ByVal port As Integer) As Server
        Dim s As New Server With {._Url = "http://127.0.0.1:" & port & "/"}
        s.listener = New HttpListener()
        s.listener.Prefixes.Add(s.Url)
        s.listener.Start()
        s.listener.BeginGetContext(AddressOf s.Received, Nothing)
        Return s
    End Function

    Public Sub [Stop]()
        listener.Close()
    End Sub

    Private Sub Received(ByVal ar As IAsyncResult)
        Dim ctx As HttpListenerContext
        Try
            ctx = listener.EndGetContext(ar)
        Catch
            Return
        End Try
        listener.BeginGetContext(AddressOf Received, Nothing)
        Dim reply As Reply
        Try
            Dim ms As New MemoryStream
            ctx.Request.InputStream.CopyTo(ms)
            Dim h As Handler = Nothing
            If Routes.TryGetValue(ctx.Request.Url.AbsolutePath.ToLowerInvariant(), h) Then
                reply = h(ctx.Request, ms.ToArray())
            Else
                reply = New Reply With {.Status = 404, .ContentType = "text/plain", .Body = "Not found"}
            End If
        Catch ex As Exception
            reply = New Reply With {.Status = 500, .ContentType = "text/plain", .Body = ex.ToString()}
        End Try
        Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(reply.Body)
        ctx.Response.StatusCode = reply.Status
        ctx.Response.ContentType = reply.ContentType
        ctx.Response.ContentLength64 = data.Length
        ctx.Response.OutputStream.Write(data, 0, data.Length)
        ctx.Response.Close()
    End Sub

    Public Shared ReadOnly SoapNs As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"

    ''' <summary>
    ''' A SOAP 1.1 route: op gets the element inside the Body and gives the element to answer
    ''' with; a Fault it throws is answered as a SOAP fault with status 500.
    ''' An empty Body gives op Nothing.
    ''' </summary>
    Public Shared Function Soap(ByVal op As Func(Of XElement, XElement)) As Handler
        Return Function(req, body)
                   Dim answer As XElement
                   Dim status As Integer = 200
                   Try
                       Dim env As XDocument = XDocument.Load(New MemoryStream(body))
                       answer = op(env.Root.Element(SoapNs + "Body").Elements().FirstOrDefault())
                   Catch f As Fault
                       status = 500
                       answer = New XElement(SoapNs + "Fault", New XElement("faultcode", "soap:" & f.Code), New XElement("faultstring", f.Message))
                   End Try
                   Dim envelope As New XElement(SoapNs + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", SoapNs.NamespaceName), New XElement(SoapNs + "Body", answer))
                   Return New Reply With {.Status = status, .Body = "<?xml version=""1.0"" encoding=""utf-8""?>" & envelope.ToString(SaveOptions.DisableFormatting)}
               End Function
    End Function

    ''' <summary>
    ''' The text of the child element named name (in any namespace), or "" when it is missing.
    ''' </summary>
    Public Shared Function Texto(ByVal e As XElement, ByVal name As String) As String
        If e Is Nothing Then Return ""
        Dim c As XElement = e.Elements().FirstOrDefault(Function(x) x.Name.LocalName = name)
        Return If(c Is Nothing, "", c.Value)
    End Function

    ''' <summary>
    ''' The child element named name (in any namespace), or Nothing.
    ''' </summary>
    Public Shared Function Child(ByVal e As XElement, ByVal name As String) As XElement
        If e Is Nothing Then Return Nothing
        Return e.Elements().FirstOrDefault(Function(x) x.Name.LocalName = name)
    End Function

    ''' <summary>
    ''' The whole number in the child element named name, or 0 when it is missing or not a number.
    ''' </summary>
    Public Shared Function Numero(ByVal e As XElement, ByVal name As String) As Long
        Dim n As Long = 0
        Long.TryParse(Texto(e, name), Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, n)
        Return n
    End Function

    ''' <summary>
    ''' The amount in the child element named name, or 0 when it is missing or not a number.
    ''' </summary>
    Public Shared Function Importe(ByVal e As XElement, ByVal name As String) As Double
        Dim n As Double = 0
        Double.TryParse(Texto(e, name), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, n)
        Return n
    End Function
End Class
