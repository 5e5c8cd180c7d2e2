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

        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.DALSATRA_FE_WSFEv1_Service
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FEDummy", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function FEDummy() As DummyResponse
            Dim results() As Object = Me.Invoke("FEDummy", New Object(-1) {})
            Return CType(results(0), DummyResponse)
        End Function
    End Class

    '''<remarks/>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/"), System.SerializableAttribute()>
    Partial Public Class DummyResponse
        Public Property AppServer As String
        Public Property DbServer As String
        Public Property AuthServer As String
    End Class
End Namespace
