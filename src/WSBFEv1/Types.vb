Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace WSBFEv1

    ''' <summary>
    ''' One voucher to authorize. Dates travel as yyyyMMdd text; Items, CbtesAsoc and Opcionales
    ''' are left out when Nothing.
    ''' </summary>
    <XmlType([Namespace]:="http://ar.gov.afip.dif.bfev1/"), System.SerializableAttribute()>
    Partial Public Class ClsBFERequest
        ''' <summary>
        ''' XmlSerializer writes these properties as elements in the order they are declared, so
        ''' moving a property changes the order of the elements sent.
        ''' </summary>
        Public Property Id As Long
        ''' <summary>
        ''' Option Strict Off applies in this file, so an Integer assigned to a Short field such as
        ''' Tipo_doc, Zona or Tipo_cbte compiles without complaint and is narrowed at run time. A
        ''' value above 32767 then throws OverflowException when it is assigned, not when the code
        ''' is built.
        ''' </summary>
        Public Property Tipo_doc As Short
        Public Property Nro_doc As Long
        Public Property Zona As Short
        Public Property Tipo_cbte As Short
        Public Property Punto_vta As Integer
        ''' <summary>
        ''' Cbte_nro is a Long and Punto_vta an Integer. CbteAsoc, ClsBFEGetCMP and ClsBFEResponse
        ''' use the same pair of types, so a voucher number can be copied between them with no
        ''' conversion.
        ''' </summary>
        Public Property Cbte_nro As Long
        ''' <summary>
        ''' The amounts are Double, so they carry binary rounding. XmlSerializer writes each one
        ''' with as many digits as it needs to round-trip, so 0.1 + 0.2 goes out as
        ''' 0.30000000000000004 unless it is rounded before it is assigned.
        ''' </summary>
        Public Property Imp_total As Double
        Public Property Imp_tot_conc As Double
        Public Property Imp_neto As Double
        Public Property Impto_liq As Double
        Public Property Impto_liq_rni As Double
        Public Property Imp_op_ex As Double
        Public Property Imp_perc As Double
        Public Property Imp_iibb As Double
        Public Property Imp_perc_mun As Double
        Public Property Imp_internos As Double
        Public Property Imp_moneda_Id As String
        Public Property Imp_moneda_ctz As Double
        ''' <summary>
        ''' Under Option Strict Off, assigning a Date to Fecha_cbte or Fecha_vto_pago compiles and
        ''' converts it with the current culture's short date pattern, not with yyyyMMdd.
        ''' Date.ToString("yyyyMMdd") gives the expected text.
        ''' </summary>
        Public Property Fecha_cbte As String
        Public Property Fecha_vto_pago As String
        ''' <summary>
        ''' An empty array differs from Nothing: XmlSerializer still writes an empty element for it,
        ''' while Nothing omits the element.
        ''' </summary>
        Public Property Opcionales As Opcional()
        Public Property Items As Item()
        Public Property CbtesAsoc As CbteAsoc()
    End Class

    ''' <summary>
    ''' One line of a voucher: NCM and own product codes, quantity, unit, price, discount, total
    ''' and VAT rate id.
    ''' </summary>
    <XmlType([Namespace]:="http://ar.gov.afip.dif.bfev1/"), System.SerializableAttribute()>
    Partial Public Class Item
        ''' <summary>
        ''' Both product codes are String, so leading zeros in a code pass through serialization
        ''' unchanged.
        ''' </summary>
        Public Property Pro_codigo_ncm As String
        Public Property Pro_codigo_sec As String
        Public Property Pro_ds As String
        ''' <summary>
        ''' No member here derives Imp_total from quantity, unit price and discount. The caller sets
        ''' each of them, and nothing checks that they agree.
        ''' </summary>
        Public Property Pro_qty As Double
        Public Property Pro_umed As Integer
        Public Property Pro_precio_uni As Double
        Public Property Imp_bonif As Double
        Public Property Imp_total As Double
        Public Property Iva_id As Short
    End Class

    ''' <summary>
    ''' A voucher the authorized one refers to (for example the invoice a credit note cancels).
    ''' </summary>
    <XmlType([Namespace]:="http://ar.gov.afip.dif.bfev1/"), System.SerializableAttribute()>
    Partial Public Class CbteAsoc
        Public Property Tipo_cbte As Short
        Public Property Punto_vta As Integer
        Public Property Cbte_nro As Long
        ''' <summary>
        ''' Cuit is a String here but a Long in ClsBFEResponse. An eleven-digit value can reach
        ''' 99999999999, which is far above Integer's limit of 2147483647 but well inside Long, and
        ''' converting between the two forms is left to the caller.
        ''' </summary>
        Public Property Cuit As String
        Public Property Fecha_cbte As String
    End Class

    ''' <summary>
    ''' Result of BFEAuthorize: the voucher with its CAE and due date (yyyyMMdd), and Resultado
    ''' "A" when approved.
    ''' </summary>
    <XmlType([Namespace]:="http://ar.gov.afip.dif.bfev1/"), System.SerializableAttribute()>
    Partial Public Class ClsBFEResponse
        Public Property Id As Long
        Public Property Cuit As Long
        Public Property Tipo_cbte As Short
        Public Property Punto_vta As Integer
        ''' <summary>
        ''' Tipo_cbte, Punto_vta and Cbte_nro have the same types as in ClsBFERequest and
        ''' ClsBFEGetCMP, so they can be compared with those directly or copied into a BFEGetCMP
        ''' lookup.
        ''' </summary>
        Public Property Cbte_nro As Long
        Public Property Fch_cbte As String
        ''' <summary>
        ''' Cae and Fch_venc_Cae are Strings, so the code keeps its digits and leading zeros exactly
        ''' as received. Turning Fch_venc_Cae into a Date needs ParseExact with the yyyyMMdd
        ''' pattern.
        ''' </summary>
        Public Property Cae As String
        Public Property Fch_venc_Cae As String
        ''' <summary>
        ''' When the Resultado element is missing, XmlSerializer leaves the property Nothing, which
        ''' also compares as different from "A".
        ''' </summary>
        Public Property Resultado As String
        Public Property Obs As String
    End Class

    ''' <summary>
    ''' Reply of BFEAuthorize. BFEErr carries code 0 when there is no error.
    ''' </summary>
    <XmlType([Namespace]:="http://ar.gov.afip.dif.bfev1/"), System.SerializableAttribute()>
    Partial Public Class BFEResponseAuthorize
        ''' <summary>
        ''' The three parts are read independently. ClsBFEErr and ClsBFEEvents are shared by the
        ''' three reply classes in this file, so one routine can check the error of any of them
        ''' before the result is used.
        ''' </summary>
        Public Property BFEResultAuth As ClsBFEResponse
        Public Property BFEErr As ClsBFEErr
        Public Property BFEEvents As ClsBFEEvents
    End Class

    ''' <summary>
    ''' Reply of BFEGetLast_CMP: the last number authorized and its date.
    ''' </summary>
    <XmlType([Namespace]:="http://ar.gov.afip.dif.bfev1/"), System.SerializableAttribute()>
    Partial Public Class BFEResponseLast_CMP
        ''' <summary>
        ''' A last number of 41 means the next voucher of that type and point of sale takes 42, the
        ''' same step Program applies to WSFEv1's last number.
        ''' </summary>
        Public Property BFEResult_LastCMP As ClsBFE_LastCMP_Response
        Public Property BFEErr As ClsBFEErr
        Public Property BFEEvents As ClsBFEEvents
    End Class

    ''' <summary>
    ''' The voucher BFEGetCMP looks up: type, point of sale and number.
    ''' </summary>
    <XmlType([Namespace]:="http://ar.gov.afip.dif.bfev1/"), System.SerializableAttribute()>
    Partial Public Class ClsBFEGetCMP
        ''' <summary>
        ''' A number alone does not single out the voucher: type and point of sale travel with it in
        ''' the same request.
        ''' </summary>
        Public Property Tipo_cbte As Short
        Public Property Punto_vta As Integer
        Public Property Cbte_nro As Long
    End Class

    ''' <summary>
    ''' Reply of BFEGetCMP.
    ''' </summary>
    <XmlType([Namespace]:="http://ar.gov.afip.dif.bfev1/"), System.SerializableAttribute()>
    Partial Public Class BFEGetCMPResponse
        ''' <summary>
        ''' As in the other replies, a missing element leaves its property Nothing, so BFEResultGet
        ''' is tested for Nothing before its members are read.
        ''' </summary>
        Public Property BFEResultGet As ClsBFEGetCMPR
        Public Property BFEErr As ClsBFEErr
        Public Property BFEEvents As ClsBFEEvents
    End Class

    ''' <summary>
    ''' One currency of BFEGetPARAM_MON.
    ''' </summary>
    <XmlType([Namespace]:="http://ar.gov.afip.dif.bfev1/"), System.SerializableAttribute()>
    Partial Public Class ClsBFEResponse_Mon
        ''' <summary>
        ''' Mon_Id is the code and Mon_Ds its description. The two validity bounds are kept as text,
        ''' exactly as received, and are not parsed here.
        ''' </summary>
        Public Property Mon_Id As String
        Public Property Mon_Ds As String
        Public Property Mon_vig_desde As String
        Public Property Mon_vig_hasta As String
    End Class

    ' The Completed events of Service's Async methods: one delegate and one EventArgs class each,
    ' whose Result is the operation's reply (reading it rethrows the call's error).
    Public Delegate Sub BFEAuthorizeCompletedEventHandler(ByVal sender As Object, ByVal e As BFEAuthorizeCompletedEventArgs)

    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class BFEAuthorizeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' results holds the values the call returned. Result reads only the first of them, at
        ''' index 0.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' The constructor is Friend, so only code in this assembly builds these arguments. The
        ''' exception and cancelled values go to AsyncCompletedEventArgs, which exposes them as
        ''' Error and Cancelled.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BFEResponseAuthorize
            Get
                ' When Error is set, this throws TargetInvocationException with Error as its inner
                ' exception; otherwise, when Cancelled is set, it throws
                ' InvalidOperationException. Because the check comes first, Result never indexes
                ' results for a failed or cancelled call.
                Me.RaiseExceptionIfNecessary()
                ' CType from Object is checked only at run time. It passes Nothing through as
                ' Nothing and throws InvalidCastException if results(0) holds another type.
                Return CType(Me.results(0), BFEResponseAuthorize)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Each handler takes the sender and its own EventArgs subclass, so it reads a typed Result
    ''' without a cast.
    ''' </summary>
    Public Delegate Sub BFEGetCMPCompletedEventHandler(ByVal sender As Object, ByVal e As BFEGetCMPCompletedEventArgs)

    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class BFEGetCMPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BFEGetCMPResponse
            Get
                ' A handler that checks e.Error and e.Cancelled first avoids the exception that
                ' reading Result would raise.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), BFEGetCMPResponse)
            End Get
        End Property
    End Class

    Public Delegate Sub BFEGetPARAM_Tipo_docCompletedEventHandler(ByVal sender As Object, ByVal e As BFEGetPARAM_Tipo_docCompletedEventArgs)

    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class BFEGetPARAM_Tipo_docCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' UserState returns the object given to the asynchronous call, which tells replies apart
        ''' when several calls of the same operation run at once.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BFEResponse_Tipo_doc
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), BFEResponse_Tipo_doc)
            End Get
        End Property
    End Class

    Public Delegate Sub BFEGetPARAM_Tipo_IVACompletedEventHandler(ByVal sender As Object, ByVal e As BFEGetPARAM_Tipo_IVACompletedEventArgs)

    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class BFEGetPARAM_Tipo_IVACompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' The reply type is the only thing that differs from the other EventArgs classes in this
        ''' file. Each class keeps its own copy of the same three members.
        ''' </summary>
        Public ReadOnly Property Result() As BFEResponse_Tipo_IVA
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), BFEResponse_Tipo_IVA)
            End Get
        End Property
    End Class

    Public Delegate Sub BFEGetPARAM_Tipo_OpcCompletedEventHandler(ByVal sender As Object, ByVal e As BFEGetPARAM_Tipo_OpcCompletedEventArgs)

    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class BFEGetPARAM_Tipo_OpcCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BFEResponse_Opc
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), BFEResponse_Opc)
            End Get
        End Property
    End Class

    Public Delegate Sub BFEGetPARAM_ZonasCompletedEventHandler(ByVal sender As Object, ByVal e As BFEGetPARAM_ZonasCompletedEventArgs)

    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class BFEGetPARAM_ZonasCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Reading Result twice repeats the check and the cast; nothing is cached apart from
        ''' results itself.
        ''' </summary>
        Public ReadOnly Property Result() As BFEResponse_Zon
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), BFEResponse_Zon)
            End Get
        End Property
    End Class

    Public Delegate Sub BFEGetPARAM_Tipo_CbteCompletedEventHandler(ByVal sender As Object, ByVal e As BFEGetPARAM_Tipo_CbteCompletedEventArgs)

    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class BFEGetPARAM_Tipo_CbteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BFEResponse_Tipo_Cbte
            Get
                ' Error is checked before Cancelled, so a call that both failed and was cancelled
                ' reports the failure.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), BFEResponse_Tipo_Cbte)
            End Get
        End Property
    End Class

    Public Delegate Sub BFEGetPARAM_UMedCompletedEventHandler(ByVal sender As Object, ByVal e As BFEGetPARAM_UMedCompletedEventArgs)

    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class BFEGetPARAM_UMedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BFEResponse_Umed
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), BFEResponse_Umed)
            End Get
        End Property
    End Class

    Public Delegate Sub BFEGetPARAM_NCMCompletedEventHandler(ByVal sender As Object, ByVal e As BFEGetPARAM_NCMCompletedEventArgs)

    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class BFEGetPARAM_NCMCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BFEResponse_NCM
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), BFEResponse_NCM)
            End Get
        End Property
    End Class

    Public Delegate Sub BFEGetPARAM_MONCompletedEventHandler(ByVal sender As Object, ByVal e As BFEGetPARAM_MONCompletedEventArgs)

    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class BFEGetPARAM_MONCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BFEResponse_Mon
            Get
                Me.RaiseExceptionIfNecessary()
                ' The cast compiles for any array, so a results array holding a different reply
                ' type fails only when Result is read.
                Return CType(Me.results(0), BFEResponse_Mon)
            End Get
        End Property
    End Class

    Public Delegate Sub BFEGetLast_CMPCompletedEventHandler(ByVal sender As Object, ByVal e As BFEGetLast_CMPCompletedEventArgs)

    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class BFEGetLast_CMPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BFEResponseLast_CMP
            Get
                Me.RaiseExceptionIfNecessary()
                ' A call that completes without an exception can still carry an error reported by
                ' the service inside the reply, so the BFEErr of the returned BFEResponseLast_CMP
                ' still needs checking.
                Return CType(Me.results(0), BFEResponseLast_CMP)
            End Get
        End Property
    End Class

    Public Delegate Sub BFEDummyCompletedEventHandler(ByVal sender As Object, ByVal e As BFEDummyCompletedEventArgs)

    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class BFEDummyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DummyResponse
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), DummyResponse)
            End Get
        End Property
    End Class

    Public Delegate Sub BFEGetLast_IDCompletedEventHandler(ByVal sender As Object, ByVal e As BFEGetLast_IDCompletedEventArgs)

    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Partial Public Class BFEGetLast_IDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BFEResponse_LastID
            Get
                Me.RaiseExceptionIfNecessary()
                ' As in every class in this file, index 0 is the only element read, whatever the
                ' length of results.
                Return CType(Me.results(0), BFEResponse_LastID)
            End Get
        End Property
    End Class

End Namespace
