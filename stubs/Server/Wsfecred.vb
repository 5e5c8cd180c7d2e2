Imports System.Globalization

''' <summary>
''' Stand-in for AFIP's MiPyMEs electronic credit invoice service (WSFECRED, FECredService): it
''' holds a few FCE invoices, lists them with consultarComprobantes, accepts them with
''' aceptarFECred and answers dummy, for tickets its WSAA issued for wsfecred.
''' </summary>
Public Class Wsfecred
    Public Shared ReadOnly Ns As XNamespace = "http://ar.gob.afip.wsfecred/FECredService/"

    ''' <summary>
    ''' An invoice and its account (codCtaCte).
    ''' </summary>
    Private Class Factura
        Public CodCtaCte As Long
        Public CuitEmisor As Long
        Public RazonEmisor As String
        Public CuitReceptor As Long
        Public RazonReceptor As String
        Public Tipo As Short
        Public PtoVta As Integer
        Public Nro As Long
        Public Fecha As Date
        Public Total As Decimal
        Public Saldo As Decimal
        Public Moneda As String
        Public Cotizacion As Decimal
        Public Estado As String
        Public FechaEstado As DateTime = New DateTime(2024, 7, 1)
    End Class

    ''' <summary>
    ''' These four sample invoices are the whole data set, and acceptances change them only in
    ''' memory until the process ends; the real service answers from the invoices actually issued to
    ''' and by the represented CUIT.
    ''' </summary>
    Private Shared ReadOnly Facturas As New List(Of Factura) From {
        New Factura With {.CodCtaCte = 1001, .CuitEmisor = 20111111112, .RazonEmisor = "PEREZ JUAN", .CuitReceptor = 30711111113, .RazonReceptor = "DISTRIBUIDORA EJEMPLO SA",
            .Tipo = 201, .PtoVta = 1, .Nro = 15, .Fecha = New Date(2024, 3, 4), .Total = 150000D, .Saldo = 150000D, .Moneda = "PES", .Cotizacion = 1D, .Estado = "Recepcionado"},
        New Factura With {.CodCtaCte = 1002, .CuitEmisor = 20111111112, .RazonEmisor = "PEREZ JUAN", .CuitReceptor = 30722222229, .RazonReceptor = "COMERCIAL SUR SRL",
            .Tipo = 206, .PtoVta = 1, .Nro = 3, .Fecha = New Date(2024, 5, 10), .Total = 98000D, .Saldo = 98000D, .Moneda = "PES", .Cotizacion = 1D, .Estado = "Aceptado"},
        New Factura With {.CodCtaCte = 1003, .CuitEmisor = 30711111113, .RazonEmisor = "DISTRIBUIDORA EJEMPLO SA", .CuitReceptor = 20111111112, .RazonReceptor = "PEREZ JUAN",
            .Tipo = 201, .PtoVta = 3, .Nro = 42, .Fecha = New Date(2024, 4, 2), .Total = 250000.5D, .Saldo = 250000.5D, .Moneda = "PES", .Cotizacion = 1D, .Estado = "Recepcionado"},
        New Factura With {.CodCtaCte = 1004, .CuitEmisor = 30722222229, .RazonEmisor = "COMERCIAL SUR SRL", .CuitReceptor = 20111111112, .RazonReceptor = "PEREZ JUAN",
            .Tipo = 201, .PtoVta = 2, .Nro = 7, .Fecha = New Date(2024, 6, 20), .Total = 1200D, .Saldo = 1200D, .Moneda = "DOL", .Cotizacion = 870.5D, .Estado = "Recepcionado"}
    }

    ''' <summary>
    ''' Dispatches by the operation element; an empty Body is the dummy request.
    ''' </summary>
    Public Shared Function Operar(ByVal op As XElement) As XElement
        ' The dummy answers OK for the application, authentication and database servers without
        ' checking anything, while the real dummy reports each server's actual state.
        If op Is Nothing OrElse op.Name.LocalName = "dummy" Then
            Return New XElement(Ns + "dummyResponse", New XElement("dummyReturn", New XElement("appserver", "OK"), New XElement("authserver", "OK"), New XElement("dbserver", "OK")))
        End If
        Select Case op.Name.LocalName
            Case "consultarComprobantes" : Return New XElement(Ns + "consultarComprobantesResponse", ConsultarComprobantes(op))
            Case "aceptarFECred" : Return New XElement(Ns + "aceptarFECredResponse", AceptarFECred(op))
        End Select
        Throw New Fault("Client", "Operacion desconocida: " & op.Name.LocalName)
    End Function

    Private Shared Function ConsultarComprobantes(ByVal op As XElement) As XElement
        Dim ret As New XElement("consultarCmpReturn")
        Dim cuit As Long
        Dim err As XElement = Autorizar(op, cuit)
        If err IsNot Nothing Then ret.Add(err) : Return ret
        Dim emisor As Boolean = Server.Texto(op, "rolCUITRepresentada") = "Emisor"
        Dim fecha As XElement = Server.Child(op, "fecha")
        Dim desde As Date = Date.Parse(Server.Texto(fecha, "desde"), CultureInfo.InvariantCulture)
        Dim hasta As Date = Date.Parse(Server.Texto(fecha, "hasta"), CultureInfo.InvariantCulture)
        Dim lista As New XElement("arrayComprobantes")
        SyncLock Facturas
            For Each f As Factura In Facturas
                If If(emisor, f.CuitEmisor, f.CuitReceptor) <> cuit Then Continue For
                If Not Filtro(op, "CUITContraparte", If(emisor, f.CuitReceptor, f.CuitEmisor).ToString()) _
                    OrElse Not Filtro(op, "codTipoCmp", f.Tipo.ToString()) OrElse Not Filtro(op, "estadoCmp", f.Estado) _
                    OrElse Not Filtro(op, "codCtaCte", f.CodCtaCte.ToString()) OrElse Not Filtro(op, "estadoCtaCte", EstadoCtaCte(f.Estado)) _
                    OrElse f.Fecha < desde OrElse f.Fecha > hasta Then Continue For
                lista.Add(New XElement("comprobante",
                    New XElement("cuitEmisor", f.CuitEmisor), New XElement("razonSocialEmi", f.RazonEmisor),
                    New XElement("cuitReceptor", f.CuitReceptor), New XElement("razonSocialRecep", f.RazonReceptor),
                    New XElement("codTipoCmp", f.Tipo), New XElement("ptoVta", f.PtoVta), New XElement("nroCmp", f.Nro),
                    New XElement("fechaEmision", f.Fecha.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)),
                    New XElement("importeTotal", f.Total), New XElement("saldo", f.Saldo),
                    New XElement("codMoneda", f.Moneda), New XElement("cotizacionMoneda", f.Cotizacion), New XElement("codCtaCte", f.CodCtaCte),
                    New XElement("estado", New XElement("estado", f.Estado), New XElement("fechaHoraEstado", f.FechaEstado.ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture)))))
            Next
        End SyncLock
        ret.Add(lista)
        Return ret
    End Function

    ''' <summary>
    ''' Accepts the account of an invoice the CUIT receives, for its balance in its currency.
    ''' </summary>
    Private Shared Function AceptarFECred(ByVal op As XElement) As XElement
        Dim ret As New XElement("operacionFECredReturn")
        Dim cuit As Long
        Dim err As XElement = Autorizar(op, cuit)
        If err IsNot Nothing Then ret.Add(New XElement("resultado", "R"), err) : Return ret
        Dim cod As Long = Server.Numero(Server.Child(op, "idCtaCte"), "codCtaCte")
        Dim saldo As Decimal
        Decimal.TryParse(Server.Texto(op, "saldoAceptado"), NumberStyles.Number, CultureInfo.InvariantCulture, saldo)
        Dim motivo As String = Nothing
        SyncLock Facturas
            Dim f As Factura = Facturas.FirstOrDefault(Function(x) x.CodCtaCte = cod AndAlso x.CuitReceptor = cuit)
            If f Is Nothing Then
                motivo = "La cuenta corriente " & cod & " no existe o no corresponde a un comprobante recibido por " & cuit
            ElseIf f.Estado <> "Recepcionado" AndAlso f.Estado <> "PendienteRecepcion" Then
                motivo = "El comprobante esta en estado " & f.Estado & " y no puede aceptarse"
            ElseIf saldo <> f.Saldo OrElse Server.Texto(op, "codMoneda") <> f.Moneda Then
                motivo = "El saldo aceptado no coincide con el saldo de la cuenta corriente (" & f.Saldo.ToString(CultureInfo.InvariantCulture) & " " & f.Moneda & ")"
            Else
                f.Estado = "Aceptado"
                f.FechaEstado = DateTime.Now
            End If
        End SyncLock
        ret.Add(New XElement("codCtaCte", cod), New XElement("resultado", If(motivo Is Nothing, "A", "R")))
        If motivo IsNot Nothing Then ret.Add(Errores(1000, motivo))
        Return ret
    End Function

    ''' <summary>
    ''' The error for a refused ticket or CUIT (checked as for WSFEv1), or Nothing.
    ''' </summary>
    Private Shared Function Autorizar(ByVal op As XElement, ByRef cuit As Long) As XElement
        Dim auth As XElement = Server.Child(op, "authRequest")
        cuit = Server.Numero(auth, "cuitRepresentada")
        Dim motivo As String = Wsaa.Rechazo(Server.Texto(auth, "token"), Server.Texto(auth, "sign"), "wsfecred", If(cuit = 0, -1, cuit))
        Return If(motivo Is Nothing, Nothing, Errores(600, motivo))
    End Function

    ''' <summary>
    ''' True when the optional filter element is absent or equals the value.
    ''' </summary>
    Private Shared Function Filtro(ByVal op As XElement, ByVal name As String, ByVal valor As String) As Boolean
        Return Server.Child(op, name) Is Nothing OrElse Server.Texto(op, name) = valor
    End Function

    Private Shared Function EstadoCtaCte(ByVal estado As String) As String
        Select Case estado
            Case "Aceptado" : Return "Aceptada"
            Case "Rechazado" : Return "Rechazada"
            Case "InformadoAgDptoCltv" : Return "InformadaAgDptoCltv"
        End Select
        Return "Modificable"
    End Function

    Private Shared Function Errores(ByVal codigo As Integer, ByVal descripcion As String) As XElement
        Return New XElement("arrayErrores", New XElement("codigoDescripcion", New XElement("codigo", codigo), New XElement("descripcion", descripcion)))
    End Function
End Class
