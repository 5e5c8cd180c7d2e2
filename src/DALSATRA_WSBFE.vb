' Wraps a WSBFEv1 service proxy to ask for the last authorised voucher number and to submit one
' voucher with its items for authorisation. Both calls read the Token and Sign that the
' Login_Ticket setter copies into a shared auth request, so Login_Ticket must be assigned before
' either call. Testing picks one of two service URLs, and any failure inside the service call is
' rethrown as a DALSATRA_FEWS_Error with the generic web service code.
Imports System.Runtime.InteropServices

<System.Serializable()> _
<ComClass()> _
Public Class DALSATRA_WSBFE


    Public Test_Modo

    ''' <summary>
    ''' Assigning this field directly does not copy Token and Sign into the auth request the way the
    ''' Login_Ticket setter does.
    ''' </summary>
    Public lLogin_Ticket As FE_LoginTicket

    Private oWSBFE As New WSBFEv1.Service
    ''' <summary>
    ''' Shared by both calls: its Token and Sign come from Login_Ticket, and FE_Procesar_CPBT
    ''' overwrites its Cuit on every call.
    ''' </summary>
    Private oBFEAuthRequest As New WSBFEv1.ClsBFEAuthRequest

    Private lCuit_Emisor As String
    Property Cuit_Emisor As String
        Get
            Return lCuit_Emisor
        End Get
        Set(value As String)
            lCuit_Emisor = value
        End Set
    End Property

    ''' <summary>
    ''' The initializer does not run the setter, so the proxy keeps its own default Url until
    ''' Testing is assigned.
    ''' </summary>
    Private lTesting As Boolean = True
    Property Testing As Boolean
        Get
            Return lTesting
        End Get
        Set(_testing As Boolean)
            lTesting = _testing
            If lTesting Then
                oWSBFE.Url = "https://wswhomo.afip.gov.ar/wsbfe/service.asmx"
            Else
                oWSBFE.Url = "https://servicios1.afip.gov.ar/wsbfe/service.asmx"
            End If
        End Set
    End Property

    Public Property Login_Ticket As FE_LoginTicket
        Get
            Return lLogin_Ticket
        End Get
        Set(ByVal Value As FE_LoginTicket)
            lLogin_Ticket = Value
            ' Value must not be Nothing, because its Token and Sign are read at once.
            oBFEAuthRequest.Token = Value.Token
            oBFEAuthRequest.Sign = Value.Sign
        End Set
    End Property

    Function FE_Ultimo_Comprobante(ByVal nTipo_cbte As Integer, ByVal nPtoVta As Integer,
                                   ByRef dFecha As DateTime, ByRef nUltimo As Integer) As WSBFEv1.BFEResponseLast_CMP
        Dim oLast_CBTE As New WSBFEv1.ClsBFE_LastCMP
        Dim oRta As New WSBFEv1.BFEResponseLast_CMP

        ' Token and Sign reflect the last Login_Ticket assigned, and the Cuit comes from
        ' Cuit_Emisor rather than from any voucher.
        oLast_CBTE.Sign = oBFEAuthRequest.Sign
        oLast_CBTE.Token = oBFEAuthRequest.Token
        oLast_CBTE.Cuit = Cuit_Emisor
        oLast_CBTE.Tipo_cbte = nTipo_cbte
        oLast_CBTE.Pto_venta = nPtoVta
        Try
            oRta = oWSBFE.BFEGetLast_CMP(oLast_CBTE)
            ' Any failure, including a missing result, reaches the caller as a DALSATRA_FEWS_Error,
            ' possibly with nUltimo unchanged.
            nUltimo = oRta.BFEResult_LastCMP.Cbte_nro
            ' When the result is zero, dFecha keeps whatever value the caller passed in.
            If nUltimo > 0 Then
                Dim Fecha As String = oRta.BFEResult_LastCMP.Cbte_fecha
                ' Reorders yyyyMMdd into dd/MM/yyyy and reads it in that fixed format, whatever the
                ' culture.
                Fecha = Fecha.Substring(6, 2) & "/" & Fecha.Substring(4, 2) & "/" & Fecha.Substring(0, 4)
                dFecha = DateTime.ParseExact(Fecha, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
            End If
            Return oRta
        Catch ex As Exception
            Throw New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Generico, ex)
        End Try
    End Function

    Function FE_Procesar_CPBT(ByVal oCPBT As Object) As WSBFEv1.BFEResponseAuthorize

        Dim oBFERequest As New WSBFEv1.ClsBFERequest
        ' Starts with one slot, and the loop grows it with ReDim Preserve to one slot per item, so
        ' three items end at indexes 0 to 2. With no items it stays a one-slot array holding
        ' Nothing.
        Dim aItem(0) As WSBFEv1.Item

        ' oCPBT is late bound, so each member read here and in the loop is resolved at run time. A
        ' missing member throws before the Try and reaches the caller unwrapped.
        oBFEAuthRequest.Cuit = oCPBT.Origen_Cuit
        With oBFERequest
            .Id = oCPBT.ID
            .Tipo_doc = oCPBT.Tipo_doc
            .Nro_doc = oCPBT.Nro_doc
            .Zona = oCPBT.Zona
            .Tipo_cbte = oCPBT.Tipo_cbte
            .Punto_vta = oCPBT.punto_vta
            .Cbte_nro = oCPBT.Cbte_nro

            .Imp_total = oCPBT.imp_total
            .Imp_tot_conc = oCPBT.imp_tot_conc
            .Imp_neto = oCPBT.imp_neto
            .Impto_liq = oCPBT.impto_liq
            .Impto_liq_rni = oCPBT.impto_liq_rni
            .Imp_op_ex = oCPBT.imp_op_ex
            .Imp_perc = oCPBT.Imp_perc
            .Imp_iibb = oCPBT.Imp_iibb
            .Imp_perc_mun = oCPBT.Imp_perc_mun
            .Imp_internos = oCPBT.Imp_internos
            .Imp_moneda_Id = oCPBT.Imp_moneda_Id
            .Imp_moneda_ctz = oCPBT.Imp_moneda_ctz
            ' Writes the date as eight digits, year first, which is the layout
            ' FE_Ultimo_Comprobante reads back.
            .Fecha_cbte = Format(oCPBT.fecha_cbte, "yyyyMMdd")
        End With
        Dim i As Integer = 0
        For Each oCBTE In oCPBT.Items
            ReDim Preserve aItem(i)
            aItem(i) = New WSBFEv1.Item
            With aItem(i)
                .Pro_codigo_ncm = oCBTE.Pro_codigo_ncm
                .Pro_codigo_sec = oCBTE.Pro_codigo_sec
                .Pro_ds = oCBTE.Pro_ds
                .Pro_qty = oCBTE.Pro_qty
                .Pro_umed = oCBTE.Pro_umed
                .Pro_precio_uni = oCBTE.Pro_precio_uni
                .Imp_bonif = oCBTE.Imp_bonif
                .Imp_total = oCBTE.Imp_total
                .Iva_id = oCBTE.Iva_id
            End With
            i += 1
        Next

        oBFERequest.Items = aItem

        Try
            Dim oSalida As WSBFEv1.BFEResponseAuthorize = oWSBFE.BFEAuthorize(oBFEAuthRequest, oBFERequest)
            Return oSalida
        Catch ex As Exception
            Throw New DALSATRA_FEWS_Error(DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Generico, ex)
        End Try
    End Function

    Public ReadOnly Property Libreria As FE_AssemblyName
        Get
            ' Each read builds a new FE_AssemblyName.
            Return New FE_AssemblyName
        End Get
    End Property

End Class
