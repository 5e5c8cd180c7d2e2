Imports System.Xml.Serialization
Imports System.IO

''' <summary>
''' Obtiene <see cref="DALSATRA.FE.FE_LoginTicket">FE_LoginTicket</see> para autorizar el acceso a los Web Services.
''' </summary>
''' <remarks>
''' https://www.afip.gob.ar/ws/documentacion/wsaa.asp
''' </remarks>
<Serializable()>
<ComClass()>
Partial Public Class FE_Login
    Public id_servicio As String = "FE_LOGIN"
    Dim objTicketRespuesta As FE_LoginTicket
    Dim strTicketRespuesta As String
    ''' <summary>
    ''' Untyped, so Registrar, Guardar_Ticket_Activo and Obtener_Ticket_Activo are bound at run
    ''' time.
    ''' </summary>
    Dim lFE_Registro
#Region "Propiedades"
    ''' <summary>
    ''' Only drops the FE_Registro reference. The progress window is left as it is.
    ''' </summary>
    Public Sub Dispose()
        lFE_Registro = Nothing
    End Sub

    Private lCertificado_Password As String
    ''' <summary>
    ''' Contraseña de la clave privada del archivo PFX.
    ''' <example>
    ''' oLogin.Certificado_Password = InputBox("Password Clave Privada:", , ExeNameConfig)
    ''' </example>
    ''' </summary>
    ''' <remarks>
    ''' Contraseña de la clave privada incluida en el archivo PFX.
    ''' </remarks>
    <XmlIgnore()>
    Public Property [Certificado_Password]() As String
        Get
            Return [lCertificado_Password]
        End Get
        Set(ByVal Value As String)
            [lCertificado_Password] = Value
        End Set
    End Property

    ''' <summary>
    ''' Asigna clase FE_Registro para actualizacion de resutados, colabora con FE_Progress
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Property [FE_Registro]() As Object
        Get
            Return lFE_Registro
        End Get
        Set(ByVal Value As Object)
            lFE_Registro = Value
            Try
                ' Before the first Obtener_TA the ticket is Nothing, so this throws and is
                ' ignored. Obtener_TA copies FE_Registro onto each new ticket anyway.
                objTicketRespuesta.FE_Registro = Value
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Retorna Certificado Autentificado de Certificado X509
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public ReadOnly Property FE_Certificado() As System.Security.Cryptography.X509Certificates.X509Certificate2
        Get
            Dim ReturnValue As System.Security.Cryptography.X509Certificates.X509Certificate2
            ' Returns Nothing when the file is missing, without trying the password.
            If IO.File.Exists(Certificado) = True Then
                ReturnValue = CertificadosX509Lib.ObtieneCertificadoDesdeArchivo(Certificado, [Certificado_Password])
            Else
                ReturnValue = Nothing
                Exit Property
            End If
            Return ReturnValue
        End Get
    End Property

