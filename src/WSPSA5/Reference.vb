Option Strict On
Option Explicit On

Namespace WSPSA5

    ''' <summary>
    ''' Proxy of AFIP's taxpayer register, scope A5 (document/literal). Only getPersona is called.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Web.Services.WebServiceBindingAttribute(Name:="PersonaServiceA5PortBinding", [Namespace]:="http://a5.soap.ws.server.puc.sr/")>
    Partial Public Class PersonaServiceA5
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Builds the SOAP client with the base protocol's defaults; only the endpoint is changed
        ''' afterwards.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' The endpoint comes from the application settings, so pointing at another server is a
            ' configuration change. The string is assigned to Url once here, so a later change to
            ' the setting does not affect an instance already built; set Url on the instance to
            ' redirect it.
            Me.Url = My.MySettings.Default.DALSATRA_FE_WSPSA5_PersonaServiceA5
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://a5.soap.ws.server.puc.sr/", ResponseNamespace:="http://a5.soap.ws.server.puc.sr/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function getPersona(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal token As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal sign As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal cuitRepresentada As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal idPersona As Long) As <System.Xml.Serialization.XmlElementAttribute("personaReturn", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> personaReturn
            ' Invoke looks up getPersona's SOAP attributes by the name passed. It wraps the four
            ' values into one getPersona element in the a5 namespace, in the order of the method's
            ' parameters, and posts it with an empty SOAPAction. A SOAP fault comes back as a
            ' SoapException and a transport failure as a WebException; neither is caught here.
            Dim results() As Object = Me.Invoke("getPersona", New Object() {token, sign, cuitRepresentada, idPersona})
            ' The single return value sits at index 0 of the results array. The cast is a plain
            ' reference conversion, not a parse.
            Return CType(results(0), personaReturn)
        End Function
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/"), System.SerializableAttribute()>
    Partial Public Class personaReturn
        ''' <summary>
        ''' The response carries its parts as unqualified child elements. A part missing from the
        ''' XML leaves its property Nothing, so check datosGenerales and errorConstancia for Nothing
        ''' before using them.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property datosGenerales As datosGenerales
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property errorConstancia As errorConstancia
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property metadata As metadata
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/"), System.SerializableAttribute()>
    Partial Public Class datosGenerales
        ''' <summary>
        ''' Being a Long, idPersona reads 0, not Nothing, when the element is absent. A 0 therefore
        ''' cannot be told apart from a missing value.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property idPersona As Long
        ''' <summary>
        ''' These string fields stay Nothing when their element is absent. Otherwise they hold the
        ''' text exactly as sent, with no trimming or mapping.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property tipoPersona As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property estadoClave As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property apellido As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property nombre As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property razonSocial As String
        ''' <summary>
        ''' The XML element is named after the property, domicilioFiscal, while its content maps to
        ''' the domicilio type below.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property domicilioFiscal As domicilio
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/"), System.SerializableAttribute()>
    Partial Public Class domicilio
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property direccion As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property localidad As String
        ''' <summary>
        ''' Typed as String, so the value keeps any leading zeros and non-digit characters as sent.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property codPostal As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property descripcionProvincia As String
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/"), System.SerializableAttribute()>
    Partial Public Class errorConstancia
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property idPersona As Long
        ''' <summary>
        ''' The brackets let the reserved word Error serve as the property name, while the element
        ''' name stays error. Because XmlElement is applied to an array, each repeated error element
        ''' becomes one array item, with no wrapping element around them.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("error", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property [error] As String()
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://a5.soap.ws.server.puc.sr/"), System.SerializableAttribute()>
    Partial Public Class metadata
        ''' <summary>
        ''' As a Date value type, an absent element leaves Date.MinValue. Text that is not a valid
        ''' xs:dateTime makes deserialization of the whole response fail inside Invoke.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property fechaHora As Date
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Public Property servidor As String
    End Class
End Namespace
