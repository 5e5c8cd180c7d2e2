Imports DALSATRA.FE.WSFECRED

Public Class WSFECREDTests
    ''' <summary>
    ''' Lazy makes every test in the class share one wsfecred ticket, requested on first use.
    ''' </summary>
    Private Shared ReadOnly lTicket As New Lazy(Of FE_LoginTicket)(Function() Ticket("wsfecred"))

    ''' <summary>
    ''' The service class as a caller sets it up: CUIT, ticket and the stand-in's endpoint.
    ''' </summary>
    Private Shared Function Cred(Optional ByVal dir As String = "") As DALSATRA_WSFECRED
        ' An empty Serializar is the default for tests that do not check saved files.
        Dim c As New DALSATRA_WSFECRED With {.Cuit_Emisor = "20111111112", .Serializar = dir}
        c.WS_URL = Url & "wsfecred/FECredService"
        c.Login_Ticket = lTicket.Value
        Return c
    End Function

    Private Shared Function Cuentas(ByVal r As ConsultarCmpReturnType) As Long()
        ' The codes are sorted so that assertions do not depend on the order in which the server
        ' returns accounts.
        Return r.arrayComprobantes.Select(Function(x) x.codCtaCte).OrderBy(Function(x) x).ToArray()
    End Function

    <Fact>
    Public Sub FE_Obtener_Ping_answers_the_servers_state_or_NO()
        Dim c As DALSATRA_WSFECRED = Cred()
        Dim p As FE_Ping_Response = c.FE_Obtener_Ping()
        Assert.False(p.FE_Error)
        ' ToString lists the three states in the order Auth, App, DB.
        Assert.Equal("Auth: OK - App: OK - DB: OK", p.ToString())

        ' A path the server does not serve makes the ping report errors rather than throw.
        c.WS_URL = Url & "no/such/service"
        p = c.FE_Obtener_Ping()
        Assert.True(p.FE_Error)
        Assert.Equal("NO", p.AppServer)
        Assert.NotNull(p.FE_Error_Mensaje)
    End Sub

    <Fact>
    Public Sub FE_Consultar_Comprobantes_Emisor_and_Receptor_list_the_invoices_of_each_role()
        Dim dir As String = Carpeta()
        Dim reg As New Registro
        Dim c As DALSATRA_WSFECRED = Cred(dir)
        c.FE_Registro = reg

        Dim r As ConsultarCmpReturnType = c.FE_Consultar_Comprobantes_Emisor()
        ' On success arrayErrores is Nothing rather than an empty array.
        Assert.Null(r.arrayErrores)
        ' As issuer the CUIT sees accounts 1001 and 1002, and as receiver, further down, 1003 and
        ' 1004.
        Assert.Equal({1001L, 1002L}, Cuentas(r))
        Dim f As ComprobanteType = r.arrayComprobantes.First(Function(x) x.codCtaCte = 1001)
        Assert.Equal(20111111112, f.cuitEmisor)
        Assert.Equal(30711111113, f.cuitReceptor)
        Assert.Equal(New Date(2024, 3, 4), f.fechaEmision)
        Assert.Equal(150000D, f.importeTotal)
        Assert.Equal(EstadoCmpSimpleType.Recepcionado, f.estado.estado)
        ' The answer is saved under its type name with a leading underscore, and reg records the
        ' request's auth part with the CUIT in its text.
        Assert.Contains("<codCtaCte>1001</codCtaCte>", File.ReadAllText(Path.Combine(dir, "_WSFECRED.ConsultarCmpReturnType.xml")))
        Assert.Contains(reg.Registros, Function(x) x(1).Equals("WSFECRED.AuthRequestType") AndAlso x(2).Contains("20111111112"))

        r = c.FE_Consultar_Comprobantes_Receptor()
        Assert.Equal({1003L, 1004L}, Cuentas(r))
        f = r.arrayComprobantes.First(Function(x) x.codCtaCte = 1004)
        Assert.Equal(30722222229, f.cuitEmisor)
        Assert.Equal("DOL", f.codMoneda)
        Assert.Equal(870.5D, f.cotizacionMoneda)
        Assert.Equal(1200D, f.saldo)
    End Sub

    <Fact>
    Public Sub FE_Consultar_Comprobantes_applies_only_the_filters_given()
        Dim c As DALSATRA_WSFECRED = Cred()
        Dim desde As New DateTime(1980, 1, 1), hasta As New DateTime(2099, 12, 31)
        ' A value of 0 for CUIT, type and account code and -1 for either state means no filter.
        ' With dates spanning 1980 to 2099, this returns all of the issuer's accounts.
        Dim todos As ConsultarCmpReturnType = c.FE_Consultar_Comprobantes(RolSimpleType.Emisor, 0, 0, -1, desde, hasta, 0, -1)
        Assert.Equal({1001L, 1002L}, Cuentas(todos))
        ' Each following call sets one filter in turn: counterpart CUIT, voucher type 206, voucher
        ' state, account code, account state, and finally a May 2024 date range. Each leaves a
        ' single account.
        Assert.Equal({1001L}, Cuentas(c.FE_Consultar_Comprobantes(RolSimpleType.Emisor, 30711111113, 0, -1, desde, hasta, 0, -1)))
        Assert.Equal({1002L}, Cuentas(c.FE_Consultar_Comprobantes(RolSimpleType.Emisor, 0, 206, -1, desde, hasta, 0, -1)))
        Assert.Equal({1002L}, Cuentas(c.FE_Consultar_Comprobantes(RolSimpleType.Emisor, 0, 0, EstadoCmpSimpleType.Aceptado, desde, hasta, 0, -1)))
        Assert.Equal({1001L}, Cuentas(c.FE_Consultar_Comprobantes(RolSimpleType.Emisor, 0, 0, -1, desde, hasta, 1001, -1)))
        Assert.Equal({1001L}, Cuentas(c.FE_Consultar_Comprobantes(RolSimpleType.Emisor, 0, 0, -1, desde, hasta, 0, EstadoCtaCteSimpleType.Modificable)))
        Assert.Equal({1002L}, Cuentas(c.FE_Consultar_Comprobantes(RolSimpleType.Emisor, 0, 0, -1, New DateTime(2024, 5, 1), New DateTime(2024, 5, 31), 0, -1)))
        ' The counterpart filter follows the role: as receiver the counterpart is the issuer.
        Assert.Equal({1004L}, Cuentas(c.FE_Consultar_Comprobantes(RolSimpleType.Receptor, 30722222229, 0, -1, desde, hasta, 0, -1)))
        ' Filters combine: counterpart and type together match nothing, and the array is then
        ' empty rather than Nothing.
        Assert.Empty(c.FE_Consultar_Comprobantes(RolSimpleType.Receptor, 30711111113, 206, -1, desde, hasta, 0, -1).arrayComprobantes)
    End Sub

    <Fact>
    Public Sub Requests_with_a_CUIT_or_ticket_the_service_refuses_answer_errors()
        Dim c As DALSATRA_WSFECRED = Cred()
        ' A CUIT other than the ticket's gets error 600 and no comprobantes.
        c.Cuit_Emisor = "30711111113"
        Dim r As ConsultarCmpReturnType = c.FE_Consultar_Comprobantes_Emisor()
        Assert.Null(r.arrayComprobantes)
        Assert.Equal(600, r.arrayErrores.Single().codigo)

        c = Cred()
        ' A ticket for wsfe is refused with the same code, and the operation result is R.
        c.Login_Ticket = Ticket("wsfe")
        Dim a As OperacionFECredReturnType = c.FE_Aceptar_Comprobante(1003)
        Assert.Equal("R", a.resultado)
        Assert.Equal(600, a.arrayErrores.Single().codigo)
    End Sub

    <Fact>
    Public Sub FE_Aceptar_Comprobante_accepts_the_account_for_its_balance()
        Dim c As DALSATRA_WSFECRED = Cred()
        ' Accepting by account code alone takes the account's own balance, and the receiver's
        ' account 1003 ends up Aceptado.
        Dim a As OperacionFECredReturnType = c.FE_Aceptar_Comprobante(1003)
        Assert.Null(a.arrayErrores)
        Assert.Equal("A", a.resultado)
        Assert.Equal(1003, a.codCtaCte)
        Dim f As ComprobanteType = c.FE_Consultar_Comprobantes_Receptor().arrayComprobantes.First(Function(x) x.codCtaCte = 1003)
        Assert.Equal(EstadoCmpSimpleType.Aceptado, f.estado.estado)

        ' Neither an accepted account nor one the CUIT issued can be accepted.
        Assert.Equal("R", c.FE_Aceptar_Comprobante(1003).resultado)
        Assert.Equal("R", c.FE_Aceptar_Comprobante(1001).resultado)
    End Sub

    <Fact>
    Public Sub FE_Aceptar_Comprobante_refuses_a_balance_that_does_not_match()
        Dim c As DALSATRA_WSFECRED = Cred()
        Dim id As New IdCtaCteType With {.codCtaCte = 1004}
        ' The full overload states an amount of 1000 DOL at 870.5, while account 1004 has a
        ' balance of 1200, so the request is refused with a saldo message.
        Dim a As OperacionFECredReturnType = c.FE_Aceptar_Comprobante(id, Nothing, Nothing, Nothing, Nothing, TipoCancelacionSimpleType.TOT, False, 0, False, 0, False, 0, False, 1000D, "DOL", 870.5D)
        Assert.Equal("R", a.resultado)
        Assert.Contains("saldo", a.arrayErrores.Single().descripcion)
        Dim f As ComprobanteType = c.FE_Consultar_Comprobantes_Receptor().arrayComprobantes.First(Function(x) x.codCtaCte = 1004)
        ' A refused acceptance leaves the account state unchanged.
        Assert.Equal(EstadoCmpSimpleType.Recepcionado, f.estado.estado)
    End Sub
End Class
