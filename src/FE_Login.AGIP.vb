' Obtains a login ticket (token and sign) for a web service, reusing a stored unexpired ticket
' when one exists and otherwise requesting a new one through FE_LoginTicket_AGIP and storing it.
' Obtener_TA drives the flow: it checks the certificate file and copies the password, dump folder
' and registry object into a new ticket. It then asks Certificado_Obtener for a stored ticket,
' falls back to the service, and saves the result with Certificado_Guardar. The registry object in
' lFE_Registro is late-bound and optional, and each call to it is wrapped so that its absence or
' failure is silent. Salida_Serializar dumps intermediate objects as XML when Serializar names a
' folder.
Imports System.IO
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports DALSATRA.FE.Wsaa_AGIP
Imports System.Security.Cryptography.X509Certificates
Imports System.Runtime.InteropServices

<Serializable()> <ComClass()> _
Public Class FE_Login_AGIP
    Private objTicketRespuesta As FE_LoginTicket_AGIP
    Private strTicketRespuesta As Wsaa_AGIP.loginTicketResponse
    ''' <summary>
    ''' Declared without a type, so it is Object and calls such as Registrar, Guardar_Ticket_Activo
    ''' and Obtener_Ticket_Activo are resolved at run time; a missing member only shows up as an
    ''' exception, which the callers swallow.
    ''' </summary>
    Private lFE_Registro
    Private lCertificado_Password As String

    Private lSerializar As String = ""

    Private lURLWSAA As String = ""
    Private lTesting As Boolean = True
    Private lIDServicio As String = "Cot"
    ''' <summary>
    ''' Default certificate path, used until Certificado or an Obtener_TA overload replaces it.
    ''' </summary>
    Public lCertificado As String = "f:\sistema\VS\FE\Claves\clave.pfx"
    ''' <summary>
    ''' Handed to ObtenerLoginTicketResponse when a new ticket is requested.
    ''' </summary>
    Public Verbose As Boolean = True

    Public Property Certificado_Password As String
        Get
            Return lCertificado_Password
        End Get
        Set(ByVal value As String)
            lCertificado_Password = value
        End Set
    End Property

    Public Property FE_Registro
        Get
            Return lFE_Registro
        End Get
        Set(ByVal value)
            lFE_Registro = value
            ' objTicketRespuesta stays Nothing until the first Obtener_TA, so setting the registry
            ' earlier raises an exception that is ignored; Obtener_TA copies FE_Registro into each
            ' new ticket anyway.
            Try
                objTicketRespuesta.FE_Registro = value
            Catch ex As Exception
            End Try

        End Set
    End Property

    Public ReadOnly Property FE_Certificado() As X509Certificate2
        Get
            If File.Exists(Certificado) Then
                ' Certificado_Password is a property passed to a ByRef parameter, so VB copies the
                ' value back. When the import falls back to no password, or the password was
                ' Nothing, merely reading FE_Certificado sets Certificado_Password to an empty
                ' string.
                Return CertificadosX509Lib.ObtieneCertificadoDesdeArchivo(Certificado, Certificado_Password)
            Else
                Return Nothing
            End If
        End Get
    End Property


    Public Sub New()
        MyBase.New()
        ' The field initializer sets lTesting but leaves lURLWSAA empty, and going through the
        ' Testing setter fills in the service URL.
        Testing = True  'Por defecto utiliza los Servidores de Homologación
    End Sub

    Public Property Serializar As String
        Get
            Return lSerializar
        End Get
        Set(ByVal value As String)
            lSerializar = value
        End Set
    End Property

    Public Overloads Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String)
        Salida_Serializar(oSalida, oType, Nombre, 0)
    End Sub
    Public Overloads Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String, ByVal CPBT As Integer)
        Salida_Serializar(oSalida, oType, Nombre, CPBT, 0)
    End Sub

    ''' <summary>
    ''' Writes oSalida as XML to Serializar\&lt;CPBT&gt;_&lt;Nombre&gt;.xml, or _&lt;Nombre&gt;.xml
    ''' when CPBT is 0, so CPBT 15 and Nombre "TA" give "15_TA.xml", overwriting any existing file.
    ''' The object is serialized a second time into a string that goes to Registrar. Failures,
    ''' including Serializar being Nothing, are swallowed, so dumping never stops the login.
    ''' </summary>
    Public Overloads Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String, ByVal CPBT As Integer, ByVal Tipo As Integer)
        Try
            Dim XmlPrefix As New XmlSerializerNamespaces()
            Dim strArch As String = If(CPBT = 0, "", CPBT.ToString)
            Dim XmlSalida As New XmlSerializer(oType)
            If Serializar.Trim.Length > 0 Then
                Dim tw As New StreamWriter(Path.Combine(Serializar, strArch + "_" + Nombre) + ".xml")
                Dim strSalida As String
                Dim strStringWriter As New StringWriter
                Try
                    XmlSalida.Serialize(tw, oSalida, XmlPrefix)
                    XmlSalida.Serialize(strStringWriter, oSalida, XmlPrefix)
                    tw.Close()
                    strSalida = strStringWriter.ToString()
                    strStringWriter.Close()
                    ' Reached only after both serializations succeed, so a failed dump logs
                    ' nothing.
                    Registrar(CPBT, Nombre, strSalida)
                Catch ex As Exception
                    Try
                        tw.Close()
                    Catch ex1 As Exception
                    End Try
                    Try
                        strStringWriter.Close()
                    Catch ex1 As Exception
                    End Try
                End Try
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Registrar(ByVal CPBT As Integer, ByVal Nombre As String, ByVal cfStr As String)
        ' Without a registry object this is a no-op, and errors raised by it are ignored.
        If lFE_Registro Is Nothing = False Then
            Try
                lFE_Registro.Registrar(CPBT, Nombre, cfStr)
            Catch NoImplementeObjFERegistro As Exception
            End Try
        End If
    End Sub

    Public Property Testing As Boolean
        Get
            Return lTesting
        End Get
        Set(ByVal value As Boolean)
            lTesting = value
            ' Each assignment to Testing replaces lURLWSAA, so a URL set through URLWSAA must be
            ' assigned after Testing to survive.
            If lTesting Then
                lURLWSAA = "https://desa.agip.gob.ar/claveciudad/webservice/LoginWS?wsdl"
            Else
                lURLWSAA = "https://desa.agip.gob.ar/claveciudad/webservice/LoginWS?wsdl"
            End If
        End Set
    End Property
    Public Property URLWSAA As String
        Get
            Return lURLWSAA
        End Get
        Set(ByVal value As String)
            lURLWSAA = value
        End Set
    End Property
    Public Property IDServicio As String
        Get
            Return lIDServicio
        End Get
        Set(ByVal value As String)
            lIDServicio = value
        End Set
    End Property
    Public Property Certificado As String
        Get
            Return lCertificado
        End Get
        Set(ByVal value As String)
            lCertificado = value
        End Set
    End Property

    Private lcPB_Show As Boolean
    Public Property cPB_Show As Boolean
        Get
            Return lcPB_Show
        End Get
        Set(ByVal value As Boolean)
            lcPB_Show = value
        End Set
    End Property

    ''' <summary>
    ''' Created along with the login object; Obtener_TA always updates its bar but shows the form
    ''' only when cPB_Show is set.
    ''' </summary>
    Private lcPB As New FE_Progress
    Public Property cPB As FE_Progress
        Get
            Return lcPB
        End Get
        Set(ByVal value As FE_Progress)
            lcPB = value
        End Set
    End Property

    Public Function Obtener_TA(ByVal cCertificado As String, ByVal cIDServicio As String) As FE_LoginTicket_AGIP
        ' These assignments persist on the instance and apply to later parameterless calls.
        IDServicio = cIDServicio
        Certificado = cCertificado

        Return Obtener_TA()
    End Function

    Public Function Obtener_TA(ByVal cCertificado As String) As FE_LoginTicket_AGIP
        Certificado = cCertificado
        Return Obtener_TA()
    End Function

    ''' <summary>
    ''' Checks the certificate file, then tries the stored ticket, and only requests a new one
    ''' if that fails. Every error thrown is a DALSATRA_FELogin_Error and is also kept in
    ''' oError.
    ''' </summary>
    Public Function Obtener_TA() As FE_LoginTicket_AGIP
        ' OK becomes True only when a stored ticket was found and its ExpirationTime is later than
        ' the local clock; any exception while reading it just leads to a new request.
        Dim OK As Boolean = False
        If cPB_Show Then cPB.Show()
        lcPB.ProgressBar1.Minimum = 1
        lcPB.ProgressBar1.Maximum = 5
        lcPB.ProgressBar1.Value = lcPB.ProgressBar1.Minimum
        ' A missing certificate file fails before any lookup, even when a valid stored ticket
        ' exists.
        If Not File.Exists(Certificado) Then
            lcPB.Hide()
            oError = New DALSATRA_FELogin_Error(DALSATRA_FELogin_Error_Codes.GESFE_Err_Certificado_NoExistente)
            Throw oError
        End If
        objTicketRespuesta = New FE_LoginTicket_AGIP()
        objTicketRespuesta.Certificado_Password = Certificado_Password
        objTicketRespuesta.Serializar = Serializar
        objTicketRespuesta.FE_Registro = FE_Registro
        ' The bar reaches 2 here and 3 after a new ticket is obtained; the shown steps never bring
        ' it to its maximum of 5.
        lcPB.ProgressBar1.Value += 1
        Try
            Certificado_Obtener(objTicketRespuesta)
            Salida_Serializar(objTicketRespuesta, GetType(FE_LoginTicket_AGIP), "TAO")
            If objTicketRespuesta.ExpirationTime > Date.Now Then
                OK = True
            End If
        Catch
        End Try
        If Not OK Then
            '-------------------
            Try
                ' The login object's own state is dumped before the request, as "_FE_Login.xml".
                Salida_Serializar(Me, GetType(FE_Login_AGIP), "FE_Login")
                ' Obtener_TA returns objTicketRespuesta, not this response; the response is only
                ' kept in strTicketRespuesta.
                strTicketRespuesta = objTicketRespuesta.ObtenerLoginTicketResponse(IDServicio, URLWSAA, Certificado, Verbose)
                Salida_Serializar(objTicketRespuesta, GetType(FE_LoginTicket_AGIP), "TA")
                lcPB.ProgressBar1.Value += 1
                ' Saving the new ticket lets the next Obtener_TA reuse it through
                ' Certificado_Obtener until it expires.
                Certificado_Guardar(objTicketRespuesta)
            Catch ex As Exception
                lcPB.Hide()
                ' The type test is exact, so only a DALSATRA_FELogin_Error wrapped by the call
                ' is rethrown unchanged. Any other failure, including one in
                ' Certificado_Guardar, becomes GESFE_Err_Error_De_Certificado.
                If Not ex.InnerException Is Nothing Then
                    If ex.InnerException.GetType Is GetType(DALSATRA_FELogin_Error) Then
                        oError = ex.InnerException
                        Throw ex.InnerException
                    End If
                End If
                oError = New DALSATRA_FELogin_Error(DALSATRA_FELogin_Error_Codes.GESFE_Err_Error_De_Certificado)
                Throw oError
            End Try
        End If
        lcPB.Hide()
        Return objTicketRespuesta
    End Function
    ''' <summary>
    ''' The key comes from oTR.RutaDelCertificadoFirmante and the service from oTR.Service, whereas
    ''' Certificado_Obtener looks up with Certificado and IDServicio; both pairs must agree for a
    ''' saved ticket to be found again. A failure to store is ignored.
    ''' </summary>
    Public Sub Certificado_Guardar(ByVal oTR As FE_LoginTicket_AGIP)
        Dim GenerationTime As DateTime
        Dim Token As String = ""
        Dim Sign As String = ""
        Dim ExpirationTime As DateTime
        Dim Certificado_Nombre As String = ""
        Dim Service As String = ""
        '--------------------------
        Dim CertificadoFirmante As New FileInfo(oTR.RutaDelCertificadoFirmante)
        GenerationTime = oTR.GenerationTime
        Token = oTR.Token
        Sign = oTR.Sign
        ExpirationTime = oTR.ExpirationTime
        ' The store key is up to 11 characters starting at the fourth character of the file
        ' name, so "ABC12345678901X.pfx" gives "12345678901" and "clave.pfx" gives "ve.pfx". It
        ' must match the key in Certificado_Obtener, or saved tickets are never found.
        Certificado_Nombre = Mid(CertificadoFirmante.Name, 4, 11)
        Service = oTR.Service
        Try
            lFE_Registro.Guardar_Ticket_Activo(GenerationTime, Token, Sign, ExpirationTime, Certificado_Nombre, Service)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the stored ticket for this certificate and service, and copies it into oTR only
    ''' while it is unexpired.
    ''' </summary>
    Public Sub Certificado_Obtener(ByVal oTR As FE_LoginTicket_AGIP)
        Dim GenerationTime As DateTime
        Dim Token As String = ""
        Dim Sign As String = ""
        Dim ExpirationTime As DateTime
        Dim Certificado_Nombre As String = ""
        Dim Service As String = ""
        '--------------------------
        Dim CertificadoFirmante As New FileInfo(Certificado)
        Certificado_Nombre = Mid(CertificadoFirmante.Name, 4, 11)
        Service = IDServicio
        '--------------------------
        Try
            ' The locals change only if the late-bound call writes them back. When it fails or
            ' finds nothing, ExpirationTime keeps DateTime's minimum default and the branch below
            ' treats the ticket as expired.
            lFE_Registro.Obtener_Ticket_Activo(GenerationTime, Token, Sign, ExpirationTime, Certificado_Nombre, Service)
        Catch ex As Exception

        End Try
        '--------------------------
        If ExpirationTime > Date.Now Then
            oTR.Token = Token
            oTR.Sign = Sign
            oTR.ExpirationTime = ExpirationTime
            oTR.GenerationTime = GenerationTime
            ' The stored service is trimmed before it goes into the ticket, while the log line
            ' below uses it untrimmed.
            oTR.Service = Service.Trim
            oTR.RutaDelCertificadoFirmante = Certificado
            Registrar(0, "Certificado_Obtener OK", Certificado_Nombre + Service + ": " + ExpirationTime.ToString)
        Else
            Registrar(0, "Certificado_Obtener Error", Certificado_Nombre + Service)
        End If
    End Sub

    ''' <summary>
    ''' Holds the last error thrown by Obtener_TA, and a later successful call does not clear it.
    ''' </summary>
    Private loError As DALSATRA_FELogin_Error
    Public Property oError As DALSATRA_FELogin_Error
        Get
            Return loError
        End Get
        Set(ByVal value As DALSATRA_FELogin_Error)
            loError = value
        End Set
    End Property

    Public ReadOnly Property Libreria As FE_AssemblyName
        Get
            ' Each read builds a new FE_AssemblyName for the assembly containing this code.
            Return New FE_AssemblyName()
        End Get
    End Property
End Class
