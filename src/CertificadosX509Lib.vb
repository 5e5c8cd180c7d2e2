' Loads X509 certificates from files, with a fallback that retries without the password, and signs
' byte arrays as CMS/PKCS#7 messages. The shared functions do the work. The overloads of
' ObtieneCertificadoDesdeArchivo chain down to the three-argument version, which reports problems
' both through the ByRef xError string and by throwing. The instance Obtener methods call that
' version and copy its outcome into FE_Nombre, FE_Clave and FE_Error, so those properties describe
' the last load that did not throw. VerboseMode is shared, so turning it on affects signing output
' for every caller in the process.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates

Public Class CertificadosX509Lib
    Private lFE_Clave As String
    Private lFE_Error As String = ""
    Public Shared VerboseMode As Boolean = False
    Property FE_Clave As String
        Get
            Return lFE_Clave
        End Get
        Set(ByVal value As String)
            lFE_Clave = value
        End Set
    End Property
    Property FE_Error As String
        Get
            Return lFE_Error
        End Get
        Set(ByVal value As String)
            lFE_Error = value
        End Set
    End Property
    Public Property FE_Nombre As String
    ' Firma mensaje
    Public Shared Function FirmaBytesMensaje( _
            ByVal argBytesMsg As Byte(), _
            ByVal argCertFirmante As X509Certificate2 _
            ) As Byte()
        Try
            ' The message is wrapped as attached content, since SignedCms is not detached by
            ' default, so Encode returns a DER SignedData blob carrying both the original bytes
            ' and the signature. The signer certificate must hold its private key or
            ' ComputeSignature fails, and that failure is rethrown below.
            Dim objCert As New ContentInfo(argBytesMsg)
            Dim objSignedCms As New SignedCms(objCert)
            'create CmsSigner objects
            Dim ObjCmsSigner As New CmsSigner(argCertFirmante)
            ' Only the signer's own certificate is embedded, not its chain, so a verifier must
            ' already have the intermediate and root certificates.
            ObjCmsSigner.IncludeOption = X509IncludeOption.EndCertOnly

            If VerboseMode Then
                Console.WriteLine("***Firmando bytes del mensaje...")
            End If

            objSignedCms.ComputeSignature(ObjCmsSigner)

            If VerboseMode Then
                Console.WriteLine("***OK mensaje firmado")
            End If

            Return objSignedCms.Encode()

        Catch excepcionAlFirmarElMensaje As Exception
            ' Callers receive a plain Exception whose message is this prefix plus the original
            ' message; the original exception is not attached as InnerException.
            Throw New Exception( _
                    "***Error al firmar: FirmaBytesMensaje: " + _
                        excepcionAlFirmarElMensaje.Message _
                    )
        End Try
    End Function ' firmaMensaje

    ' Obtiene Certificado Firmante
    Public Shared Function ObtieneCertificadoDesdeArchivo( _
        ByVal argArchivo As String _
        ) As X509Certificate2
        ' Passing Nothing as the password makes the three-argument version import without one.
        Return ObtieneCertificadoDesdeArchivo(argArchivo, Nothing)
    End Function ' ObtieneCertificadoDesdeArchivo
    Public Shared Function ObtieneCertificadoDesdeArchivo( _
        ByVal argArchivo As String, ByRef xPass As String _
        ) As X509Certificate2
        ' xError is passed as Nothing and discarded, while xPass stays ByRef, so a caller's
        ' variable can come back as an empty string after the no-password fallback.
        Return ObtieneCertificadoDesdeArchivo(argArchivo, xPass, Nothing)
    End Function ' ObtieneCertificadoDesdeArchivo
    ''' <summary>
    ''' With no As clause the declared return type is Object; the password goes straight to the
    ''' constructor with no fallback, so a wrong password throws here.
    ''' </summary>
    Public Shared Function ObtenerN(ByVal argArchivo As String, ByRef xPass As String)
        Dim objCert As New X509Certificate2(argArchivo, xPass)
        Return objCert
    End Function
    ''' <summary>
    ''' Unlike the three-argument ObtieneCertificadoDesdeArchivo, this imports into one existing
    ''' instance. It treats only Nothing, not an empty string, as no password and retries without a
    ''' password after any exception. Every failure is wrapped in a new Exception with no
    ''' InnerException, with the stack trace appended to the message.
    ''' </summary>
    Public Shared Function ObtieneCertificadoDesdeArchivox( _
        ByVal argArchivo As String, ByRef xPass As String, ByRef xError As String _
        ) As X509Certificate2
        Dim objCert As New X509Certificate2
        Try
            If xPass Is Nothing Then
                objCert.Import(My.Computer.FileSystem.ReadAllBytes(argArchivo))
                xPass = ""
                xError = ""
            Else
                Try
                    objCert.Import(My.Computer.FileSystem.ReadAllBytes(argArchivo), xPass, X509KeyStorageFlags.Exportable)
                    xError = ""
                Catch ex As Exception
                    objCert.Import(My.Computer.FileSystem.ReadAllBytes(argArchivo))
                    xPass = ""
                    xError = "Error: Se reintento sin clave. - " + ex.Message
                End Try
            End If
            Return objCert
        Catch excepcionAlImportarCertificado As Exception
            xError = "***Error al obtener certificado: ObtieneCertificadoDesdeArchivo(" + argArchivo + "): " + _
                            excepcionAlImportarCertificado.Message + " " + excepcionAlImportarCertificado.StackTrace
            Throw New Exception(xError)
        End Try
    End Function ' ObtieneCertificadoDesdeArchivo
    Public Shared Function ObtieneCertificadoDesdeArchivo( _
        ByVal argArchivo As String, ByRef xPass As String, ByRef xError As String _
        ) As X509Certificate2
        ' Each of the three handlers below overwrites xError before throwing, so a message set by
        ' the validation steps is replaced by the handler's wording.
        Dim objCert As New X509Certificate2
        Try
            ' Validar el archivo
            If String.IsNullOrEmpty(argArchivo) Then
                xError = "El archivo del certificado no puede estar vacío o ser nulo."
                Throw New ArgumentException(xError)
            End If

            ' Verificar la existencia del archivo antes de leerlo
            If Not My.Computer.FileSystem.FileExists(argArchivo) Then
                xError = $"El archivo {argArchivo} no existe."
                Throw New FileNotFoundException(xError)
            End If

            ' Intentar leer el archivo y crear el certificado
            Dim certBytes As Byte() = My.Computer.FileSystem.ReadAllBytes(argArchivo)
            ' Both Nothing and an empty string mean no password; xPass is then normalised to an
            ' empty string for the caller.
            If String.IsNullOrEmpty(xPass) Then
                ' Manejo para certificados sin contraseña
                objCert = New X509Certificate2(certBytes)
                xPass = ""
                xError = ""
            Else
                Try
                    ' Intentar importar el certificado con la contraseña
                    objCert = New X509Certificate2(certBytes, xPass, X509KeyStorageFlags.Exportable)
                    xError = ""
                Catch ex As System.Security.Cryptography.CryptographicException
                    ' Manejo de error en caso de importar con contraseña inválida, intentando sin ella
                    objCert = New X509Certificate2(certBytes)
                    xPass = ""
                    xError = "Error al importar con clave, se reintentó sin clave. - " & ex.Message
                End Try
            End If
            Return objCert
        Catch ex As System.IO.FileNotFoundException
            xError = $"Archivo no encontrado: {ex.Message}"
            ' A bare Throw rethrows the original exception with its stack trace; only xError
            ' carries the new text.
            Throw
        Catch ex As System.Security.Cryptography.CryptographicException
            xError = $"Error criptográfico al importar el certificado: {ex.Message}"
            Throw
        Catch ex As Exception
            ' Manejo genérico de excepciones inesperadas
            xError = $"***Error al obtener certificado desde archivo {argArchivo}: {ex.Message} {ex.StackTrace}"
            Throw New Exception(xError, ex)
        End Try
    End Function


    ''' <summary>
    ''' If the load throws, the exception propagates before FE_Clave and FE_Error are assigned, so
    ''' they keep the previous call's values. FE_Clave ends up as the password actually used, which
    ''' is empty when the fallback ran or none was given.
    ''' </summary>
    Function Obtener(ByVal argArchivo As String, ByRef xClave As String) As X509Certificate2
        Dim xError As String = ""
        Obtener = CertificadosX509Lib.ObtieneCertificadoDesdeArchivo(argArchivo, xClave, xError)
        Try
            ' FE_Nombre gets the subject distinguished name, and "Error" marks a certificate whose
            ' subject could not be read.
            FE_Nombre = Obtener.SubjectName.Name
        Catch ex As Exception
            FE_Nombre = "Error"
        End Try
        FE_Clave = xClave
        FE_Error = xError
    End Function

    Function Obtener(ByVal argArchivo As String) As X509Certificate2
        ' Nothing as the key leads to a passwordless import.
        Obtener = Obtener(argArchivo, Nothing)
    End Function
End Class
