''' <summary>
''' Checks DALSATRA_WSPSA5.FE_Consultar_CUIT. Without an address and ticket it returns the text
''' "Error de login". With them it returns a personaReturn and saves personaReturn.xml. For an
''' unknown CUIT it gives no datosGenerales and an errorConstancia carrying that CUIT and its
''' errors.
''' </summary>
Public Class PadronA5Tests
    <Fact>
    Public Sub FE_Consultar_CUIT_answers_known_and_unknown_persons()
        Dim dir As String = Carpeta()
        Dim a5 As New DALSATRA_WSPSA5 With {.Serializar = dir, .Cuit_Emisor = "20111111112"}
        Assert.Equal("Error de login", a5.FE_Consultar_CUIT(30711111113))

        a5.WS_URL = Url & "sr-padron/webservices/personaServiceA5"
        a5.Login_Ticket = Ticket("ws_sr_padron_a5")
        Dim p As WSPSA5.personaReturn = a5.FE_Consultar_CUIT(30711111113)
        Assert.Equal("DISTRIBUIDORA EJEMPLO SA", p.datosGenerales.razonSocial)
        Assert.Equal("LA PLATA", p.datosGenerales.domicilioFiscal.localidad)
        Assert.Contains("DISTRIBUIDORA EJEMPLO SA", File.ReadAllText(Path.Combine(dir, "personaReturn.xml")))

        p = a5.FE_Consultar_CUIT(20999999990)
        Assert.Null(p.datosGenerales)
        Assert.Equal(20999999990, p.errorConstancia.idPersona)
        Assert.NotEmpty(p.errorConstancia.error)
    End Sub
End Class
