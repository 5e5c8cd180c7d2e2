' Wraps a remote SOAP service as a .NET client proxy built on SoapHttpClientProtocol. Each of its
' eighteen operations has a blocking form and an event-based asynchronous form. A blocking call
' puts its arguments into an object array in parameter order, passes the array to Invoke under the
' operation name, and casts the first returned element to the response type. An Async call creates
' a SendOrPostCallback for that operation on first use, caches it, and passes it to InvokeAsync
' along with the caller's userState. That callback later turns the framework's completion
' arguments into the operation's own Completed event. The endpoint is read from application
' settings at construction, and the shadowed Url and UseDefaultCredentials properties share a flag
' so that credentials switched on automatically for a local endpoint are dropped again when the
' URL moves elsewhere.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WSFEXv1
    
    ''' <summary>
    ''' The binding attribute ties the proxy to the ServiceSoap binding and its XML namespace. Every
    ''' SoapDocumentMethod action below uses that same namespace, so changing one side without the
    ''' other makes request and response elements stop matching. DebuggerStepThrough makes the
    ''' debugger step over these members instead of into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://ar.gov.afip.dif.fexv1/")>  _
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds the completion delegate for FEXAuthorize asynchronous calls. It stays Nothing
        ''' until FEXAuthorizeAsync first runs, which creates it once and reuses it for every later
        ''' call. Each OperationCompleted field below follows this same lazy pattern for its own
        ''' operation.
        ''' </summary>
        Private FEXAuthorizeOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Filled by FEXGetCMPAsync and pointing at OnFEXGetCMPOperationCompleted.
        ''' </summary>
        Private FEXGetCMPOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_Cbte_TipoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_Tipo_ExpoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_IncotermsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_IdiomasOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_UMedOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_DST_paisOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_DST_CUITOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_MONOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_MON_CON_COTIZACIONOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Filled by FEXGetLast_CMPAsync; this is the only operation whose request type is not
        ''' ClsFEXAuthRequest.
        ''' </summary>
        Private FEXGetLast_CMPOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Filled by FEXDummyAsync, the only asynchronous call that sends no arguments.
        ''' </summary>
        Private FEXDummyOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_CtzOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetLast_IDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_PtoVentaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXCheck_PermisoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_OpcionalesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials was chosen by the caller (True) or switched on
        ''' automatically for a local endpoint (False). The Url setter revokes default credentials
        ''' only while this is False, so an explicit choice by the caller survives later URL
        ''' changes.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Reads the endpoint from application settings. For an endpoint that
        ''' IsLocalFileSystemWebService judges local, it turns on the current user's default
        ''' credentials and marks that choice as automatic. For any other endpoint it marks the flag
        ''' as explicit, so the Url setter never changes credentials for this instance.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Assigning through Me.Url runs the shadowed setter below rather than setting the base
            ' property directly.
            Me.Url = My.MySettings.Default.DALSATRA_FE_WSFEXv1_Service
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Setting through the shadowed property also sets the flag to True, so the next
                ' line must come after this one to put it back to False. If the two lines were
                ' swapped, the automatic choice would look explicit and the Url setter would never
                ' revoke it.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local endpoint leaves credentials at the base-class default and marks the
                ' flag True, so later moving Url to or from a local address never alters
                ' UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that switching endpoints can undo automatically enabled
        ''' credentials. Because Shadows members are not virtual, code holding this object through a
        ''' SoapHttpClientProtocol-typed variable reaches the base property and skips this logic.
        ''' Example: a proxy constructed with a localhost URL on port 8080 has UseDefaultCredentials
        ''' True and the flag False; setting Url to a non-local address then turns credentials off
        ''' before the new URL is stored.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current URL is local, credentials were not
                ' set explicitly, and the new URL is not local. Moving from one local port to
                ' another therefore keeps the credentials. When the first two conditions hold, a
                ' value that System.Uri cannot parse throws here, and the URL stays unchanged.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag stays False; going through
                    ' Me.UseDefaultCredentials would mark the choice as explicit.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only to record that the caller made a choice. Any assignment,
        ''' whether True or False, sets the flag, and from then on the Url setter leaves credentials
        ''' alone.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised once for each finished FEXAuthorizeAsync call, with the outcome carried in the
        ''' args built from the framework's Error, Cancelled and Results values. A handler attached
        ''' after a call has completed does not see that call.
        ''' </summary>
        Public Event FEXAuthorizeCompleted As FEXAuthorizeCompletedEventHandler
        
        Public Event FEXGetCMPCompleted As FEXGetCMPCompletedEventHandler
        
        Public Event FEXGetPARAM_Cbte_TipoCompleted As FEXGetPARAM_Cbte_TipoCompletedEventHandler
        
        Public Event FEXGetPARAM_Tipo_ExpoCompleted As FEXGetPARAM_Tipo_ExpoCompletedEventHandler
        
        Public Event FEXGetPARAM_IncotermsCompleted As FEXGetPARAM_IncotermsCompletedEventHandler
        
        Public Event FEXGetPARAM_IdiomasCompleted As FEXGetPARAM_IdiomasCompletedEventHandler
        
        Public Event FEXGetPARAM_UMedCompleted As FEXGetPARAM_UMedCompletedEventHandler
        
        Public Event FEXGetPARAM_DST_paisCompleted As FEXGetPARAM_DST_paisCompletedEventHandler
        
        Public Event FEXGetPARAM_DST_CUITCompleted As FEXGetPARAM_DST_CUITCompletedEventHandler
        
        Public Event FEXGetPARAM_MONCompleted As FEXGetPARAM_MONCompletedEventHandler
        
        Public Event FEXGetPARAM_MON_CON_COTIZACIONCompleted As FEXGetPARAM_MON_CON_COTIZACIONCompletedEventHandler
        
        Public Event FEXGetLast_CMPCompleted As FEXGetLast_CMPCompletedEventHandler
        
        Public Event FEXDummyCompleted As FEXDummyCompletedEventHandler
        
        Public Event FEXGetPARAM_CtzCompleted As FEXGetPARAM_CtzCompletedEventHandler
        
        Public Event FEXGetLast_IDCompleted As FEXGetLast_IDCompletedEventHandler
        
        Public Event FEXGetPARAM_PtoVentaCompleted As FEXGetPARAM_PtoVentaCompletedEventHandler
        
        Public Event FEXCheck_PermisoCompleted As FEXCheck_PermisoCompletedEventHandler
        
        Public Event FEXGetPARAM_OpcionalesCompleted As FEXGetPARAM_OpcionalesCompletedEventHandler
        
        ''' <summary>
        ''' The first argument becomes the SOAPAction header. Literal use with Wrapped parameters
        ''' means the request body is one element named after the operation in the service
        ''' namespace, holding Auth and Cmp as child elements. The response is unwrapped the same
        ''' way to yield the return value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXAuthorize", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXAuthorize(ByVal Auth As ClsFEXAuthRequest, ByVal [Cmp] As ClsFEXRequest) As FEXResponseAuthorize
            ' Invoke blocks until the response arrives. The values must be listed in the same
            ' order as the method's parameters, because the serializer pairs them by position. A
            ' SOAP fault from the service surfaces here as a SoapException, and nothing is
            ' returned.
            Dim results() As Object = Me.Invoke("FEXAuthorize", New Object() {Auth, [Cmp]})
            ' Element 0 holds the deserialized return value. No out parameters exist, so no other
            ' element is read.
            Return CType(results(0),FEXResponseAuthorize)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so the completion event reports no token that could tell
        ''' concurrent FEXAuthorize calls apart.
        ''' </summary>
        Public Overloads Sub FEXAuthorizeAsync(ByVal Auth As ClsFEXAuthRequest, ByVal [Cmp] As ClsFEXRequest)
            Me.FEXAuthorizeAsync(Auth, [Cmp], Nothing)
        End Sub
        
        Public Overloads Sub FEXAuthorizeAsync(ByVal Auth As ClsFEXAuthRequest, ByVal [Cmp] As ClsFEXRequest, ByVal userState As Object)
            ' The delegate is built only on first use and then kept in the field, so later calls
            ' reuse the same callback instance.
            If (Me.FEXAuthorizeOperationCompleted Is Nothing) Then
                Me.FEXAuthorizeOperationCompleted = AddressOf Me.OnFEXAuthorizeOperationCompleted
            End If
            ' InvokeAsync returns at once. When the exchange finishes, the base class calls the
            ' cached delegate with an InvokeCompletedEventArgs, posted through the
            ' SynchronizationContext that was current when the call began. In a UI application the
            ' handler therefore runs on the thread that started the call.
            Me.InvokeAsync("FEXAuthorize", New Object() {Auth, [Cmp]}, Me.FEXAuthorizeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the untyped framework callback into the typed FEXAuthorizeCompleted event.
        ''' </summary>
        Private Sub OnFEXAuthorizeOperationCompleted(ByVal arg As Object)
            ' FEXAuthorizeCompletedEvent is the hidden backing field Visual Basic creates for the
            ' event. When no handler is attached, the result and any error are dropped without
            ' being unpacked.
            If (Not (Me.FEXAuthorizeCompletedEvent) Is Nothing) Then
                ' The base class hands this delegate an InvokeCompletedEventArgs. Results, Error,
                ' Cancelled and UserState are passed on unchanged, and reading the result is left
                ' to the typed args class.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Me is passed as the sender, so a handler shared by several proxy instances can
                ' tell which one finished.
                RaiseEvent FEXAuthorizeCompleted(Me, New FEXAuthorizeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetCMP", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetCMP(ByVal Auth As ClsFEXAuthRequest, ByVal [Cmp] As ClsFEXGetCMP) As FEXGetCMPResponse
            ' Same two-argument shape as FEXAuthorize, but Cmp is a ClsFEXGetCMP, so the
            ' serializer writes that type's members under the Cmp element.
            Dim results() As Object = Me.Invoke("FEXGetCMP", New Object() {Auth, [Cmp]})
            ' The response type is FEXGetCMPResponse, named differently from the other operations'
            ' response classes.
            Return CType(results(0),FEXGetCMPResponse)
        End Function
        
        Public Overloads Sub FEXGetCMPAsync(ByVal Auth As ClsFEXAuthRequest, ByVal [Cmp] As ClsFEXGetCMP)
            Me.FEXGetCMPAsync(Auth, [Cmp], Nothing)
        End Sub
        
        ''' <summary>
        ''' Two overlapping FEXGetCMPAsync calls each raise FEXGetCMPCompleted on their own. The
        ''' userState given here comes back as UserState in the args, and that is how a result is
        ''' matched to its request.
        ''' </summary>
        Public Overloads Sub FEXGetCMPAsync(ByVal Auth As ClsFEXAuthRequest, ByVal [Cmp] As ClsFEXGetCMP, ByVal userState As Object)
            If (Me.FEXGetCMPOperationCompleted Is Nothing) Then
                Me.FEXGetCMPOperationCompleted = AddressOf Me.OnFEXGetCMPOperationCompleted
            End If
            Me.InvokeAsync("FEXGetCMP", New Object() {Auth, [Cmp]}, Me.FEXGetCMPOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXGetCMPOperationCompleted(ByVal arg As Object)
            ' Skipping the cast when nobody listens means a failed call is also dropped silently.
            ' Attach FEXGetCMPCompleted before starting the call to observe errors.
            If (Not (Me.FEXGetCMPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXGetCMPCompleted(Me, New FEXGetCMPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetPARAM_Cbte_Tipo", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_Cbte_Tipo(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_Cbte_Tipo
            ' Only the authentication object is sent. The one-element array produces a wrapped
            ' request with a single Auth child.
            Dim results() As Object = Me.Invoke("FEXGetPARAM_Cbte_Tipo", New Object() {Auth})
            Return CType(results(0),FEXResponse_Cbte_Tipo)
        End Function
        
        Public Overloads Sub FEXGetPARAM_Cbte_TipoAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetPARAM_Cbte_TipoAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' Always takes the two-argument path; the single-argument overload above just supplies
        ''' Nothing for userState.
        ''' </summary>
        Public Overloads Sub FEXGetPARAM_Cbte_TipoAsync(ByVal Auth As ClsFEXAuthRequest, ByVal userState As Object)
            If (Me.FEXGetPARAM_Cbte_TipoOperationCompleted Is Nothing) Then
                Me.FEXGetPARAM_Cbte_TipoOperationCompleted = AddressOf Me.OnFEXGetPARAM_Cbte_TipoOperationCompleted
            End If
            Me.InvokeAsync("FEXGetPARAM_Cbte_Tipo", New Object() {Auth}, Me.FEXGetPARAM_Cbte_TipoOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXGetPARAM_Cbte_TipoOperationCompleted(ByVal arg As Object)
            ' No handler means the completed parameter lookup is discarded.
            If (Not (Me.FEXGetPARAM_Cbte_TipoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXGetPARAM_Cbte_TipoCompleted(Me, New FEXGetPARAM_Cbte_TipoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetPARAM_Tipo_Expo", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_Tipo_Expo(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_Tex
            ' The return type FEXResponse_Tex does not follow the operation name. Check the
            ' declared return type here rather than inferring it from FEXGetPARAM_Tipo_Expo.
            Dim results() As Object = Me.Invoke("FEXGetPARAM_Tipo_Expo", New Object() {Auth})
            Return CType(results(0),FEXResponse_Tex)
        End Function
        
        Public Overloads Sub FEXGetPARAM_Tipo_ExpoAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetPARAM_Tipo_ExpoAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' The operation name passed to InvokeAsync must match the one in the SoapDocumentMethod
        ''' attribute, because the base class looks up the method's serialization metadata by that
        ''' name.
        ''' </summary>
        Public Overloads Sub FEXGetPARAM_Tipo_ExpoAsync(ByVal Auth As ClsFEXAuthRequest, ByVal userState As Object)
            If (Me.FEXGetPARAM_Tipo_ExpoOperationCompleted Is Nothing) Then
                Me.FEXGetPARAM_Tipo_ExpoOperationCompleted = AddressOf Me.OnFEXGetPARAM_Tipo_ExpoOperationCompleted
            End If
            Me.InvokeAsync("FEXGetPARAM_Tipo_Expo", New Object() {Auth}, Me.FEXGetPARAM_Tipo_ExpoOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXGetPARAM_Tipo_ExpoOperationCompleted(ByVal arg As Object)
            ' Handler check and unpacking follow the same order as the other completion methods:
            ' check for listeners first, then cast.
            If (Not (Me.FEXGetPARAM_Tipo_ExpoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXGetPARAM_Tipo_ExpoCompleted(Me, New FEXGetPARAM_Tipo_ExpoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetPARAM_Incoterms", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_Incoterms(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_Inc
            ' Returns FEXResponse_Inc, a shortened type name that differs from the operation name.
            Dim results() As Object = Me.Invoke("FEXGetPARAM_Incoterms", New Object() {Auth})
            Return CType(results(0),FEXResponse_Inc)
        End Function
        
        Public Overloads Sub FEXGetPARAM_IncotermsAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetPARAM_IncotermsAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is not sent to the service; it stays on the client and comes back only through
        ''' the completion event.
        ''' </summary>
        Public Overloads Sub FEXGetPARAM_IncotermsAsync(ByVal Auth As ClsFEXAuthRequest, ByVal userState As Object)
            If (Me.FEXGetPARAM_IncotermsOperationCompleted Is Nothing) Then
                Me.FEXGetPARAM_IncotermsOperationCompleted = AddressOf Me.OnFEXGetPARAM_IncotermsOperationCompleted
            End If
            Me.InvokeAsync("FEXGetPARAM_Incoterms", New Object() {Auth}, Me.FEXGetPARAM_IncotermsOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXGetPARAM_IncotermsOperationCompleted(ByVal arg As Object)
            If (Not (Me.FEXGetPARAM_IncotermsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXGetPARAM_IncotermsCompleted(Me, New FEXGetPARAM_IncotermsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetPARAM_Idiomas", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_Idiomas(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_Idi
            ' Returns FEXResponse_Idi; the request carries only Auth.
            Dim results() As Object = Me.Invoke("FEXGetPARAM_Idiomas", New Object() {Auth})
            Return CType(results(0),FEXResponse_Idi)
        End Function
        
        Public Overloads Sub FEXGetPARAM_IdiomasAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetPARAM_IdiomasAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' Reuses the delegate cached in FEXGetPARAM_IdiomasOperationCompleted once it exists.
        ''' </summary>
        Public Overloads Sub FEXGetPARAM_IdiomasAsync(ByVal Auth As ClsFEXAuthRequest, ByVal userState As Object)
            If (Me.FEXGetPARAM_IdiomasOperationCompleted Is Nothing) Then
                Me.FEXGetPARAM_IdiomasOperationCompleted = AddressOf Me.OnFEXGetPARAM_IdiomasOperationCompleted
            End If
            Me.InvokeAsync("FEXGetPARAM_Idiomas", New Object() {Auth}, Me.FEXGetPARAM_IdiomasOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXGetPARAM_IdiomasOperationCompleted(ByVal arg As Object)
            If (Not (Me.FEXGetPARAM_IdiomasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXGetPARAM_IdiomasCompleted(Me, New FEXGetPARAM_IdiomasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetPARAM_UMed", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_UMed(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_Umed
            ' Returns FEXResponse_Umed. The operation name keeps the capitalization
            ' FEXGetPARAM_UMed, and the string must match the service's operation exactly.
            Dim results() As Object = Me.Invoke("FEXGetPARAM_UMed", New Object() {Auth})
            Return CType(results(0),FEXResponse_Umed)
        End Function
        
        Public Overloads Sub FEXGetPARAM_UMedAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetPARAM_UMedAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' The cached delegate is private to this instance, so two proxy instances never share
        ''' completion routing.
        ''' </summary>
        Public Overloads Sub FEXGetPARAM_UMedAsync(ByVal Auth As ClsFEXAuthRequest, ByVal userState As Object)
            If (Me.FEXGetPARAM_UMedOperationCompleted Is Nothing) Then
                Me.FEXGetPARAM_UMedOperationCompleted = AddressOf Me.OnFEXGetPARAM_UMedOperationCompleted
            End If
            Me.InvokeAsync("FEXGetPARAM_UMed", New Object() {Auth}, Me.FEXGetPARAM_UMedOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXGetPARAM_UMedOperationCompleted(ByVal arg As Object)
            If (Not (Me.FEXGetPARAM_UMedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXGetPARAM_UMedCompleted(Me, New FEXGetPARAM_UMedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetPARAM_DST_pais", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_DST_pais(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_DST_pais
            ' Returns FEXResponse_DST_pais; only Auth is sent.
            Dim results() As Object = Me.Invoke("FEXGetPARAM_DST_pais", New Object() {Auth})
            Return CType(results(0),FEXResponse_DST_pais)
        End Function
        
        Public Overloads Sub FEXGetPARAM_DST_paisAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetPARAM_DST_paisAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' Calls made through this overload are identified only by the userState supplied here.
        ''' </summary>
        Public Overloads Sub FEXGetPARAM_DST_paisAsync(ByVal Auth As ClsFEXAuthRequest, ByVal userState As Object)
            If (Me.FEXGetPARAM_DST_paisOperationCompleted Is Nothing) Then
                Me.FEXGetPARAM_DST_paisOperationCompleted = AddressOf Me.OnFEXGetPARAM_DST_paisOperationCompleted
            End If
            Me.InvokeAsync("FEXGetPARAM_DST_pais", New Object() {Auth}, Me.FEXGetPARAM_DST_paisOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXGetPARAM_DST_paisOperationCompleted(ByVal arg As Object)
            If (Not (Me.FEXGetPARAM_DST_paisCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXGetPARAM_DST_paisCompleted(Me, New FEXGetPARAM_DST_paisCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetPARAM_DST_CUIT", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_DST_CUIT(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_DST_cuit
            ' The operation string uses DST_CUIT, but the return type is FEXResponse_DST_cuit in
            ' lower case. Both must stay exactly as the service and serializer expect.
            Dim results() As Object = Me.Invoke("FEXGetPARAM_DST_CUIT", New Object() {Auth})
            Return CType(results(0),FEXResponse_DST_cuit)
        End Function
        
        Public Overloads Sub FEXGetPARAM_DST_CUITAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetPARAM_DST_CUITAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' Repeated calls are not merged; each InvokeAsync starts its own HTTP exchange.
        ''' </summary>
        Public Overloads Sub FEXGetPARAM_DST_CUITAsync(ByVal Auth As ClsFEXAuthRequest, ByVal userState As Object)
            If (Me.FEXGetPARAM_DST_CUITOperationCompleted Is Nothing) Then
                Me.FEXGetPARAM_DST_CUITOperationCompleted = AddressOf Me.OnFEXGetPARAM_DST_CUITOperationCompleted
            End If
            Me.InvokeAsync("FEXGetPARAM_DST_CUIT", New Object() {Auth}, Me.FEXGetPARAM_DST_CUITOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXGetPARAM_DST_CUITOperationCompleted(ByVal arg As Object)
            If (Not (Me.FEXGetPARAM_DST_CUITCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXGetPARAM_DST_CUITCompleted(Me, New FEXGetPARAM_DST_CUITCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetPARAM_MON", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_MON(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_Mon
            ' Returns FEXResponse_Mon; the request carries only Auth.
            Dim results() As Object = Me.Invoke("FEXGetPARAM_MON", New Object() {Auth})
            Return CType(results(0),FEXResponse_Mon)
        End Function
        
        Public Overloads Sub FEXGetPARAM_MONAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetPARAM_MONAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' The completion delegate is created here on first use and shared by later
        ''' FEXGetPARAM_MONAsync calls.
        ''' </summary>
        Public Overloads Sub FEXGetPARAM_MONAsync(ByVal Auth As ClsFEXAuthRequest, ByVal userState As Object)
            If (Me.FEXGetPARAM_MONOperationCompleted Is Nothing) Then
                Me.FEXGetPARAM_MONOperationCompleted = AddressOf Me.OnFEXGetPARAM_MONOperationCompleted
            End If
            Me.InvokeAsync("FEXGetPARAM_MON", New Object() {Auth}, Me.FEXGetPARAM_MONOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXGetPARAM_MONOperationCompleted(ByVal arg As Object)
            If (Not (Me.FEXGetPARAM_MONCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXGetPARAM_MONCompleted(Me, New FEXGetPARAM_MONCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetPARAM_MON_CON_COTIZACION", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_MON_CON_COTIZACION(ByVal Auth As ClsFEXAuthRequest, ByVal Fecha_CTZ As String) As FEXResponse_Mon_CON_COTIZACION
            ' Fecha_CTZ is sent as a plain string after Auth. The proxy neither checks nor
            ' reformats it, so the service receives exactly the text the caller supplies.
            Dim results() As Object = Me.Invoke("FEXGetPARAM_MON_CON_COTIZACION", New Object() {Auth, Fecha_CTZ})
            Return CType(results(0),FEXResponse_Mon_CON_COTIZACION)
        End Function
        
        Public Overloads Sub FEXGetPARAM_MON_CON_COTIZACIONAsync(ByVal Auth As ClsFEXAuthRequest, ByVal Fecha_CTZ As String)
            Me.FEXGetPARAM_MON_CON_COTIZACIONAsync(Auth, Fecha_CTZ, Nothing)
        End Sub
        
        ''' <summary>
        ''' Fecha_CTZ travels in the argument array; userState stays on the client for the
        ''' completion event.
        ''' </summary>
        Public Overloads Sub FEXGetPARAM_MON_CON_COTIZACIONAsync(ByVal Auth As ClsFEXAuthRequest, ByVal Fecha_CTZ As String, ByVal userState As Object)
            If (Me.FEXGetPARAM_MON_CON_COTIZACIONOperationCompleted Is Nothing) Then
                Me.FEXGetPARAM_MON_CON_COTIZACIONOperationCompleted = AddressOf Me.OnFEXGetPARAM_MON_CON_COTIZACIONOperationCompleted
            End If
            Me.InvokeAsync("FEXGetPARAM_MON_CON_COTIZACION", New Object() {Auth, Fecha_CTZ}, Me.FEXGetPARAM_MON_CON_COTIZACIONOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXGetPARAM_MON_CON_COTIZACIONOperationCompleted(ByVal arg As Object)
            ' The args handed to the event still carry Results, so the handler gets the response
            ' only when Error is Nothing and the call was not cancelled.
            If (Not (Me.FEXGetPARAM_MON_CON_COTIZACIONCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXGetPARAM_MON_CON_COTIZACIONCompleted(Me, New FEXGetPARAM_MON_CON_COTIZACIONCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetLast_CMP", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetLast_CMP(ByVal Auth As ClsFEX_LastCMP) As FEXResponseLast_CMP
            ' Unlike the other operations, the parameter named Auth is a ClsFEX_LastCMP rather
            ' than a ClsFEXAuthRequest, and it is the only value sent.
            Dim results() As Object = Me.Invoke("FEXGetLast_CMP", New Object() {Auth})
            Return CType(results(0),FEXResponseLast_CMP)
        End Function
        
        Public Overloads Sub FEXGetLast_CMPAsync(ByVal Auth As ClsFEX_LastCMP)
            Me.FEXGetLast_CMPAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' Takes the same ClsFEX_LastCMP type as the blocking method, so a ClsFEXAuthRequest cannot
        ''' be passed here.
        ''' </summary>
        Public Overloads Sub FEXGetLast_CMPAsync(ByVal Auth As ClsFEX_LastCMP, ByVal userState As Object)
            If (Me.FEXGetLast_CMPOperationCompleted Is Nothing) Then
                Me.FEXGetLast_CMPOperationCompleted = AddressOf Me.OnFEXGetLast_CMPOperationCompleted
            End If
            Me.InvokeAsync("FEXGetLast_CMP", New Object() {Auth}, Me.FEXGetLast_CMPOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXGetLast_CMPOperationCompleted(ByVal arg As Object)
            If (Not (Me.FEXGetLast_CMPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXGetLast_CMPCompleted(Me, New FEXGetLast_CMPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXDummy", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXDummy() As DummyResponse
            ' New Object(-1) {} is a zero-length array, so the wrapped request element is empty
            ' and no authentication object is sent. The response still arrives at index 0.
            Dim results() As Object = Me.Invoke("FEXDummy", New Object(-1) {})
            Return CType(results(0),DummyResponse)
        End Function
        
        Public Overloads Sub FEXDummyAsync()
            Me.FEXDummyAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Sends an empty argument array as well, so the only per-call input is userState.
        ''' </summary>
        Public Overloads Sub FEXDummyAsync(ByVal userState As Object)
            If (Me.FEXDummyOperationCompleted Is Nothing) Then
                Me.FEXDummyOperationCompleted = AddressOf Me.OnFEXDummyOperationCompleted
            End If
            Me.InvokeAsync("FEXDummy", New Object(-1) {}, Me.FEXDummyOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXDummyOperationCompleted(ByVal arg As Object)
            If (Not (Me.FEXDummyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXDummyCompleted(Me, New FEXDummyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetPARAM_Ctz", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_Ctz(ByVal Auth As ClsFEXAuthRequest, ByVal Mon_id As String) As FEXResponse_Ctz
            ' Mon_id is sent as text after Auth, and the proxy does no validation, so an empty or
            ' unknown value reaches the service as given.
            Dim results() As Object = Me.Invoke("FEXGetPARAM_Ctz", New Object() {Auth, Mon_id})
            Return CType(results(0),FEXResponse_Ctz)
        End Function
        
        Public Overloads Sub FEXGetPARAM_CtzAsync(ByVal Auth As ClsFEXAuthRequest, ByVal Mon_id As String)
            Me.FEXGetPARAM_CtzAsync(Auth, Mon_id, Nothing)
        End Sub
        
        ''' <summary>
        ''' Argument order Auth then Mon_id must match the blocking method, because both feed the
        ''' same serialized operation.
        ''' </summary>
        Public Overloads Sub FEXGetPARAM_CtzAsync(ByVal Auth As ClsFEXAuthRequest, ByVal Mon_id As String, ByVal userState As Object)
            If (Me.FEXGetPARAM_CtzOperationCompleted Is Nothing) Then
                Me.FEXGetPARAM_CtzOperationCompleted = AddressOf Me.OnFEXGetPARAM_CtzOperationCompleted
            End If
            Me.InvokeAsync("FEXGetPARAM_Ctz", New Object() {Auth, Mon_id}, Me.FEXGetPARAM_CtzOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXGetPARAM_CtzOperationCompleted(ByVal arg As Object)
            If (Not (Me.FEXGetPARAM_CtzCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXGetPARAM_CtzCompleted(Me, New FEXGetPARAM_CtzCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetLast_ID", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetLast_ID(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_LastID
            ' Returns FEXResponse_LastID; only Auth is sent.
            Dim results() As Object = Me.Invoke("FEXGetLast_ID", New Object() {Auth})
            Return CType(results(0),FEXResponse_LastID)
        End Function
        
        Public Overloads Sub FEXGetLast_IDAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetLast_IDAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' Uses the same lazy delegate caching as the other Async methods.
        ''' </summary>
        Public Overloads Sub FEXGetLast_IDAsync(ByVal Auth As ClsFEXAuthRequest, ByVal userState As Object)
            If (Me.FEXGetLast_IDOperationCompleted Is Nothing) Then
                Me.FEXGetLast_IDOperationCompleted = AddressOf Me.OnFEXGetLast_IDOperationCompleted
            End If
            Me.InvokeAsync("FEXGetLast_ID", New Object() {Auth}, Me.FEXGetLast_IDOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXGetLast_IDOperationCompleted(ByVal arg As Object)
            If (Not (Me.FEXGetLast_IDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXGetLast_IDCompleted(Me, New FEXGetLast_IDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetPARAM_PtoVenta", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_PtoVenta(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_PtoVenta
            ' Returns FEXResponse_PtoVenta; the request carries only Auth.
            Dim results() As Object = Me.Invoke("FEXGetPARAM_PtoVenta", New Object() {Auth})
            Return CType(results(0),FEXResponse_PtoVenta)
        End Function
        
        Public Overloads Sub FEXGetPARAM_PtoVentaAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetPARAM_PtoVentaAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' The completion event fires for this call even if the proxy's Url was changed while it
        ''' was pending, because the target is fixed when InvokeAsync starts.
        ''' </summary>
        Public Overloads Sub FEXGetPARAM_PtoVentaAsync(ByVal Auth As ClsFEXAuthRequest, ByVal userState As Object)
            If (Me.FEXGetPARAM_PtoVentaOperationCompleted Is Nothing) Then
                Me.FEXGetPARAM_PtoVentaOperationCompleted = AddressOf Me.OnFEXGetPARAM_PtoVentaOperationCompleted
            End If
            Me.InvokeAsync("FEXGetPARAM_PtoVenta", New Object() {Auth}, Me.FEXGetPARAM_PtoVentaOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXGetPARAM_PtoVentaOperationCompleted(ByVal arg As Object)
            If (Not (Me.FEXGetPARAM_PtoVentaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXGetPARAM_PtoVentaCompleted(Me, New FEXGetPARAM_PtoVentaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXCheck_Permiso", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXCheck_Permiso(ByVal Auth As ClsFEXAuthRequest, ByVal ID_Permiso As String, ByVal Dst_merc As Integer) As FEXResponse_CheckPermiso
            ' ID_Permiso is written as text and Dst_merc, boxed here as an Integer, is written as
            ' an XML integer. They follow Auth in that order, for three elements in total.
            Dim results() As Object = Me.Invoke("FEXCheck_Permiso", New Object() {Auth, ID_Permiso, Dst_merc})
            Return CType(results(0),FEXResponse_CheckPermiso)
        End Function
        
        Public Overloads Sub FEXCheck_PermisoAsync(ByVal Auth As ClsFEXAuthRequest, ByVal ID_Permiso As String, ByVal Dst_merc As Integer)
            Me.FEXCheck_PermisoAsync(Auth, ID_Permiso, Dst_merc, Nothing)
        End Sub
        
        ''' <summary>
        ''' Dst_merc is a value type, so it is copied into the argument array when the call starts;
        ''' later changes to the caller's variable do not affect the request.
        ''' </summary>
        Public Overloads Sub FEXCheck_PermisoAsync(ByVal Auth As ClsFEXAuthRequest, ByVal ID_Permiso As String, ByVal Dst_merc As Integer, ByVal userState As Object)
            If (Me.FEXCheck_PermisoOperationCompleted Is Nothing) Then
                Me.FEXCheck_PermisoOperationCompleted = AddressOf Me.OnFEXCheck_PermisoOperationCompleted
            End If
            Me.InvokeAsync("FEXCheck_Permiso", New Object() {Auth, ID_Permiso, Dst_merc}, Me.FEXCheck_PermisoOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXCheck_PermisoOperationCompleted(ByVal arg As Object)
            If (Not (Me.FEXCheck_PermisoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXCheck_PermisoCompleted(Me, New FEXCheck_PermisoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fexv1/FEXGetPARAM_Opcionales", RequestNamespace:="http://ar.gov.afip.dif.fexv1/", ResponseNamespace:="http://ar.gov.afip.dif.fexv1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_Opcionales(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_Opc
            ' Returns FEXResponse_Opc, another shortened response name; only Auth is sent.
            Dim results() As Object = Me.Invoke("FEXGetPARAM_Opcionales", New Object() {Auth})
            Return CType(results(0),FEXResponse_Opc)
        End Function
        
        Public Overloads Sub FEXGetPARAM_OpcionalesAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetPARAM_OpcionalesAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' This is the last of the per-operation Async methods; each one wires its own field,
        ''' handler and event the same way.
        ''' </summary>
        Public Overloads Sub FEXGetPARAM_OpcionalesAsync(ByVal Auth As ClsFEXAuthRequest, ByVal userState As Object)
            If (Me.FEXGetPARAM_OpcionalesOperationCompleted Is Nothing) Then
                Me.FEXGetPARAM_OpcionalesOperationCompleted = AddressOf Me.OnFEXGetPARAM_OpcionalesOperationCompleted
            End If
            Me.InvokeAsync("FEXGetPARAM_Opcionales", New Object() {Auth}, Me.FEXGetPARAM_OpcionalesOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXGetPARAM_OpcionalesOperationCompleted(ByVal arg As Object)
            If (Not (Me.FEXGetPARAM_OpcionalesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXGetPARAM_OpcionalesCompleted(Me, New FEXGetPARAM_OpcionalesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base method only to forward to it. The userState passed must be the same
        ''' object given to an Async overload, because the base class finds the pending call by that
        ''' object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' A Nothing URL returns False without parsing, so an unset endpoint never counts
                ' as local.
                Return false
            End If
            ' System.Uri accepts only an absolute URI here. A relative or malformed string throws
            ' UriFormatException, which reaches the constructor or Url setter that called this
            ' method.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Port reports the scheme's default when the URL names none, for example 443 for
            ' https, so such URLs fail the 1024 test even on localhost.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
