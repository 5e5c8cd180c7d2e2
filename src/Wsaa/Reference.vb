Option Strict On
Option Explicit On

Namespace Wsaa

    ''' <summary>
    ''' Proxy of AFIP's access ticket service (WSAA), document/literal. Only loginCms is called.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Web.Services.WebServiceBindingAttribute(Name:="LoginCmsSoapBinding", [Namespace]:="http://wsaa.view.sua.dgi.gov.ar")>
    Partial Public Class LoginCMSService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        Public Sub New()
            MyBase.New
            ' The endpoint is read from the application settings once, at construction. Change it
            ' there, or set Url on the instance, to reach another server.
            Me.Url = My.MySettings.Default.DALSATRA_FE_Wsaa_LoginCMSService
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://wsaa.view.sua.dgi.gov.ar", ResponseNamespace:="http://wsaa.view.sua.dgi.gov.ar", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function loginCms(ByVal in0 As String) As <System.Xml.Serialization.XmlElementAttribute("loginCmsReturn")> String
            ' in0 is sent unchanged as the sole child of the wrapped loginCms request element;
            ' nothing here builds, encodes or checks it. SOAP faults surface to the caller as
            ' SoapException.
            Dim results() As Object = Me.Invoke("loginCms", New Object() {in0})
            ' The answer is the text of loginCmsReturn, handed back as is without any parsing.
            Return CType(results(0), String)
        End Function
    End Class
End Namespace