#End Region

    Public Sub New()
        ' Goes through the setter so lURLWSAA gets the homologation URL. Field initializers run
        ' first, and the initializer of lTesting alone would leave the URL empty.
        Testing = True
    End Sub

    Private lSerializar As String = ""
    ''' <summary>
    ''' Directorio al cual se graban los archivos Request y Response de las invocaciones a los WebServices de AFIP para autorizar transacciones. 
    ''' Contiene información de autorización y archivos de seguimiento. 
    ''' Al estar esta propiedad sin informar (blanco) no se genera información en el FileSystem. 
    ''' <example>
    ''' FE_Login.Serializar=ExePath
    ''' </example>
    ''' </summary>
    ''' <remarks>
    ''' Requerido cuando se selecciono la opción Conservar Archivos de Autorización o 
    ''' Conservar Archivos de Autorización y trazas. 
    ''' Finalizado el desarrollo, se recomienda seleccionar alguna de estas opciones. 
    ''' </remarks>
    Public Property [Serializar]() As String
        Get
            Return [lSerializar]
        End Get
        Set(ByVal Value As String)
            [lSerializar] = Value
        End Set
    End Property
    Public Sub xRegistrar(ByVal CPBT As Integer, ByVal Nombre As String, ByVal cfStr As String)
        ' Does nothing without FE_Registro, and registrar errors are ignored.
        If lFE_Registro Is Nothing = False Then
            Try
                lFE_Registro.Registrar(CPBT, Nombre, cfStr)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' This overload skips the Serializar folder and only reaches FE_Registro, passing an empty
    ''' string as the invoice number.
    ''' </summary>
    Public Sub Salida_Serializar(ByVal xTexto As String, ByVal xNombre As String)
        If Not lFE_Registro Is Nothing Then lFE_Registro.Registrar("", xNombre, xTexto)
    End Sub

    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String)
        Salida_Serializar(oSalida, oType, Nombre, 0)
    End Sub

    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String, ByVal CPBT As Integer)
        Salida_Serializar(oSalida, oType, Nombre, CPBT, id_servicio)
    End Sub

    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String, ByVal CPBT As Integer, ByVal xServicio As String)
        Salida_Serializar(oSalida, oType, Nombre, CPBT, xServicio, False)
    End Sub

    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String, ByVal CPBT As Integer, ByVal xServicio As String, ByVal oCPBT As Object)
        Salida_Serializar(oSalida, oType, Nombre, CPBT, xServicio, oCPBT, "  ")
    End Sub

    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As Type, ByVal Nombre As String, ByVal CPBT As Integer, ByVal xServicio As String, ByVal oCPBT As Object, ByVal xAprob As String)

        ' Tracing is best effort. Every failure is swallowed so it cannot break the login.
        Try
            'Parte 1: XML sin "namespace prefixes"
            Dim ns As XmlSerializerNamespaces = New XmlSerializerNamespaces()
            ' An empty prefix and namespace keep the xsi and xsd declarations out of the output.
            ns.Add("", "")
            ' CPBT 0 gives an empty prefix, so the file is named "_TA.xml". CPBT 12 gives
            ' "12_TA.xml".
            Dim vCPBT As String = If(CPBT = 0, "", CPBT.ToString)

            Dim xmls As XmlSerializer = New XmlSerializer(oType)
            ' With a blank Serializar, no file is written and FE_Registro never receives the XML
            ' either.
            If Serializar.Trim.Length > 0 Then
                Dim xmlTA As String
                Dim xTWriter As New StreamWriter(Path.Combine(Serializar, vCPBT & "_" & Nombre) & ".xml")
                Dim xSWriter As New System.IO.StringWriter()

                Try
                    ' Serialized twice, once to the file and once to a string for FE_Registro.
                    xmls.Serialize(xTWriter, oSalida, ns)
                    xmls.Serialize(xSWriter, oSalida, ns)
                    xTWriter.Close()
                    xmlTA = xSWriter.ToString
                    xSWriter.Close()

                    Try
                        Try
                            ' Tries the long Registrar form through late binding. Any exception,
                            ' not only a missing overload, falls back to the three-argument form,
                            ' so a registrar may be called twice.
                            lFE_Registro.Registrar(CPBT, Nombre, xmlTA, oCPBT, xServicio, xAprob)
                        Catch ex As Exception
                            lFE_Registro.Registrar(CPBT, Nombre, xmlTA)
                        End Try
                    Catch ex As Exception
                    End Try
                Catch exTWriter As Exception
                    Try
                        xTWriter.Close()
                    Catch ex As Exception
                    End Try
                    Try
                        xSWriter.Close()
                    Catch ex As Exception
                    End Try
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private lTesting As Boolean = True
    ''' <summary>
    '''   Determina la dirección de la url del WSAA en  true: homologación 
    ''' false: producción. 
    ''' <example>
    ''' Login.Testing = True
    ''' </example>
    ''' </summary>
    ''' <remarks>
    '''  Un Booleano, que determina la dirección de la URL del WSAA en true 
    ''' o sin informar (defecto): homologación, false: producción.
    ''' </remarks>
    Public Property [Testing]() As Boolean
        Get
            Return [lTesting]
        End Get
        Set(ByVal Value As Boolean)
            [lTesting] = Value
            ' Overwrites any URLWSAA set earlier. Assign a custom URL after Testing.
            If lTesting Then
                lURLWSAA = "https://wsaahomo.afip.gov.ar/ws/services/LoginCms?WSDL"
            Else
                lURLWSAA = "https://wsaa.afip.gov.ar/ws/services/LoginCms"
            End If
        End Set
    End Property
    Private lURLWSAA As String = ""

    ''' <summary>
    ''' URL del Web Service Autorizador.
    ''' <example>
    ''' Login.URLWSAA = "https://wsaahomo.afip.gov.ar/ws/services/LoginCms?WSDL"
    ''' </example>
    ''' </summary>
    ''' <remarks>
    '''  Un String que representa la URL del Web Service Autorizador, 
    ''' puede ser alguna de las siguientes producción: "https://wsaa.afip.gov.ar/ws/services/LoginCms",
    ''' homologación: "https://wsaahomo.afip.gov.ar/ws/services/LoginCms?WSDL"
    ''' </remarks>
    Public Property [URLWSAA]() As String
        Get
            Return [lURLWSAA]
        End Get
        Set(ByVal Value As String)
            [lURLWSAA] = Value
        End Set
    End Property
    Private lIDServicio As String = "wsfe"
    ''' <summary>
    ''' Servicio de Negocio.
    ''' <example>
    ''' Login.IDServicio = "wsmtxca"
    ''' </example>
    ''' </summary>
    ''' <remarks>
    '''  Un String que representa el Servicio de Negocio a acceder:
    ''' Factura Electrónica: wsfe 
    ''' Factura Electrónica Mipymes (FCE): wsmtxca 
    ''' CTG: wsctg
    ''' </remarks>
    Public Property [IDServicio]() As String
        Get
            Return [lIDServicio]
        End Get
        Set(ByVal Value As String)
            [lIDServicio] = Value
        End Set
    End Property

    Public lCertificado As String = "f:\sistema\VS\FE\Claves\clave.pfx"
    ''' <summary>
    ''' Nombre o RUTA del archivo PFX que incluye certificado y clave privada.
    ''' <example>
    ''' oLogin.Certificado = ExePath & "\" & ExeNameConfig & ".pfx"
    ''' </example>
    ''' </summary>
    ''' <remarks>
    ''' un RUTA del archivo PFX que incluye certificado y clave privada.
    ''' </remarks>
    Public Property [Certificado]() As String
        Get
            Return [lCertificado]
        End Get
        Set(ByVal Value As String)
            [lCertificado] = Value
        End Set
    End Property

    Public Verbose As Boolean = True

    Private lcPB_Show As Boolean
    ''' <summary>
    ''' Muestra la Barra de Progreso de Certificado
    ''' </summary>
    Public Property cPB_Show() As Boolean
        Get
            Return lcPB_Show
        End Get
        Set(ByVal Value As Boolean)
            lcPB_Show = Value
        End Set
    End Property

    Private lcPB As New FE_Progress
    ''' <summary>
    ''' Barra de Progreso de Certificado
    ''' </summary>
    Public Property cPB() As FE_Progress
        Get
            Return lcPB
        End Get
        Set(ByVal Value As FE_Progress)
            lcPB = Value
        End Set
    End Property
