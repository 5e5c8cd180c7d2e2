''' <summary>
''' Stand-in for AFIP's taxpayer register, scope A5 (personaServiceA5): getPersona answers from a
''' few persons it holds, for tickets its WSAA issued for ws_sr_padron_a5.
''' </summary>
Public Class PadronA5
    Public Shared ReadOnly Ns As XNamespace = "http://a5.soap.ws.server.puc.sr/"

    ''' <summary>
    ''' CUIT, kind, surname, name, company name, street, town, postcode, province.
    ''' </summary>
    Private Shared ReadOnly Personas As String()() = {
        New String() {"20111111112", "FISICA", "PEREZ", "JUAN", "", "AV RIVADAVIA 1234", "CIUDAD AUTONOMA BUENOS AIRES", "1406", "CIUDAD AUTONOMA BUENOS AIRES"},
        New String() {"30711111113", "JURIDICA", "", "", "DISTRIBUIDORA EJEMPLO SA", "CALLE 7 850", "LA PLATA", "1900", "BUENOS AIRES"}
    }

    Public Shared Function GetPersona(ByVal op As XElement) As XElement
        Dim rechazo As String = Wsaa.Rechazo(Server.Texto(op, "token"), Server.Texto(op, "sign"), "ws_sr_padron_a5", Server.Numero(op, "cuitRepresentada"))
        If rechazo IsNot Nothing Then Throw New Fault("Server", rechazo)
        Dim id As String = Server.Texto(op, "idPersona")
        ' Only the two persons in Personas can be found, while the real register answers for any
        ' registered CUIT.
        Dim p As String() = Personas.FirstOrDefault(Function(x) x(0) = id)
        Dim ret As XElement
        If p Is Nothing Then
            ret = New XElement("personaReturn", New XElement("errorConstancia", New XElement("idPersona", id), New XElement("error", "No existe persona con ese Id")))
        Else
            ' estadoClave is fixed at ACTIVO, unlike the real service, which reports each key's
            ' state.
            Dim dg As New XElement("datosGenerales", New XElement("idPersona", p(0)), New XElement("tipoPersona", p(1)), New XElement("estadoClave", "ACTIVO"))
            If p(1) = "FISICA" Then
                dg.Add(New XElement("apellido", p(2)), New XElement("nombre", p(3)))
            Else
                dg.Add(New XElement("razonSocial", p(4)))
            End If
            dg.Add(New XElement("domicilioFiscal", New XElement("direccion", p(5)), New XElement("localidad", p(6)), New XElement("codPostal", p(7)), New XElement("descripcionProvincia", p(8))))
            ret = New XElement("personaReturn", dg)
        End If
        ret.Add(New XElement("metadata", New XElement("fechaHora", DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss.fffzzz")), New XElement("servidor", "stand-in")))
        Return New XElement(Ns + "getPersonaResponse", ret)
    End Function
End Class
