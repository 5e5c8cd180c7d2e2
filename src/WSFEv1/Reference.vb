Option Strict On
Option Explicit On

Namespace WSFEv1

    ''' <summary>
    ''' Proxy of AFIP's electronic invoice service WSFEv1 (document/literal wrapped). Holds only the
    ''' operations the library calls.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://ar.gov.afip.dif.FEV1/")>
    Partial Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' This is the only constructor. Callers that need another endpoint must set Url after
        ''' construction.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' The endpoint is read from application settings when each Service instance is built,
            ' so pointing to another server is a configuration change. Assigning Url later affects
            ' only that instance.
            Me.Url = My.MySettings.Default.DALSATRA_FE_WSFEv1_Service
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FECAESolicitar", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function FECAESolicitar(ByVal Auth As FEAuthRequest, ByVal FeCAEReq As FECAERequest) As FECAEResponse
            ' Invoke locates this method's SOAP metadata by the name string, so the string must
            ' equal the method name. The object array must list the arguments in parameter order.
            ' In the wrapped style each argument becomes a child of <FECAESolicitar> named after
            ' its parameter, so renaming Auth or FeCAEReq changes the XML that is sent.
            Dim results() As Object = Me.Invoke("FECAESolicitar", New Object() {Auth, FeCAEReq})
            ' results(0) holds the return value. A SOAP fault makes Invoke throw SoapException
            ' before this line is reached, and a response without a result element leaves CType
            ' returning Nothing.
            Return CType(results(0), FECAEResponse)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FECompUltimoAutorizado", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function FECompUltimoAutorizado(ByVal Auth As FEAuthRequest, ByVal PtoVta As Integer, ByVal CbteTipo As Integer) As FERecuperaLastCbteResponse
            ' PtoVta and CbteTipo are boxed Integers written as <PtoVta> and <CbteTipo>. A value
            ' of 0 is still sent because value-type parameters are always serialized.
            Dim results() As Object = Me.Invoke("FECompUltimoAutorizado", New Object() {Auth, PtoVta, CbteTipo})
            ' The returned CbteNro is an Integer, so callers that build a FECompConsultaReq from
            ' it widen the value to Long without loss.
            Return CType(results(0), FERecuperaLastCbteResponse)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FECompConsultar", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function FECompConsultar(ByVal Auth As FEAuthRequest, ByVal FeCompConsReq As FECompConsultaReq) As FECompConsultaResponse
            ' FeCompConsReq is sent whole. Its three value-type fields are all written, so any
            ' field left unset goes out as 0.
            Dim results() As Object = Me.Invoke("FECompConsultar", New Object() {Auth, FeCompConsReq})
            Return CType(results(0), FECompConsultaResponse)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FECAEASolicitar", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function FECAEASolicitar(ByVal Auth As FEAuthRequest, ByVal Periodo As Integer, ByVal Orden As Short) As FECAEAGetResponse
            ' Orden is a Short, so a value above 32767 fails in the caller's conversion and never
            ' reaches this call.
            Dim results() As Object = Me.Invoke("FECAEASolicitar", New Object() {Auth, Periodo, Orden})
            Return CType(results(0), FECAEAGetResponse)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FEParamGetTiposCbte", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function FEParamGetTiposCbte(ByVal Auth As FEAuthRequest) As CbteTipoResponse
            ' Auth is the only argument for each parameter lookup in this class. Every lookup
            ' returns its list in ResultGet and any problems in Errors, and either may be Nothing.
            Dim results() As Object = Me.Invoke("FEParamGetTiposCbte", New Object() {Auth})
            Return CType(results(0), CbteTipoResponse)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FEParamGetTiposIva", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function FEParamGetTiposIva(ByVal Auth As FEAuthRequest) As IvaTipoResponse
            ' The request is built the same way as FEParamGetTiposCbte. Only the method name
            ' string and the SOAP action differ, and both must keep matching each other.
            Dim results() As Object = Me.Invoke("FEParamGetTiposIva", New Object() {Auth})
            Return CType(results(0), IvaTipoResponse)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FEParamGetTiposOpcional", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function FEParamGetTiposOpcional(ByVal Auth As FEAuthRequest) As OpcionalTipoResponse
            Dim results() As Object = Me.Invoke("FEParamGetTiposOpcional", New Object() {Auth})
            Return CType(results(0), OpcionalTipoResponse)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FEParamGetTiposMonedas", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function FEParamGetTiposMonedas(ByVal Auth As FEAuthRequest) As MonedaResponse
            ' The returned Moneda entries carry text Ids, so compare them as strings.
            Dim results() As Object = Me.Invoke("FEParamGetTiposMonedas", New Object() {Auth})
            Return CType(results(0), MonedaResponse)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FEParamGetTiposDoc", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function FEParamGetTiposDoc(ByVal Auth As FEAuthRequest) As DocTipoResponse
            Dim results() As Object = Me.Invoke("FEParamGetTiposDoc", New Object() {Auth})
            Return CType(results(0), DocTipoResponse)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FEParamGetTiposTributos", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function FEParamGetTiposTributos(ByVal Auth As FEAuthRequest) As FETributoResponse
            Dim results() As Object = Me.Invoke("FEParamGetTiposTributos", New Object() {Auth})
            Return CType(results(0), FETributoResponse)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FEParamGetPtosVenta", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function FEParamGetPtosVenta(ByVal Auth As FEAuthRequest) As FEPtoVentaResponse
            ' Points of sale come back in ResultGet as PtoVenta entries. Nothing there means the
            ' response held no list element.
            Dim results() As Object = Me.Invoke("FEParamGetPtosVenta", New Object() {Auth})
            Return CType(results(0), FEPtoVentaResponse)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FEParamGetCotizacion", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function FEParamGetCotizacion(ByVal Auth As FEAuthRequest, ByVal MonId As String, ByVal FchCotiz As String) As FECotizacionResponse
            ' MonId and FchCotiz are strings. A Nothing argument is omitted from the wrapper
            ' element rather than sent empty.
            Dim results() As Object = Me.Invoke("FEParamGetCotizacion", New Object() {Auth, MonId, FchCotiz})
            Return CType(results(0), FECotizacionResponse)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FEDummy", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function FEDummy() As DummyResponse
            ' New Object(-1) {} is a zero-length array, since its upper bound is -1. This matches
            ' a method with no parameters, and the request body then holds only an empty <FEDummy>
            ' wrapper.
            Dim results() As Object = Me.Invoke("FEDummy", New Object(-1) {})
            Return CType(results(0), DummyResponse)
        End Function
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class FEAuthRequest
        ''' <summary>
        ''' These fields match WSFEXv1.ClsFEXAuthRequest but live in the FEV1 XML namespace. Serving
        ''' the other service with the same credentials means copying the three fields across.
        ''' </summary>
        Public Property Token As String
        Public Property Sign As String
        Public Property Cuit As Long
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class FECAERequest
        Public Property FeCabReq As FECAECabRequest
        ''' <summary>
        ''' XmlArrayItem with IsNullable False names each entry after its class, producing
        ''' &lt;FeDetReq&gt;&lt;FECAEDetRequest&gt;…&lt;/FECAEDetRequest&gt;&lt;/FeDetReq&gt;.
        ''' Nothing entries inside the array are skipped rather than written as nil elements.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property FeDetReq As FECAEDetRequest()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class FECAECabRequest
        ''' <summary>
        ''' CantReg, PtoVta and CbteTipo are always serialized because none of them has a Specified
        ''' flag.
        ''' </summary>
        Public Property CantReg As Integer
        Public Property PtoVta As Integer
        Public Property CbteTipo As Integer
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class FECAEDetRequest
        Public Property Concepto As Integer
        Public Property DocTipo As Integer
        Public Property DocNro As Long
        Public Property CbteDesde As Long
        Public Property CbteHasta As Long
        Public Property CbteFch As String
        ''' <summary>
        ''' Double amounts go through XmlConvert in shortest round-trip form, so a sum computed as
        ''' 0.1 + 0.2 is sent as 0.30000000000000004. Round to the needed decimals before assigning
        ''' any Double here.
        ''' </summary>
        Public Property ImpTotal As Double
        Public Property ImpTotConc As Double
        Public Property ImpNeto As Double
        Public Property ImpOpEx As Double
        Public Property ImpTrib As Double
        Public Property ImpIVA As Double
        Public Property FchServDesde As String
        Public Property FchServHasta As String
        Public Property FchVtoPago As String
        Public Property MonId As String
        ''' <summary>
        ''' MonCotiz is written only when MonCotizSpecified is True, because XmlSerializer consults
        ''' a property named with the Specified suffix. For example, MonCotiz = 1 with the flag left
        ''' False sends no &lt;MonCotiz&gt; element at all.
        ''' </summary>
        Public Property MonCotiz As Double
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. When deserializing, XmlSerializer sets
        ''' it True only if a &lt;MonCotiz&gt; element was read.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property MonCotizSpecified As Boolean
        Public Property CanMisMonExt As String
        ''' <summary>
        ''' The same rule as MonCotiz applies here. CondicionIVAReceptorIdSpecified must be True, or
        ''' the value is left out even when it is non-zero.
        ''' </summary>
        Public Property CondicionIVAReceptorId As Integer
        <System.Xml.Serialization.XmlIgnoreAttribute()> Public Property CondicionIVAReceptorIdSpecified As Boolean
        ''' <summary>
        ''' Each of these lists follows the FeDetReq pattern: CbtesAsoc entries appear as
        ''' &lt;CbteAsoc&gt;, Tributos as &lt;Tributo&gt;, Iva as &lt;AlicIva&gt; and Opcionales as
        ''' &lt;Opcional&gt;. Nothing omits the whole wrapper, and an empty array writes it empty.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property CbtesAsoc As CbteAsoc()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Tributos As Tributo()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Iva As AlicIva()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Opcionales As Opcional()
        ''' <summary>
        ''' A Nothing PeriodoAsoc is omitted. When set, it is written as &lt;PeriodoAsoc&gt; holding
        ''' FchDesde and FchHasta.
        ''' </summary>
        Public Property PeriodoAsoc As Periodo
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class CbteAsoc
        Public Property Tipo As Integer
        Public Property PtoVta As Integer
        Public Property Nro As Long
        ''' <summary>
        ''' Cuit is a String here, although FEAuthRequest.Cuit is a Long, so the text is sent
        ''' exactly as given, including any leading zeros.
        ''' </summary>
        Public Property Cuit As String
        Public Property CbteFch As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class Tributo
        ''' <summary>
        ''' Id is a Short, whereas AlicIva.Id is an Integer, so values copied between them need an
        ''' explicit, checked conversion.
        ''' </summary>
        Public Property Id As Short
        Public Property Desc As String
        Public Property BaseImp As Double
        Public Property Alic As Double
        Public Property Importe As Double
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class AlicIva
        Public Property Id As Integer
        Public Property BaseImp As Double
        Public Property Importe As Double
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class Opcional
        Public Property Id As String
        Public Property Valor As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class Periodo
        Public Property FchDesde As String
        Public Property FchHasta As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class FECAEResponse
        ''' <summary>
        ''' The header arrives as one object, while details, errors and events are lists. Any of
        ''' them can be Nothing when the response omits its element.
        ''' </summary>
        Public Property FeCabResp As FECAECabResponse
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property FeDetResp As FECAEDetResponse()
        ''' <summary>
        ''' Entries are read from &lt;Errors&gt;&lt;Err&gt;…&lt;/Err&gt;&lt;/Errors&gt;. If the
        ''' response has no Errors element the property stays Nothing rather than an empty array, so
        ''' test for Nothing before looping.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Errors As Err()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Events As Evt()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class FECAECabResponse
        Public Property Cuit As Long
        Public Property PtoVta As Integer
        Public Property CbteTipo As Integer
        Public Property FchProceso As String
        Public Property CantReg As Integer
        Public Property Resultado As String
        Public Property Reproceso As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class FECAEDetResponse
        Public Property Concepto As Integer
        Public Property DocTipo As Integer
        Public Property DocNro As Long
        Public Property CbteDesde As Long
        Public Property CbteHasta As Long
        Public Property CbteFch As String
        Public Property Resultado As String
        ''' <summary>
        ''' Observaciones belongs to each detail entry and is separate from the response-level
        ''' Errors list, so both need checking.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Observaciones As Obs()
        ''' <summary>
        ''' CAE and CAEFchVto are copied verbatim from the response as strings, with no date
        ''' parsing.
        ''' </summary>
        Public Property CAE As String
        Public Property CAEFchVto As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class Obs
        Public Property Code As Integer
        Public Property Msg As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class Err
        Public Property Code As Integer
        Public Property Msg As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class Evt
        Public Property Code As Integer
        Public Property Msg As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class FERecuperaLastCbteResponse
        Public Property PtoVta As Integer
        Public Property CbteTipo As Integer
        ''' <summary>
        ''' CbteNro is an Integer here, while FECompConsultaReq.CbteNro is a Long.
        ''' </summary>
        Public Property CbteNro As Integer
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Errors As Err()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Events As Evt()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class FECompConsultaReq
        Public Property CbteTipo As Integer
        Public Property CbteNro As Long
        Public Property PtoVta As Integer
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class FECompConsultaResponse
        ''' <summary>
        ''' ResultGet is a single FECompConsResponse object and is Nothing when the response lacks
        ''' that element.
        ''' </summary>
        Public Property ResultGet As FECompConsResponse
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Errors As Err()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Events As Evt()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class FECompConsResponse
        Inherits FECAEDetRequest
        ''' <summary>
        ''' The class extends FECAEDetRequest, so it carries every request field as well.
        ''' XmlSerializer handles inherited members before the ones declared here, and
        ''' MonCotizSpecified turns True if the response includes MonCotiz.
        ''' </summary>
        Public Property Resultado As String
        Public Property CodAutorizacion As String
        Public Property EmisionTipo As String
        Public Property FchVto As String
        Public Property FchProceso As String
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Observaciones As Obs()
        ''' <summary>
        ''' PtoVta and CbteTipo are declared here, not in the base class, so they are read after all
        ''' inherited elements.
        ''' </summary>
        Public Property PtoVta As Integer
        Public Property CbteTipo As Integer
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class CbteTipoResponse
        ''' <summary>
        ''' List entries are read as
        ''' &lt;ResultGet&gt;&lt;CbteTipo&gt;…&lt;/CbteTipo&gt;&lt;/ResultGet&gt;, so the item
        ''' element name follows the CbteTipo class name.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property ResultGet As CbteTipo()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Errors As Err()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Events As Evt()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class CbteTipo
        Public Property Id As Integer
        Public Property Desc As String
        Public Property FchDesde As String
        Public Property FchHasta As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class IvaTipoResponse
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property ResultGet As IvaTipo()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Errors As Err()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Events As Evt()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class IvaTipo
        ''' <summary>
        ''' Id is a String here, though an Integer in CbteTipo and DocTipo, so compare these ids as
        ''' text.
        ''' </summary>
        Public Property Id As String
        Public Property Desc As String
        Public Property FchDesde As String
        Public Property FchHasta As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class OpcionalTipoResponse
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property ResultGet As OpcionalTipo()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Errors As Err()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Events As Evt()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class OpcionalTipo
        Public Property Id As String
        Public Property Desc As String
        Public Property FchDesde As String
        Public Property FchHasta As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class MonedaResponse
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property ResultGet As Moneda()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Errors As Err()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Events As Evt()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class Moneda
        Public Property Id As String
        Public Property Desc As String
        Public Property FchDesde As String
        Public Property FchHasta As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class DocTipoResponse
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property ResultGet As DocTipo()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Errors As Err()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Events As Evt()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class DocTipo
        Public Property Id As Integer
        Public Property Desc As String
        Public Property FchDesde As String
        Public Property FchHasta As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class FETributoResponse
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property ResultGet As TributoTipo()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Errors As Err()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Events As Evt()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class TributoTipo
        ''' <summary>
        ''' TributoTipo.Id is a Short, matching Tributo.Id in requests.
        ''' </summary>
        Public Property Id As Short
        Public Property Desc As String
        Public Property FchDesde As String
        Public Property FchHasta As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class FEPtoVentaResponse
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property ResultGet As PtoVenta()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Errors As Err()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Events As Evt()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class PtoVenta
        Public Property Nro As Integer
        Public Property EmisionTipo As String
        Public Property Bloqueado As String
        Public Property FchBaja As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class FECotizacionResponse
        ''' <summary>
        ''' ResultGet is one Cotizacion rather than a list.
        ''' </summary>
        Public Property ResultGet As Cotizacion
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Errors As Err()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Events As Evt()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class Cotizacion
        Public Property MonId As String
        ''' <summary>
        ''' MonCotiz arrives as a Double parsed with the invariant culture, independent of local
        ''' regional settings.
        ''' </summary>
        Public Property MonCotiz As Double
        Public Property FchCotiz As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class FECAEAGetResponse
        ''' <summary>
        ''' This holds a single FECAEAGet result, which is Nothing when the element is absent.
        ''' </summary>
        Public Property ResultGet As FECAEAGet
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Errors As Err()
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Events As Evt()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class FECAEAGet
        Public Property CAEA As String
        ''' <summary>
        ''' Periodo and Orden have the same Integer and Short types as the FECAEASolicitar
        ''' parameters.
        ''' </summary>
        Public Property Periodo As Integer
        Public Property Orden As Short
        Public Property FchVigDesde As String
        Public Property FchVigHasta As String
        Public Property FchTopeInf As String
        Public Property FchProceso As String
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False)> Public Property Observaciones As Obs()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class DummyResponse
        ''' <summary>
        ''' This has the same shape as WSFEXv1.DummyResponse but is a distinct type in the FEV1 XML
        ''' namespace.
        ''' </summary>
        Public Property AppServer As String
        Public Property DbServer As String
        Public Property AuthServer As String
    End Class
End Namespace