#Region "Overloads"
    Public Overloads Function Obtener_TA(ByVal cCertificado As String, ByVal cIDServicio As String) As FE_LoginTicket
        IDServicio = cIDServicio
        Certificado = cCertificado
        Return Obtener_TA()
    End Function
    Public Overloads Function Obtener_TA(ByVal cCertificado As String) As FE_LoginTicket
        Certificado = cCertificado
        Return Obtener_TA()
    End Function

#End Region
    ''' <summary>
    ''' Obtiene el Ticket de Acceso, reutilizando el vigente o solicitando uno nuevo al WSAA.
    ''' </summary>
    Public Overloads Function Obtener_TA() As FE_LoginTicket
        Dim xReturn As Boolean = False
        If cPB_Show = True Then
            cPB.Show()
        End If
        ' The range is 1 to 5, but only two steps are added, so the bar reaches at most 3.
        lcPB.ProgressBar1.Minimum = 1
        lcPB.ProgressBar1.Maximum = 5
        lcPB.ProgressBar1.Value = lcPB.ProgressBar1.Minimum
        ' Checked before any ticket work. oError is set so the caller can read it after catching.
        If Not IO.File.Exists(Certificado) Then
            lcPB.Hide()
            oError = New DALSATRA.FE.DALSATRA_FELogin_Error(DALSATRA.FE.DALSATRA_FELogin_Error_Codes.GESFE_Err_Certificado_NoExistente)
            Throw oError
        End If

        ' Each call starts from a fresh ticket, and the previous response is dropped.
        objTicketRespuesta = New FE_LoginTicket
        objTicketRespuesta.Certificado_Password = Certificado_Password
        objTicketRespuesta.Serializar = Serializar
        objTicketRespuesta.FE_Registro = FE_Registro
        'Paso 0: Chequear token local
        lcPB.ProgressBar1.Value += 1
        ' Any exception from the stored-ticket lookup or its trace only leads to requesting a new
        ' ticket. It never fails the call.
        Try
            Certificado_Obtener(objTicketRespuesta)
            ' Written as "TAO" even when no stored ticket was found.
            Salida_Serializar(objTicketRespuesta, GetType(FE_LoginTicket), "TAO")
            'Paso 1: Controlar el vencimiento.
            If objTicketRespuesta.ExpirationTime > Date.Now Then
                xReturn = True
            End If
        Catch ex As Exception
        End Try
        If xReturn = False Then

            'Paso 2: Obtener un nuevo TA firmado por el certificado, si el TA es vencido.
            Try
                ' Certificado_Password carries XmlIgnore, so the password is not written to this
                ' trace.
                Salida_Serializar(Me, GetType(FE_Login), "FE_Login")
                ' The returned string is kept, but the caller receives objTicketRespuesta.
                strTicketRespuesta = objTicketRespuesta.ObtenerLoginTicketResponse(IDServicio, URLWSAA, Certificado, Verbose)
                Salida_Serializar(objTicketRespuesta, GetType(FE_LoginTicket), "TA")
                lcPB.ProgressBar1.Value += 1
                'Paso 3: Guardar el ultimo TA
                Certificado_Guardar(objTicketRespuesta)
            Catch excepcionAlObtenerTicket As Exception
                lcPB.Hide()
                If excepcionAlObtenerTicket.InnerException Is Nothing = False Then
                    ' Only an inner exception of exactly the DALSATRA_FELogin_Error type is passed
                    ' on as is; subclasses do not match.
                    If excepcionAlObtenerTicket.InnerException.GetType Is GetType(DALSATRA_FELogin_Error) Then
                        oError = excepcionAlObtenerTicket.InnerException
                        Throw excepcionAlObtenerTicket.InnerException
                    End If
                End If
                ' Any other failure, including network, signing and Certificado_Guardar errors,
                ' becomes this single code, and its detail is lost.
                oError = New DALSATRA.FE.DALSATRA_FELogin_Error(DALSATRA.FE.DALSATRA_FELogin_Error_Codes.GESFE_Err_Error_De_Certificado)
                Throw oError
            End Try
        End If
        lcPB.Hide()
        Return objTicketRespuesta
    End Function

    Public Sub Certificado_Guardar(ByVal oTR As FE_LoginTicket)
        Dim lGenerationTime As DateTime
        Dim lToken As String = ""
        Dim lSign As String = ""
        Dim lExpirationTime As DateTime
        Dim lName As String = ""
        Dim lService As String = ""
        Dim fileInfo As New FileInfo(oTR.RutaDelCertificadoFirmante)
        lGenerationTime = oTR.GenerationTime
        lToken = oTR.Token
        lSign = oTR.Sign
        lExpirationTime = oTR.ExpirationTime
        ' Takes up to 11 characters starting at the fourth character of the signing file's name
        ' as the key for the stored ticket. A shorter name gives a shorter key.
        lName = Mid(fileInfo.Name, 4, 11)
        lService = oTR.Service
        Try
            If lFE_Registro Is Nothing = False Then
                lFE_Registro.Guardar_Ticket_Activo(lGenerationTime, lToken, lSign, lExpirationTime, lName, lService)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Certificado_Obtener(ByVal oTR As FE_LoginTicket)
        Dim lGenerationTime As DateTime
        Dim lToken As String = ""
        Dim lSign As String = ""
        Dim lExpirationTime As DateTime
        Dim lName As String = ""
        Dim lService As String = ""
        Dim fileInfo As New FileInfo(Certificado)
        ' Must build the same key as Certificado_Guardar, or a saved ticket is never found again.
        lName = Mid(fileInfo.Name, 4, 11)
        lService = IDServicio
        Try
            If lFE_Registro Is Nothing = False Then
                lFE_Registro.Obtener_Ticket_Activo(lGenerationTime, lToken, lSign, lExpirationTime, lName, lService)
            End If
        Catch ex As Exception
        End Try
        ' When there is no FE_Registro or the lookup fails, lExpirationTime stays at
        ' DateTime.MinValue, so the stored ticket is rejected.
        If lExpirationTime > Date.Now Then
            oTR.Token = lToken
            oTR.Sign = lSign
            oTR.ExpirationTime = lExpirationTime
            oTR.GenerationTime = lGenerationTime
            ' Only the ticket's copy of the service is trimmed. The trace uses it untrimmed.
            oTR.Service = lService.Trim
            oTR.RutaDelCertificadoFirmante = Certificado
            Salida_Serializar(lName & lService & ": " & lExpirationTime.ToString, "Certificado_Obtener OK")
        Else
            Salida_Serializar(lName & lService, "Certificado_Obtener Error")
        End If


    End Sub

#Region "Errores"
    Private loError As DALSATRA_FELogin_Error

    Public Property oError() As DALSATRA_FELogin_Error
        Get
            Return loError
        End Get
        Set(ByVal Value As DALSATRA_FELogin_Error)
            loError = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Returns a new instance on each read.
    ''' </summary>
    Public ReadOnly Property Libreria() As FE_AssemblyName
        Get
            Return New FE_AssemblyName
        End Get
    End Property

End Class
