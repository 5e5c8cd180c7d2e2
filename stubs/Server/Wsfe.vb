Imports System.Globalization

''' <summary>
''' Stand-in for AFIP's WSFE (/wsfe/service.asmx): the last authorized number per CUIT, point of
''' sale and voucher type (FERecuperaLastCMPRequest), and the authorization of vouchers with a CAE
''' (FEAutRequest). Tickets must come from the stand-in WSAA for service "wsfe".
''' </summary>
Public Class Wsfe
    Public Shared ReadOnly Ns As XNamespace = "http://ar.gov.afip.dif.facturaelectronica/"

    ' Last authorized number by "cuit|point of sale|type".
    Private Shared ReadOnly Ultimos As New Dictionary(Of String, Long)
    ''' <summary>
    ''' The last numbers and the CAE counter live only in this process's memory and start at zero
    ''' for every CUIT, point of sale and type, so they reset whenever the process restarts, whereas
    ''' AFIP keeps its records across calls and sessions.
    ''' </summary>
    Private Shared lCae As Long

    ''' <summary>
    ''' The service's route: answers each operation the library calls by its element name.
    ''' </summary>
    Public Shared Function Service(ByVal op As XElement) As XElement
        Select Case op.Name.LocalName
            Case "FERecuperaLastCMPRequest" : Return FERecuperaLastCMPRequest(op)
            Case "FEAutRequest" : Return FEAutRequest(op)
        End Select
        Throw New Fault("Client", "Operacion no soportada: " & op.Name.LocalName)
    End Function

    Public Shared Function FERecuperaLastCMPRequest(ByVal op As XElement) As XElement
        Dim auth As XElement = Server.Child(op, "argAuth")
        Dim cmp As XElement = Server.Child(op, "argTCMP")
        Dim res As New XElement(Ns + "FERecuperaLastCMPRequestResult")
        Dim rechazo As String = Wsaa.Rechazo(Server.Texto(auth, "Token"), Server.Texto(auth, "Sign"), "wsfe", Server.Numero(auth, "cuit"))
        If rechazo Is Nothing Then
            SyncLock Ultimos
                res.Add(New XElement(Ns + "cbte_nro", Ultimo(Clave(Server.Numero(auth, "cuit"), Server.Numero(cmp, "PtoVta"), Server.Numero(cmp, "TipoCbte")))))
            End SyncLock
        End If
        res.Add([Error](rechazo))
        Return New XElement(Ns + "FERecuperaLastCMPRequestResponse", res)
    End Function

    ''' <summary>
    ''' Approves each detail whose numbers follow the last authorized one and whose amounts add up;
    ''' the header says A (all approved), R (none) or P (some).
    ''' </summary>
    Public Shared Function FEAutRequest(ByVal op As XElement) As XElement
        Dim auth As XElement = Server.Child(op, "argAuth")
        Dim fer As XElement = Server.Child(op, "Fer")
        Dim cuit As Long = Server.Numero(auth, "cuit")
        Dim res As New XElement(Ns + "FEAutRequestResult")
        Dim rechazo As String = Wsaa.Rechazo(Server.Texto(auth, "Token"), Server.Texto(auth, "Sign"), "wsfe", cuit)
        If rechazo Is Nothing Then
            Dim detalles As List(Of XElement) = Server.Child(fer, "Fedr").Elements().ToList()
            Dim resps As New XElement(Ns + "FedResp")
            Dim aprobados As Integer = 0
            For Each d As XElement In detalles
                Dim motivo As String = Nothing
                Dim cae As String = ""
                Dim vto As String = ""
                Dim desde As Long = Server.Numero(d, "cbt_desde"), hasta As Long = Server.Numero(d, "cbt_hasta")
                Dim suma As Double = Server.Importe(d, "imp_tot_conc") + Server.Importe(d, "imp_neto") + Server.Importe(d, "impto_liq") + Server.Importe(d, "impto_liq_rni") + Server.Importe(d, "imp_op_ex")
                SyncLock Ultimos
                    Dim k As String = Clave(cuit, Server.Numero(d, "punto_vta"), Server.Numero(d, "tipo_cbte"))
                    ' Only the numbering and the sum of the amounts are checked here; AFIP also
                    ' validates fields this stub reads but never checks, such as the document type
                    ' and number and the voucher date.
                    If desde <> Ultimo(k) + 1 OrElse hasta < desde Then
                        motivo = "El numero desde debe ser " & (Ultimo(k) + 1) & " y el hasta no menor"
                    ElseIf Math.Abs(Server.Importe(d, "imp_total") - suma) > 0.005 Then
                        motivo = "imp_total no es la suma de imp_tot_conc, imp_neto, impto_liq, impto_liq_rni e imp_op_ex (" & suma.ToString(CultureInfo.InvariantCulture) & ")"
                    Else
                        Ultimos(k) = hasta
                        lCae += 1
                        cae = DateTime.Now.ToString("yyMMdd", CultureInfo.InvariantCulture) & lCae.ToString("D8")
                        Dim f As DateTime
                        If Not DateTime.TryParseExact(Server.Texto(d, "fecha_cbte"), "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, f) Then f = DateTime.Today
                        vto = f.AddDays(10).ToString("yyyyMMdd", CultureInfo.InvariantCulture)
                        aprobados += 1
                    End If
                End SyncLock
                Dim r As New XElement(Ns + "FEDetalleResponse")
                For Each n As String In {"tipo_doc", "nro_doc", "tipo_cbte", "punto_vta", "cbt_desde", "cbt_hasta", "imp_total", "imp_tot_conc", "imp_neto", "impto_liq", "impto_liq_rni", "imp_op_ex"}
                    r.Add(New XElement(Ns + n, Server.Texto(d, n)))
                Next
                r.Add(New XElement(Ns + "resultado", If(motivo Is Nothing, "A", "R")), New XElement(Ns + "cae", cae),
                      New XElement(Ns + "fecha_cbte", Server.Texto(d, "fecha_cbte")), New XElement(Ns + "fecha_vto", vto),
                      New XElement(Ns + "motivo", If(motivo, "00")))
                For Each n As String In {"fecha_serv_desde", "fecha_serv_hasta", "fecha_venc_pago"}
                    r.Add(New XElement(Ns + n, Server.Texto(d, n)))
                Next
                resps.Add(r)
            Next
            Dim cab As XElement = Server.Child(fer, "Fecr")
            res.Add(New XElement(Ns + "FecResp",
                New XElement(Ns + "id", Server.Numero(cab, "id")), New XElement(Ns + "cuit", cuit),
                New XElement(Ns + "fecha_cae", DateTime.Now.ToString("yyyyMMdd", CultureInfo.InvariantCulture)),
                New XElement(Ns + "cantidadreg", detalles.Count),
                New XElement(Ns + "resultado", If(aprobados = detalles.Count, "A", If(aprobados = 0, "R", "P"))),
                New XElement(Ns + "motivo", If(aprobados = detalles.Count, "00", "Hay detalles rechazados")),
                New XElement(Ns + "reproceso", "N")), resps)
        End If
        res.Add([Error](rechazo))
        Return New XElement(Ns + "FEAutRequestResponse", res)
    End Function

    ''' <summary>
    ''' RError: code 0 when the ticket is accepted, 1000 with the reason when it is refused.
    ''' </summary>
    Private Shared Function [Error](ByVal rechazo As String) As XElement
        Return New XElement(Ns + "RError", New XElement(Ns + "percode", If(rechazo Is Nothing, 0, 1000)), New XElement(Ns + "perrmsg", If(rechazo, "OK")))
    End Function

    Private Shared Function Ultimo(ByVal k As String) As Long
        Dim n As Long = 0
        Ultimos.TryGetValue(k, n)
        Return n
    End Function

    Private Shared Function Clave(ByVal cuit As Long, ByVal pto As Long, ByVal tipo As Long) As String
        Return cuit & "|" & pto & "|" & tipo
    End Function
End Class
