Imports System.Security.Cryptography.X509Certificates

Public Class LoginTests
    <Fact>
    Public Sub FE_Login_gets_a_ticket_and_reuses_the_stored_one()
        Dim dir As String = Carpeta()
        Dim reg As New Registro
        ' Serializar and FE_Registro make the login write its XML files to dir and hand the ticket
        ' to reg.
        Dim login As New FE_Login With {.Certificado_Password = "clave", .Serializar = dir, .FE_Registro = reg, .Verbose = False}
        login.URLWSAA = Url & "ws/services/LoginCms"
        Dim ta As FE_LoginTicket = login.Obtener_TA(Pfx, "wsfe")
        ' Rechazo returns Nothing when the server accepts this token and sign for the service and
        ' CUIT.
        Assert.Null(Global.StandIn.Wsaa.Rechazo(ta.Token, ta.Sign, "wsfe", 20111111112))
        Assert.Equal("wsfe", ta.Service)
        ' The ticket must last about twelve hours, checked within six minutes either side.
        Assert.InRange(ta.ExpirationTime, Now.AddHours(11.9), Now.AddHours(12.1))
        Assert.InRange(ta.GenerationTime, Now.AddMinutes(-1), Now.AddMinutes(1))
        ' _TA.xml holds the ticket and 1_OuterXml.xml a further serialized step, while reg gets a
        ' TA row whose text contains the token.
        Assert.Contains(ta.Token, File.ReadAllText(Path.Combine(dir, "_TA.xml")))
        Assert.True(File.Exists(Path.Combine(dir, "1_OuterXml.xml")))
        Assert.Contains(reg.Registros, Function(r) r(1).Equals("TA") AndAlso CStr(r(2)).Contains(ta.Token))

        ' The stored ticket is reused: the service is not reachable any more.
        Dim again As New FE_Login With {.Certificado_Password = "clave", .FE_Registro = reg, .Verbose = False, .IDServicio = "wsfe", .Certificado = Pfx}
        ' Port 1 on loopback is not expected to answer, so the ticket can only come from reg's
        ' store.
        again.URLWSAA = "http://127.0.0.1:1/ws/services/LoginCms"
        ' With no arguments, Obtener_TA takes the certificate and service from the Certificado and
        ' IDServicio properties. With only a path, it still takes the service from IDServicio.
        Dim ta2 As FE_LoginTicket = again.Obtener_TA()
        Assert.Equal(ta.Token, ta2.Token)
        Assert.Equal(ta.Sign, ta2.Sign)
        Assert.Equal(ta.Token, again.Obtener_TA(Pfx).Token)

        ' A file name shorter than 14 characters, as the default one is, still gets its ticket stored.
        Dim corto As String = Path.Combine(Carpeta(), "clave.pfx")
        File.Copy(Pfx, corto)
        ' The left call runs first, so login fetches and stores the ticket for the copied file
        ' before again reads it back.
        Assert.Equal(login.Obtener_TA(corto).Token, again.Obtener_TA(corto).Token)
    End Sub

    <Fact>
    Public Sub FE_Login_AGIP_gets_a_ticket_and_reuses_the_stored_one()
        Dim dir As String = Carpeta()
        Dim reg As New Registro
        Dim login As New FE_Login_AGIP With {.Certificado_Password = "clave", .Serializar = dir, .FE_Registro = reg, .Verbose = False}
        login.URLWSAA = Url & "claveciudad/webservice/LoginWS"
        Dim ta As FE_LoginTicket_AGIP = login.Obtener_TA(Pfx, "Cot")
        Assert.Null(Global.StandIn.Wsaa.Rechazo(ta.Token, ta.Sign, "Cot", 20111111112))
        Assert.Equal("Cot", ta.Service)
        Assert.Contains(ta.Token, File.ReadAllText(Path.Combine(dir, "_TA.xml")))
        Assert.Contains(reg.Registros, Function(r) r(1).Equals("TA") AndAlso CStr(r(2)).Contains(ta.Token))

        ' Unlike the FE_Login case, Certificado is not set here, and the path comes with each
        ' call.
        Dim again As New FE_Login_AGIP With {.Certificado_Password = "clave", .FE_Registro = reg, .Verbose = False, .IDServicio = "Cot"}
        again.URLWSAA = "http://127.0.0.1:1/claveciudad/webservice/LoginWS"
        Assert.Equal(ta.Token, again.Obtener_TA(Pfx).Token)

        ' Without a store every call asks the service, and a third call on one object still gets a ticket.
        login.FE_Registro = Nothing
        login.Obtener_TA()
        Assert.NotNull(login.Obtener_TA().Token)

        ' A file name shorter than 14 characters, as the default one is, still gets its ticket stored.
        Dim corto As String = Path.Combine(Carpeta(), "clave.pfx")
        File.Copy(Pfx, corto)
        ' The store is restored before the short-name calls so that login's ticket is saved for
        ' again to read.
        login.FE_Registro = reg
        Assert.Equal(login.Obtener_TA(corto).Token, again.Obtener_TA(corto).Token)
    End Sub

    <Fact>
    Public Sub Login_errors_are_mapped_to_their_codes()
        Dim login As New FE_Login With {.Certificado_Password = "clave", .Verbose = False}
        login.URLWSAA = Url & "ws/services/LoginCms"
        ' A missing file maps to Certificado_NoExistente instead of surfacing as
        ' FileNotFoundException.
        Dim e = Assert.Throws(Of DALSATRA_FELogin_Error)(Function() login.Obtener_TA(Pfx & ".no", "wsfe"))
        Assert.Equal(DALSATRA_FELogin_Error_Codes.GESFE_Err_Certificado_NoExistente, e.Error_Code)

        ' A certificate without its private key cannot sign.
        Dim cer As String = Path.Combine(Carpeta(), "CE_20111111112.cer")
        ' Exporting as Cert keeps only the public certificate, so the .cer file carries no private
        ' key.
        File.WriteAllBytes(cer, New X509Certificate2(Pfx, "clave").Export(X509ContentType.Cert))
        e = Assert.Throws(Of DALSATRA_FELogin_Error)(Function() login.Obtener_TA(cer, "wsfe"))
        Assert.Equal(DALSATRA_FELogin_Error_Codes.GESFE_Err_Error_De_Clave, e.Error_Code)

        ' The service refuses a service it does not serve, or cannot be reached.
        e = Assert.Throws(Of DALSATRA_FELogin_Error)(Function() login.Obtener_TA(Pfx, "wsnoexiste"))
        Assert.Equal(DALSATRA_FELogin_Error_Codes.GESFE_Err_Error_De_Certificado, e.Error_Code)
        ' Besides being thrown, the error is left in oError.
        Assert.Same(e, login.oError)
        login.URLWSAA = "http://127.0.0.1:1/ws/services/LoginCms"
        ' An unreachable WSAA also maps to Error_De_Certificado, not to Error_De_Comunicacion.
        e = Assert.Throws(Of DALSATRA_FELogin_Error)(Function() login.Obtener_TA(Pfx, "wsfe"))
        Assert.Equal(DALSATRA_FELogin_Error_Codes.GESFE_Err_Error_De_Certificado, e.Error_Code)

        Dim agip As New FE_Login_AGIP With {.Certificado_Password = "clave", .Verbose = False}
        agip.URLWSAA = Url & "claveciudad/webservice/LoginWS"
        ' FE_Login_AGIP refuses a service name it does not serve with the same code.
        e = Assert.Throws(Of DALSATRA_FELogin_Error)(Function() agip.Obtener_TA(Pfx, "wsfe"))
        Assert.Equal(DALSATRA_FELogin_Error_Codes.GESFE_Err_Error_De_Certificado, e.Error_Code)
    End Sub

    <Fact>
    Public Sub Obtener_TA_shows_the_progress_window_while_it_runs()
        Dim login As New FE_Login With {.Certificado_Password = "clave", .Verbose = False, .cPB_Show = True}
        login.URLWSAA = Url & "ws/services/LoginCms"
        Dim estados As New List(Of Boolean)
        ' Visible is recorded at each change, so the list shows the order in which the window was
        ' shown and hidden.
        AddHandler login.cPB.VisibleChanged, Sub() estados.Add(login.cPB.Visible)
        login.Obtener_TA(Pfx, "wsfe")
        ' The window is shown once when the call starts and hidden once when it ends.
        Assert.Equal({True, False}, estados.ToArray())
        ' The progress bar stands at 3 after a completed request.
        Assert.Equal(3, login.cPB.ProgressBar1.Value)
        ' Obtener_TA only hides the window, so the test closes it.
        login.cPB.Close()
    End Sub
End Class
