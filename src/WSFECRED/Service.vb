Option Strict On
Option Explicit On

Namespace WSFECRED

    ''' <summary>
    ''' Proxy of AFIP's MiPyMEs electronic credit invoice service WSFECRED (document/literal). Holds
    ''' only the operations the library calls.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Web.Services.WebServiceBindingAttribute(Name:="FECredServiceSoapBinding", [Namespace]:="http://ar.gob.afip.wsfecred/FECredService/")>
    Partial Public Class FECredService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Each new proxy reads its endpoint from the application setting below. Every instance
        ''' therefore points at the same address unless a caller assigns Url afterwards. The
        ''' operations post to whatever Url holds at the moment they are called.
        ''' </summary>
        Public Sub New()
            ' Runs the SoapHttpClientProtocol base constructor before Url is assigned. The setting
            ' is read only here, so changing it later does not move a proxy that already exists.
            MyBase.New
            Me.Url = My.MySettings.Default.DALSATRA_FE_WSFECRED_FECredService
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ar.gob.afip.wsfecred/FECredService/", ResponseNamespace:="http://ar.gob.afip.wsfecred/FECredService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function consultarComprobantes(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal rolCUITRepresentada As RolSimpleType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal CUITContraparte As Long, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal CUITContraparteSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal codTipoCmp As Short, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal codTipoCmpSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal estadoCmp As EstadoCmpSimpleType, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal estadoCmpSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal fecha As FiltroFechaType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal codCtaCte As Long, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal codCtaCteSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal estadoCtaCte As EstadoCtaCteSimpleType, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal estadoCtaCteSpecified As Boolean) As <System.Xml.Serialization.XmlElementAttribute("consultarCmpReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ConsultarCmpReturnType
            ' Invoke matches this array to the method's own parameter list by position, so its
            ' order must follow the signature exactly. Each XmlIgnore'd ...Specified flag decides
            ' whether the value just before it is written. For example, with CUITContraparte = 20
            ' and CUITContraparteSpecified = False the element is left out and no counterpart
            ' filter reaches the service. rolCUITRepresentada and fecha have no flag. A SOAP fault
            ' surfaces as a SoapException thrown from Invoke.
            Dim results() As Object = Me.Invoke("consultarComprobantes", New Object() {authRequest, rolCUITRepresentada, CUITContraparte, CUITContraparteSpecified, codTipoCmp, codTipoCmpSpecified, estadoCmp, estadoCmpSpecified, fecha, codCtaCte, codCtaCteSpecified, estadoCtaCte, estadoCtaCteSpecified})
            ' The wrapped response has one part, consultarCmpReturn, which arrives as results(0).
            ' Option Strict requires the explicit CType, which throws InvalidCastException if the
            ' element deserialised to some other type. Service-side errors are not raised here;
            ' they come back inside the returned object's arrayErrores.
            Return CType(results(0), ConsultarCmpReturnType)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ar.gob.afip.wsfecred/FECredService/", ResponseNamespace:="http://ar.gob.afip.wsfecred/FECredService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function aceptarFECred(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal authRequest As AuthRequestType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal idCtaCte As IdCtaCteType, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("confirmarNotaDC", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> ByVal arrayConfirmarNotasDC() As ConfirmarNotaDCType, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("formaCancelacion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> ByVal arrayFormasCancelacion() As CodigoDescripcionType, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("retencion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> ByVal arrayRetenciones() As RetencionType, <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("ajusteOperacion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> ByVal arrayAjustesOperacion() As AjusteOperacionType, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal tipoCancelacion As TipoCancelacionSimpleType, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal tipoCancelacionSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal importeCancelado As Decimal, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal importeCanceladoSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal importeTotalRetPesos As Decimal, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal importeTotalRetPesosSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal importeEmbargoPesos As Decimal, <System.Xml.Serialization.XmlIgnoreAttribute()> ByVal importeEmbargoPesosSpecified As Boolean, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal saldoAceptado As Decimal, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal codMoneda As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal cotizacionMonedaUlt As Decimal) As <System.Xml.Serialization.XmlElementAttribute("operacionFECredReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> OperacionFECredReturnType
            ' The same positional rule applies as in consultarComprobantes. The four arrays go out
            ' as wrapper elements whose items are named confirmarNotaDC, formaCancelacion,
            ' retencion and ajusteOperacion. Only tipoCancelacion and the three optional amounts
            ' have ...Specified flags. Setting tipoCancelacion = PAR and importeCancelado = 1500
            ' while leaving importeCanceladoSpecified False sends the type without the amount.
            ' saldoAceptado and cotizacionMonedaUlt have no flag, so they are always written, a
            ' zero included.
            Dim results() As Object = Me.Invoke("aceptarFECred", New Object() {authRequest, idCtaCte, arrayConfirmarNotasDC, arrayFormasCancelacion, arrayRetenciones, arrayAjustesOperacion, tipoCancelacion, tipoCancelacionSpecified, importeCancelado, importeCanceladoSpecified, importeTotalRetPesos, importeTotalRetPesosSpecified, importeEmbargoPesos, importeEmbargoPesosSpecified, saldoAceptado, codMoneda, cotizacionMonedaUlt})
            ' The single operacionFECredReturn element comes back as results(0). Errors the
            ' service reports arrive in its arrayErrores rather than as an exception.
            Return CType(results(0), OperacionFECredReturnType)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>
        Public Function dummy() As <System.Xml.Serialization.XmlElementAttribute("dummyResponse", [Namespace]:="http://ar.gob.afip.wsfecred/FECredService/")> DummyResponseType
            ' dummy takes no arguments, so it passes a zero-length array; upper bound -1 means no
            ' elements. The Bare parameter style maps the response body element itself,
            ' dummyResponse in the service namespace, onto DummyResponseType instead of unwrapping
            ' a child part.
            Dim results() As Object = Me.Invoke("dummy", New Object(-1) {})
            ' results(0) is the whole DummyResponseType. The three status strings sit one level
            ' down, in its dummyReturn property.
            Return CType(results(0), DummyResponseType)
        End Function
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class AuthRequestType
        ''' <summary>
        ''' token and sign are serialised exactly as set; the proxy neither obtains nor checks them.
        ''' One AuthRequestType instance can be passed to every operation.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property token As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property sign As String
        ''' <summary>
        ''' cuitRepresentada is a Long with no ...Specified companion. It is always serialised, and
        ''' goes out as 0 when left unset.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property cuitRepresentada As Long
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Public Enum RolSimpleType
        ''' <summary>
        ''' XmlSerializer writes enum members by name, so Emisor and Receptor are the literal wire
        ''' values. Renaming a member changes what the service receives and stops answers that
        ''' contain the old name from deserialising.
        ''' </summary>
        Emisor
        Receptor
    End Enum

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Public Enum EstadoCmpSimpleType
        ''' <summary>
        ''' This enum is both a consultarComprobantes filter and the type of EstadoType.estado in
        ''' answers. If the service returns a state that is not listed here, deserialising the whole
        ''' response fails.
        ''' </summary>
        PendienteRecepcion
        Recepcionado
        Aceptado
        Rechazado
        InformadoAgDptoCltv
    End Enum

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Public Enum EstadoCtaCteSimpleType
        ''' <summary>
        ''' These are the estadoCtaCte filter values for consultarComprobantes. One is sent only
        ''' when estadoCtaCteSpecified is True, and it is written by member name.
        ''' </summary>
        Modificable
        Aceptada
        Rechazada
        InformadaAgDptoCltv
    End Enum

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Public Enum TipoCancelacionSimpleType
        ''' <summary>
        ''' TOT and PAR are the exact strings written for tipoCancelacion in aceptarFECred.
        ''' </summary>
        TOT
        PAR
    End Enum

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class FiltroFechaType
        ''' <summary>
        ''' DataType date writes only the date part, so a desde value holding a time of day loses
        ''' that time on the wire. desde and hasta have no flags, so both are written within fecha
        ''' even when unset.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")> Public Property desde As Date
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")> Public Property hasta As Date
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class IdCtaCteType
        ''' <summary>
        ''' Wraps the Long that aceptarFECred uses to pick an account. A field with the same name
        ''' and type, codCtaCte, appears in ComprobanteType in query answers.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property codCtaCte As Long
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class IdComprobanteType
        ''' <summary>
        ''' These four fields identify one voucher for confirmarNotaDC items. Element names are
        ''' case-sensitive, so CUITEmisor here must stay distinct from cuitEmisor in
        ''' ComprobanteType.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property CUITEmisor As Long
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property codTipoCmp As Short
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property ptoVta As Integer
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property nroCmp As Long
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class ConfirmarNotaDCType
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property idNota As IdComprobanteType
        ''' <summary>
        ''' acepta is a String rather than a Boolean, so whatever text the caller sets is written
        ''' verbatim.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property acepta As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class CodigoDescripcionType
        ''' <summary>
        ''' The same shape serves error lists, the formaCancelacion items of aceptarFECred and code
        ''' tables. The surrounding XmlArrayItem attribute, not this class, decides each element's
        ''' name.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property codigo As Integer
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property descripcion As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class RetencionType
        ''' <summary>
        ''' codTipo and importe have no ...Specified flags, so each retencion item always carries
        ''' both, a zero importe included.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property codTipo As Short
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property importe As Decimal
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class AjusteOperacionType
        ''' <summary>
        ''' Same two-field shape as RetencionType, but the code element is named codigo. Every
        ''' ajusteOperacion item always carries both fields.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property codigo As Short
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property importe As Decimal
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class EstadoType
        ''' <summary>
        ''' fechaHoraEstado has no DataType setting, so unlike fechaEmision it is handled as a full
        ''' dateTime and keeps its time of day.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property estado As EstadoCmpSimpleType
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property fechaHoraEstado As Date
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class ComprobanteType
        ''' <summary>
        ''' Voucher row returned by consultarComprobantes. None of the value-type fields has a
        ''' ...Specified flag. An element missing from the answer leaves its property at the
        ''' default, such as 0 for nroCmp, which cannot be told apart from a real zero.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property cuitEmisor As Long
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property razonSocialEmi As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property cuitReceptor As Long
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property razonSocialRecep As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property codTipoCmp As Short
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property ptoVta As Integer
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property nroCmp As Long
        ''' <summary>
        ''' Date-only, like the range bounds in FiltroFechaType.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="date")> Public Property fechaEmision As Date
        ''' <summary>
        ''' importeTotal and saldo are separate Decimals taken from the answer; nothing here derives
        ''' one from the other.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property importeTotal As Decimal
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property saldo As Decimal
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property codMoneda As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property cotizacionMoneda As Decimal
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property codCtaCte As Long
        ''' <summary>
        ''' Nested EstadoType that holds the current state together with its timestamp.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property estado As EstadoType
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class ConsultarCmpReturnType
        ''' <summary>
        ''' XmlSerializer leaves an array property Nothing when its wrapper element is absent, and
        ''' gives an empty array when the wrapper has no items. Check for Nothing before looping.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("comprobante", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> Public Property arrayComprobantes As ComprobanteType()
        ''' <summary>
        ''' Errors reported by the service arrive here inside a normal response. A call can
        ''' therefore complete without any exception and still hold entries in this array.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> Public Property arrayErrores As CodigoDescripcionType()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class OperacionFECredReturnType
        ''' <summary>
        ''' resultado is plain text, so callers compare it as a string. No enum is involved.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property codCtaCte As Long
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property resultado As String
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> Public Property arrayErrores As CodigoDescripcionType()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class DummyResponseType
        ''' <summary>
        ''' Under the Bare style this class is the response body element, and dummyReturn is its
        ''' only mapped child.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property dummyReturn As DummyReturnType
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class DummyReturnType
        ''' <summary>
        ''' Three status strings passed through as text; nothing in this proxy interprets them.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property appserver As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property authserver As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property dbserver As String
    End Class

    ' Answers of operations the library does not call; Reference.vb's EventArgs classes name them.

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class ConsultarFacturasAgtDptoCltvReturnType
        ''' <summary>
        ''' Same two-array shape and item names as ConsultarCmpReturnType. Types below that declare
        ''' only arrayErrores still deserialise larger answers, because XmlSerializer skips elements
        ''' that have no matching member instead of failing.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("comprobante", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> Public Property arrayComprobantes As ComprobanteType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> Public Property arrayErrores As CodigoDescripcionType()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class ConsultarCuentasComitenteReturnType
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> Public Property arrayErrores As CodigoDescripcionType()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class consultarObligadoRecepcionReturnType
        ''' <summary>
        ''' obligado is kept as text. montoDesde is a Decimal that stays 0 when its element is
        ''' absent.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property obligado As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property montoDesde As Decimal
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> Public Property arrayErrores As CodigoDescripcionType()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class ConsultarTiposRetencionesReturnType
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> Public Property arrayErrores As CodigoDescripcionType()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class ConsultarCodigoDescripcionReturnType
        ''' <summary>
        ''' Both arrays use the item name codigoDescripcion; only the wrapper elements,
        ''' arrayCodigoDescripcion and arrayErrores, tell them apart.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> Public Property arrayCodigoDescripcion As CodigoDescripcionType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> Public Property arrayErrores As CodigoDescripcionType()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class ObtenerRemitosReturnType
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> Public Property arrayErrores As CodigoDescripcionType()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class ConsultarHistorialEstadosComprobanteReturnType
        ''' <summary>
        ''' Items named estado reuse EstadoType, so each history entry has the same
        ''' enum-plus-timestamp shape as ComprobanteType.estado.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("estado", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> Public Property arrayHistorialEstados As EstadoType()
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> Public Property arrayErrores As CodigoDescripcionType()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gob.afip.wsfecred/FECredService/"), System.SerializableAttribute()>
    Partial Public Class consultarHistorialEstadosCtaCteReturnType
        <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlArrayItemAttribute("codigoDescripcion", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> Public Property arrayErrores As CodigoDescripcionType()
    End Class
End Namespace
