Option Strict On
Option Explicit On

Namespace WSFE

    ''' <summary>
    ''' Answer of FEDummy: the state of the service's application, database and authentication servers.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.facturaelectronica/"), System.SerializableAttribute()>
    Partial Public Class DummyResponse
        ''' <summary>
        ''' The three states are plain strings, read as the service sent them. A missing element
        ''' leaves its property Nothing.
        ''' </summary>
        Public Property appserver As String
        Public Property dbserver As String
        Public Property authserver As String
    End Class

    ''' <summary>
    ''' Point of sale and voucher type whose last authorized number is asked for.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.facturaelectronica/"), System.SerializableAttribute()>
    Partial Public Class FELastCMPtype
        ''' <summary>
        ''' PtoVta and TipoCbte are Integers, like punto_vta and tipo_cbte of FEDetalleRequest, so
        ''' values can be copied between the two classes directly.
        ''' </summary>
        Public Property PtoVta As Integer
        Public Property TipoCbte As Integer
    End Class

    ''' <summary>
    ''' Last authorized voucher number, or the error in RError.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.facturaelectronica/"), System.SerializableAttribute()>
    Partial Public Class FERecuperaLastCMPResponse
        ''' <summary>
        ''' An answer that carries only RError leaves cbte_nro at its default of 0, so RError is
        ''' read before 0 is taken to mean there is no voucher yet. Otherwise the next number is one
        ''' above: 41 gives 42.
        ''' </summary>
        Public Property cbte_nro As Integer
        Public Property RError As vError
    End Class

    ''' <summary>
    ''' Last request id used by the CUIT, or the error in RError.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.facturaelectronica/"), System.SerializableAttribute()>
    Partial Public Class FEUltNroResponse
        ''' <summary>
        ''' nro is a wrapper object. When its element is missing, nro is Nothing and reading
        ''' nro.value throws NullReferenceException.
        ''' </summary>
        Public Property nro As UltNroResponse
        Public Property RError As vError
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.facturaelectronica/"), System.SerializableAttribute()>
    Partial Public Class UltNroResponse
        Public Property value As Long
    End Class

    ''' <summary>
    ''' Most details a request may hold, or the error in RError.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.facturaelectronica/"), System.SerializableAttribute()>
    Partial Public Class FERecuperaQTYResponse
        ''' <summary>
        ''' qty is wrapped the same way as nro, so it is tested for Nothing before qty.value is
        ''' read. That value bounds how many entries Fedr may carry.
        ''' </summary>
        Public Property qty As cantidadmaxregResponse
        Public Property RError As vError
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.facturaelectronica/"), System.SerializableAttribute()>
    Partial Public Class cantidadmaxregResponse
        Public Property value As Integer
    End Class

    ''' <summary>
    ''' Authorization request: the header (Fecr) and its details (Fedr).
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.facturaelectronica/"), System.SerializableAttribute()>
    Partial Public Class FERequest
        Public Property Fecr As FECabeceraRequest
        ''' <summary>
        ''' Fecr.cantidadreg and the length of Fedr describe the same count, so a single detail goes
        ''' with a cantidadreg of 1. Nothing in this class keeps the two in step when details are
        ''' added or removed.
        ''' </summary>
        Public Property Fedr As FEDetalleRequest()
    End Class

    ''' <summary>
    ''' Request header: its id, the number of details and whether services are sold.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.facturaelectronica/"), System.SerializableAttribute()>
    Partial Public Class FECabeceraRequest
        ''' <summary>
        ''' id is a Long, like UltNroResponse.value, so the last id read there can be incremented
        ''' and assigned with no conversion: a last id of 57 gives 58.
        ''' </summary>
        Public Property id As Long
        Public Property cantidadreg As Integer
        Public Property presta_serv As Integer
    End Class

    ''' <summary>
    ''' One voucher (or range of vouchers) to authorize. Dates go as yyyyMMdd text.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.facturaelectronica/"), System.SerializableAttribute()>
    Partial Public Class FEDetalleRequest
        Public Property tipo_doc As Integer
        Public Property nro_doc As Long
        Public Property tipo_cbte As Integer
        Public Property punto_vta As Integer
        ''' <summary>
        ''' cbt_desde and cbt_hasta bound a range of numbers. A single voucher numbered 42 sends 42
        ''' in both, while 42 to 44 covers three vouchers.
        ''' </summary>
        Public Property cbt_desde As Long
        Public Property cbt_hasta As Long
        ''' <summary>
        ''' The amounts are Double, and XmlSerializer writes the shortest text that round-trips each
        ''' value. 1210 therefore goes out as 1210, but an unrounded sum may go out with many
        ''' digits.
        ''' </summary>
        Public Property imp_total As Double
        Public Property imp_tot_conc As Double
        Public Property imp_neto As Double
        Public Property impto_liq As Double
        Public Property impto_liq_rni As Double
        Public Property imp_op_ex As Double
        ''' <summary>
        ''' Option Strict On applies in this file, so assigning a Date to these String dates does
        ''' not compile. Date.ToString("yyyyMMdd") produces the expected text.
        ''' </summary>
        Public Property fecha_cbte As String
        Public Property fecha_serv_desde As String
        Public Property fecha_serv_hasta As String
        Public Property fecha_venc_pago As String
    End Class

    ''' <summary>
    ''' Authorization answer: the header (FecResp), one result per detail (FedResp) and RError.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.facturaelectronica/"), System.SerializableAttribute()>
    Partial Public Class FEResponse
        Public Property FecResp As FECabeceraResponse
        ''' <summary>
        ''' A missing array stays Nothing, and RError may be all that came back, so FedResp needs a
        ''' check for Nothing and for its length before FedResp(0) is read.
        ''' </summary>
        Public Property FedResp As FEDetalleResponse()
        Public Property RError As vError
    End Class

    ''' <summary>
    ''' Answer header: resultado is A (approved), P (partly) or R (rejected), with its motivo.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.facturaelectronica/"), System.SerializableAttribute()>
    Partial Public Class FECabeceraResponse
        Public Property id As Long
        Public Property cuit As Long
        Public Property fecha_cae As String
        Public Property cantidadreg As Integer
        ''' <summary>
        ''' When resultado is P, the header alone does not say which details were accepted; the
        ''' entries of FedResp carry that.
        ''' </summary>
        Public Property resultado As String
        Public Property motivo As String
        Public Property reproceso As String
    End Class

    '''<remarks/>
    Public Delegate Sub FERecuperaQTYRequestCompletedEventHandler(ByVal sender As Object, ByVal e As FERecuperaQTYRequestCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEDummyCompletedEventHandler(ByVal sender As Object, ByVal e As FEDummyCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FERecuperaLastCMPRequestCompletedEventHandler(ByVal sender As Object, ByVal e As FERecuperaLastCMPRequestCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEUltNroRequestCompletedEventHandler(ByVal sender As Object, ByVal e As FEUltNroRequestCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEAutRequestCompletedEventHandler(ByVal sender As Object, ByVal e As FEAutRequestCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEConsultaCAERequestCompletedEventHandler(ByVal sender As Object, ByVal e As FEConsultaCAERequestCompletedEventArgs)

    ''' <summary>
    ''' Event data of an asynchronous call: Result throws when the call failed or was cancelled.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class FERecuperaQTYRequestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' results holds the values the call returned. Result uses only index 0.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FERecuperaQTYResponse
            Get
                ' Option Strict On does not change this check or the cast below: both act only at
                ' run time.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), FERecuperaQTYResponse)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class FEDummyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DummyResponse
            Get
                ' After a failure, the service's own message is in the InnerException of the
                ' TargetInvocationException thrown here, or can be read directly from e.Error.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), DummyResponse)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class FERecuperaLastCMPRequestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FERecuperaLastCMPResponse
            Get
                ' A reply reached through Result got past the transport stage, but its RError can
                ' still hold an error reported by the service.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), FERecuperaLastCMPResponse)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class FEUltNroRequestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FEUltNroResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), FEUltNroResponse)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class FEAutRequestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' The constructor is Friend, so handlers receive these objects but cannot build them
        ''' outside this assembly.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FEResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' The FEResponse reached here holds FecResp, FedResp and RError, and each is
                ' checked as it would be after the synchronous call.
                Return CType(Me.results(0), FEResponse)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class FEConsultaCAERequestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Cancelled and Error can be read on e without throwing, unlike this property.
        ''' </summary>
        Public ReadOnly Property Result() As FEConsultaCAEResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), FEConsultaCAEResponse)
            End Get
        End Property
    End Class
End Namespace
