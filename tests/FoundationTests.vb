Imports System.Security.Cryptography
Imports System.Security.Cryptography.Pkcs

Public Class FoundationTests


    <Fact>
    Public Sub Serializaciones_write_read_and_object_round_trip()
        ' Grabar_Serializacion and Leer_Serializacion must return the exact string that was
        ' written to the temporary file.
        Dim ser As New FE_Serializaciones
        Dim f As String = Path.GetTempFileName()
        ser.Grabar_Serializacion("<a>texto</a>", f)
        Assert.Equal("<a>texto</a>", ser.Leer_Serializacion(f))

        ' Only three fields are set, and the round trip through Serializar_Comprobante, the file
        ' and Obtener_Objeto_Archivo must keep each of them.
        Dim cbte As New FE_Comprobante With {.CAE = "12345678901234", .Cbte_nro = 7, .Imp_moneda_Id = "PES"}
        Dim xml As String = ser.Serializar_Comprobante(cbte)
        ser.Grabar_Serializacion(xml, f)
        Dim back As FE_Comprobante = ser.Obtener_Objeto_Archivo(f, GetType(FE_Comprobante))
        Assert.Equal("12345678901234", back.CAE)
        ' Cbte_nro is compared through CInt, so the check does not depend on its declared numeric
        ' type.
        Assert.Equal(7, CInt(back.Cbte_nro))
        Assert.Equal("PES", back.Imp_moneda_Id)

        ' XML cut off after an opening tag must make Obtener_Objeto return Nothing rather than
        ' throw.
        Assert.Null(ser.Obtener_Objeto("<FE_Comprobante><CAE>", GetType(FE_Comprobante)))
    End Sub

    <Fact>
    Public Sub Certificado_loads_with_password_and_signs_cms()
        Dim lib1 As New CertificadosX509Lib
        ' Besides returning the certificate, Obtener keeps the subject name, the password and an
        ' empty error text in the object's FE_ properties.
        Dim cert = lib1.Obtener(Pfx, "clave")
        Assert.Contains("CUIT 20111111112", lib1.FE_Nombre)
        Assert.Equal("clave", lib1.FE_Clave)
        Assert.Equal("", lib1.FE_Error)
        Assert.True(cert.HasPrivateKey)

        Dim msg As Byte() = System.Text.Encoding.UTF8.GetBytes("<loginTicketRequest/>")
        Dim cms As New SignedCms()
        ' FirmaBytesMensaje returns an encoded CMS message. Decoding it and calling CheckSignature
        ' with True checks only the signature, without building the certificate chain.
        cms.Decode(CertificadosX509Lib.FirmaBytesMensaje(msg, cert))
        cms.CheckSignature(True)
        ' The content travels inside the CMS rather than detached, and the signer certificate is
        ' the one that was passed in.
        Assert.Equal(msg, cms.ContentInfo.Content)
        Assert.Equal(cert.Thumbprint, cms.SignerInfos(0).Certificate.Thumbprint)
    End Sub

    <Fact>
    Public Sub Certificado_wrong_password_and_missing_file_fail()
        Dim pass As String = "otra"
        Dim xError As String = Nothing
        ' With a wrong password the import throws CryptographicException, and the ByRef error text
        ' has already been set when it does.
        Assert.ThrowsAny(Of CryptographicException)(Function() CertificadosX509Lib.ObtieneCertificadoDesdeArchivo(Pfx, pass, xError))
        Assert.StartsWith("Error criptográfico", xError)

        ' pass is passed ByRef and the failed call may have changed it, so it is set again.
        pass = "otra"
        ' sinclave.pfx sits beside the main PFX. The wrong password fails, the method retries
        ' without one, clears pass to an empty string and reports the retry in xError, yet still
        ' returns a certificate with its private key.
        Dim sinClave = CertificadosX509Lib.ObtieneCertificadoDesdeArchivo(Path.Combine(Path.GetDirectoryName(Pfx), "sinclave.pfx"), pass, xError)
        Assert.True(sinClave.HasPrivateKey)
        Assert.Equal("", pass)
        Assert.StartsWith("Error al importar con clave, se reintentó sin clave.", xError)

        Dim lib1 As New CertificadosX509Lib
        ' A path that does not exist surfaces as FileNotFoundException from Obtener and is not
        ' turned into an error text.
        Assert.Throws(Of FileNotFoundException)(Function() lib1.Obtener(Pfx & ".no"))
    End Sub

    <Fact>
    Public Sub Error_classes_read_by_code_and_by_message()
        ' Codigo_a_MSG maps each code to a fixed text, and these four cases pin the texts that
        ' callers show.
        Assert.Equal("Error al conectarse con los servicios", DALSATRA_FEWS_Error.Codigo_a_MSG(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Conectividad))
        Assert.Equal("Error al asignar el DNI/CUIT", DALSATRA_FEWS_Error.Codigo_a_MSG(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_DNI_CUIT))
        Assert.Equal("Error general al registrar el comprobante", DALSATRA_FEWS_Error.Codigo_a_MSG(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_General_Registro))
        Assert.Equal("Error sin tipificar", DALSATRA_FEWS_Error.Codigo_a_MSG(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Generico))

        ' Built from a message alone, the error gets the generic code, and ToString gives the
        ' message unchanged.
        Dim ws As New DALSATRA_FEWS_Error("falló el servicio")
        Assert.Equal(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Generico, ws.Error_Code)
        Assert.Equal("falló el servicio", ws.ToString())
        ' Built from a code, the message is that code's text, and Full_Error appends the inner
        ' exception's message after a CR LF.
        Dim wsCod As New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_DNI_CUIT, New Exception("cuit 0"))
        Assert.Equal("Error al asignar el DNI/CUIT", wsCod.ToString())
        Assert.Equal("Error al asignar el DNI/CUIT" & vbCrLf & "cuit 0", wsCod.Full_Error())
        ' Built from a message and an inner exception, Full_Error gives only the inner message,
        ' without the outer text.
        Assert.Equal("cuit 0", New DALSATRA_FEWS_Error("x", New Exception("cuit 0")).Full_Error())

        Assert.Equal("No existe el certificado", DALSATRA_FELogin_Error.Codigo_a_MSG(DALSATRA_FELogin_Error_Codes.GESFE_Err_Certificado_NoExistente))
        Assert.Equal("No se puede comunicar con el servicio", DALSATRA_FELogin_Error.Codigo_a_MSG(DALSATRA_FELogin_Error_Codes.GESFE_Err_Error_De_Comunicacion))
        Assert.Equal("Debe limpiarse la clave del certificado", DALSATRA_FELogin_Error.Codigo_a_MSG(DALSATRA_FELogin_Error_Codes.GESFE_Err_Error_De_Clave))
        Assert.Equal("Error en el certificado de acceso", DALSATRA_FELogin_Error.Codigo_a_MSG(DALSATRA_FELogin_Error_Codes.GESFE_Err_Error_De_Certificado))

        ' DALSATRA_FELogin_Error keeps the same rules, with Message equal to ToString.
        Dim lg As New DALSATRA_FELogin_Error("sin conexión")
        Assert.Equal("sin conexión", lg.Message)
        Assert.Equal("sin conexión", lg.ToString())
        Dim lgCod As New DALSATRA_FELogin_Error(DALSATRA_FELogin_Error_Codes.GESFE_Err_Error_De_Clave, New Exception("clave mala"))
        Assert.Equal("Debe limpiarse la clave del certificado", lgCod.Message)
        Assert.Equal("Debe limpiarse la clave del certificado" & vbCrLf & "clave mala", lgCod.Full_Error())
        Assert.Equal("clave mala", New DALSATRA_FELogin_Error("x", New Exception("clave mala")).Full_Error())
    End Sub

    <Fact>
    Public Sub Libreria_names_this_library_and_its_version_number()
        Dim lib1 As FE_AssemblyName = New FE_Login().Libreria
        Assert.Equal("DALSATRA.FE", lib1.Name)
        Dim v As Version = lib1.Version
        ' Versionado packs the version as (Build + Minor*100 + Major*10000)*10. For example, 1.2.3
        ' gives (3 + 200 + 10000)*10 = 102030. Revision is not used.
        Assert.Equal((v.Build + v.Minor * 100 + v.Major * 10000) * 10, lib1.Versionado)
    End Sub
End Class
