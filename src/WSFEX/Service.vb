' A SOAP client proxy whose methods each send one named operation to the endpoint read from
' application settings, always in the ar.gov.afip.dif.fex namespace. Every operation comes in
' three forms: a blocking function that calls Invoke and casts the first result, two overloads
' that start InvokeAsync, and a private handler that turns the finished call into a public
' Completed event. The handlers are created lazily and cached in per-operation SendOrPostCallback
' fields. The shadowed Url and UseDefaultCredentials properties share the
' useDefaultCredentialsSetExplicitly flag, so default credentials are switched off when the proxy
' leaves a localhost endpoint it chose them for.
Namespace WSFEX
    
    ''' <summary>
    ''' The binding name and namespace here must match the service description, because every
    ''' SOAPAction and wrapper element below is built under the same namespace. DebuggerStepThrough
    ''' makes the debugger step over every member of this class rather than into it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://ar.gov.afip.dif.fex/")>  _
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each of these SendOrPostCallback fields holds the delegate handed to InvokeAsync for one
        ''' operation. It stays Nothing until the first async call of that operation, and from then
        ''' on that same delegate is reused for every later call.
        ''' </summary>
        Private FEXAuthorizeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetCMPOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_Tipo_CbteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_Tipo_ExpoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_IncotermsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_IdiomasOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_UMedOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_DST_paisOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_DST_CUITOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_MONOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_MON_CON_COTIZACIONOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetLast_CMPOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXDummyOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_CtzOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetLast_IDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXGetPARAM_PtoVentaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEXCheck_PermisoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller has chosen the credential mode, or once the constructor has found
        ''' the endpoint is not a localhost one. The Url setter only clears UseDefaultCredentials
        ''' while this is False, so a choice the caller made by hand is never undone.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Sets the endpoint from configuration, then decides the credential mode from that
        ''' endpoint. The Url assignment must come first, because the credential decision reads the
        ''' resulting address.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' The assignment goes through the shadowed Url setter. MyBase.Url is still Nothing at
            ' this point, so IsLocalFileSystemWebService returns False for it and the setter only
            ' stores the value. A setting that is not an absolute URI makes the System.Uri
            ' constructor throw, and the proxy is then never built.
            Me.Url = My.MySettings.Default.DALSATRA_FE_WSFEX_Service
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowed setter, which also sets the flag to True as a
                ' side effect.
                Me.UseDefaultCredentials = true
                ' This must follow the previous line, not precede it, because that line's setter
                ' has just set the flag. Resetting it to False marks default credentials as the
                ' proxy's own choice, so a later move to a remote Url can take them away.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote endpoint, the constructor leaves credentials at the base class
                ' default and locks the flag. Changing Url afterwards therefore never alters
                ' UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows hides the base property only when the variable is typed as Service. Setting Url
        ''' through a SoapHttpClientProtocol reference skips the credential reset below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes to MyBase, not Me, so that the flag stays False. A later move back to
                    ' localhost and out again then gets the same treatment.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The address is stored after the check, because the check needs the old value in
                ' MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment through this property counts as the caller's explicit choice. From then
        ''' on, the Url setter never overrides it, even when the value assigned is the same as
        ''' before.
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
        ''' These events fire only for calls started with the matching Async method; the blocking
        ''' functions never raise them. Each event is raised from the private handler of its
        ''' operation, so a call made with no handler attached finishes without notice.
        ''' </summary>
        Public Event FEXAuthorizeCompleted As FEXAuthorizeCompletedEventHandler
        
        Public Event FEXGetCMPCompleted As FEXGetCMPCompletedEventHandler
        
        Public Event FEXGetPARAM_Tipo_CbteCompleted As FEXGetPARAM_Tipo_CbteCompletedEventHandler
        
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
        
        ''' <summary>
        ''' Wrapped, literal document style means Auth and Cmp go out as child elements of an
        ''' FEXAuthorize element in the service namespace, and the reply is unwrapped the same way.
        ''' A SOAP fault or a transport failure surfaces as an exception from Invoke, not as a
        ''' value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fex/FEXAuthorize", RequestNamespace:="http://ar.gov.afip.dif.fex/", ResponseNamespace:="http://ar.gov.afip.dif.fex/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXAuthorize(ByVal Auth As ClsFEXAuthRequest, ByVal Cmp As ClsFEXRequest) As FEXResponseAuthorize
            ' The operation name and the order of the object array must match the parameters of
            ' this method. Invoke maps the array to the parameters by position when it serialises
            ' the request.
            Dim results() As Object = Me.Invoke("FEXAuthorize", New Object() {Auth, Cmp})
            ' results(0) holds the deserialised return value. If the reply carries no result
            ' element, the cast yields Nothing rather than failing.
            Return CType(results(0),FEXResponseAuthorize)
        End Function
        
        ''' <summary>
        ''' This overload passes Nothing as the state, so the FEXAuthorizeCompleted event will carry
        ''' Nothing in UserState and the caller cannot tell concurrent calls apart there.
        ''' </summary>
        Public Overloads Sub FEXAuthorizeAsync(ByVal Auth As ClsFEXAuthRequest, ByVal Cmp As ClsFEXRequest)
            Me.FEXAuthorizeAsync(Auth, Cmp, Nothing)
        End Sub
        
        ''' <summary>
        ''' The request goes out on the same wire format as the blocking FEXAuthorize. It returns at
        ''' once, and the outcome, including any fault, arrives only through the
        ''' FEXAuthorizeCompleted event's Error, Cancelled and Results fields.
        ''' </summary>
        Public Overloads Sub FEXAuthorizeAsync(ByVal Auth As ClsFEXAuthRequest, ByVal Cmp As ClsFEXRequest, ByVal userState As Object)
            ' Lazy creation means the delegate is built once per proxy instance, on the first
            ' async call, and reused afterwards.
            If (Me.FEXAuthorizeOperationCompleted Is Nothing) Then
                Me.FEXAuthorizeOperationCompleted = AddressOf Me.OnFEXAuthorizeOperationCompleted
            End If
            ' The userState passed here is the token that CancelAsync and the completed event use
            ' to identify this call. The base class rejects a non-Nothing state that already
            ' belongs to a call still pending.
            Me.InvokeAsync("FEXAuthorize", New Object() {Auth, Cmp}, Me.FEXAuthorizeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The base class calls this once the asynchronous call has ended, whether it succeeded,
        ''' faulted or was cancelled. The arg it receives is always the InvokeCompletedEventArgs for
        ''' that call.
        ''' </summary>
        Private Sub OnFEXAuthorizeOperationCompleted(ByVal arg As Object)
            ' FEXAuthorizeCompletedEvent is the hidden delegate field that Visual Basic creates
            ' for the event. It is Nothing while no handler is attached, in which case the results
            ' are dropped.
            If (Not (Me.FEXAuthorizeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array, the Error, the Cancelled flag and the caller's state are
                ' passed into the typed event args. The typed args class is what exposes the first
                ' result as the operation's response type.
                RaiseEvent FEXAuthorizeCompleted(Me, New FEXAuthorizeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same flow as FEXAuthorize: two arguments, Auth and Cmp, wrapped in an FEXGetCMP element.
        ''' The reply is cast to FEXGetCMPResponse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fex/FEXGetCMP", RequestNamespace:="http://ar.gov.afip.dif.fex/", ResponseNamespace:="http://ar.gov.afip.dif.fex/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetCMP(ByVal Auth As ClsFEXAuthRequest, ByVal Cmp As ClsFEXGetCMP) As FEXGetCMPResponse
            ' The argument order Auth, Cmp must match the parameter order of the method.
            Dim results() As Object = Me.Invoke("FEXGetCMP", New Object() {Auth, Cmp})
            Return CType(results(0),FEXGetCMPResponse)
        End Function
        
        Public Overloads Sub FEXGetCMPAsync(ByVal Auth As ClsFEXAuthRequest, ByVal Cmp As ClsFEXGetCMP)
            Me.FEXGetCMPAsync(Auth, Cmp, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts FEXGetCMP without blocking. The result arrives through FEXGetCMPCompleted, with
        ''' the reply in Results(0) of the underlying args.
        ''' </summary>
        Public Overloads Sub FEXGetCMPAsync(ByVal Auth As ClsFEXAuthRequest, ByVal Cmp As ClsFEXGetCMP, ByVal userState As Object)
            If (Me.FEXGetCMPOperationCompleted Is Nothing) Then
                Me.FEXGetCMPOperationCompleted = AddressOf Me.OnFEXGetCMPOperationCompleted
            End If
            Me.InvokeAsync("FEXGetCMP", New Object() {Auth, Cmp}, Me.FEXGetCMPOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXGetCMPOperationCompleted(ByVal arg As Object)
            ' With no subscriber, a finished FEXGetCMP call is dropped silently, including any
            ' error it carried.
            If (Not (Me.FEXGetCMPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXGetCMPCompleted(Me, New FEXGetCMPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes only the Auth object. The whole request is the wrapper element with that one
        ''' child, and the reply is cast to FEXResponse_Tipo_Cbte.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fex/FEXGetPARAM_Tipo_Cbte", RequestNamespace:="http://ar.gov.afip.dif.fex/", ResponseNamespace:="http://ar.gov.afip.dif.fex/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_Tipo_Cbte(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_Tipo_Cbte
            Dim results() As Object = Me.Invoke("FEXGetPARAM_Tipo_Cbte", New Object() {Auth})
            Return CType(results(0),FEXResponse_Tipo_Cbte)
        End Function
        
        Public Overloads Sub FEXGetPARAM_Tipo_CbteAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetPARAM_Tipo_CbteAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the single-argument FEXGetPARAM_Tipo_Cbte operation asynchronously, with the same
        ''' pattern of a cached callback and a state token.
        ''' </summary>
        Public Overloads Sub FEXGetPARAM_Tipo_CbteAsync(ByVal Auth As ClsFEXAuthRequest, ByVal userState As Object)
            If (Me.FEXGetPARAM_Tipo_CbteOperationCompleted Is Nothing) Then
                Me.FEXGetPARAM_Tipo_CbteOperationCompleted = AddressOf Me.OnFEXGetPARAM_Tipo_CbteOperationCompleted
            End If
            Me.InvokeAsync("FEXGetPARAM_Tipo_Cbte", New Object() {Auth}, Me.FEXGetPARAM_Tipo_CbteOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXGetPARAM_Tipo_CbteOperationCompleted(ByVal arg As Object)
            If (Not (Me.FEXGetPARAM_Tipo_CbteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXGetPARAM_Tipo_CbteCompleted(Me, New FEXGetPARAM_Tipo_CbteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The returned type, FEXResponse_Tex, does not follow the operation name. Code that
        ''' consumes this result must use that type.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fex/FEXGetPARAM_Tipo_Expo", RequestNamespace:="http://ar.gov.afip.dif.fex/", ResponseNamespace:="http://ar.gov.afip.dif.fex/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_Tipo_Expo(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_Tex
            Dim results() As Object = Me.Invoke("FEXGetPARAM_Tipo_Expo", New Object() {Auth})
            Return CType(results(0),FEXResponse_Tex)
        End Function
        
        Public Overloads Sub FEXGetPARAM_Tipo_ExpoAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetPARAM_Tipo_ExpoAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts FEXGetPARAM_Tipo_Expo asynchronously; its outcome arrives only through
        ''' FEXGetPARAM_Tipo_ExpoCompleted.
        ''' </summary>
        Public Overloads Sub FEXGetPARAM_Tipo_ExpoAsync(ByVal Auth As ClsFEXAuthRequest, ByVal userState As Object)
            If (Me.FEXGetPARAM_Tipo_ExpoOperationCompleted Is Nothing) Then
                Me.FEXGetPARAM_Tipo_ExpoOperationCompleted = AddressOf Me.OnFEXGetPARAM_Tipo_ExpoOperationCompleted
            End If
            Me.InvokeAsync("FEXGetPARAM_Tipo_Expo", New Object() {Auth}, Me.FEXGetPARAM_Tipo_ExpoOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXGetPARAM_Tipo_ExpoOperationCompleted(ByVal arg As Object)
            If (Not (Me.FEXGetPARAM_Tipo_ExpoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXGetPARAM_Tipo_ExpoCompleted(Me, New FEXGetPARAM_Tipo_ExpoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Auth is the only argument, and the result is cast to FEXResponse_Inc.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fex/FEXGetPARAM_Incoterms", RequestNamespace:="http://ar.gov.afip.dif.fex/", ResponseNamespace:="http://ar.gov.afip.dif.fex/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_Incoterms(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_Inc
            Dim results() As Object = Me.Invoke("FEXGetPARAM_Incoterms", New Object() {Auth})
            Return CType(results(0),FEXResponse_Inc)
        End Function
        
        Public Overloads Sub FEXGetPARAM_IncotermsAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetPARAM_IncotermsAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the Auth-only FEXGetPARAM_Incoterms call asynchronously, keeping the userState
        ''' given by the caller.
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
        
        ''' <summary>
        ''' Auth is the only argument, and the reply is cast to FEXResponse_Idi.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fex/FEXGetPARAM_Idiomas", RequestNamespace:="http://ar.gov.afip.dif.fex/", ResponseNamespace:="http://ar.gov.afip.dif.fex/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_Idiomas(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_Idi
            Dim results() As Object = Me.Invoke("FEXGetPARAM_Idiomas", New Object() {Auth})
            Return CType(results(0),FEXResponse_Idi)
        End Function
        
        Public Overloads Sub FEXGetPARAM_IdiomasAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetPARAM_IdiomasAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts FEXGetPARAM_Idiomas asynchronously, with the completion delegate cached in
        ''' FEXGetPARAM_IdiomasOperationCompleted.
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
        
        ''' <summary>
        ''' Auth is the only argument, and the reply is cast to FEXResponse_Umed.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fex/FEXGetPARAM_UMed", RequestNamespace:="http://ar.gov.afip.dif.fex/", ResponseNamespace:="http://ar.gov.afip.dif.fex/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_UMed(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_Umed
            Dim results() As Object = Me.Invoke("FEXGetPARAM_UMed", New Object() {Auth})
            Return CType(results(0),FEXResponse_Umed)
        End Function
        
        Public Overloads Sub FEXGetPARAM_UMedAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetPARAM_UMedAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts FEXGetPARAM_UMed asynchronously; its result arrives through
        ''' FEXGetPARAM_UMedCompleted.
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
        
        ''' <summary>
        ''' Auth is the only argument, and the reply is cast to FEXResponse_DST_pais.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fex/FEXGetPARAM_DST_pais", RequestNamespace:="http://ar.gov.afip.dif.fex/", ResponseNamespace:="http://ar.gov.afip.dif.fex/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_DST_pais(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_DST_pais
            Dim results() As Object = Me.Invoke("FEXGetPARAM_DST_pais", New Object() {Auth})
            Return CType(results(0),FEXResponse_DST_pais)
        End Function
        
        Public Overloads Sub FEXGetPARAM_DST_paisAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetPARAM_DST_paisAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts FEXGetPARAM_DST_pais asynchronously, following the same lazily-created-callback
        ''' pattern as every other operation here.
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
        
        ''' <summary>
        ''' The operation name uses uppercase CUIT while the response type is FEXResponse_DST_cuit.
        ''' Only the string in Invoke has to match the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fex/FEXGetPARAM_DST_CUIT", RequestNamespace:="http://ar.gov.afip.dif.fex/", ResponseNamespace:="http://ar.gov.afip.dif.fex/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_DST_CUIT(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_DST_cuit
            Dim results() As Object = Me.Invoke("FEXGetPARAM_DST_CUIT", New Object() {Auth})
            Return CType(results(0),FEXResponse_DST_cuit)
        End Function
        
        Public Overloads Sub FEXGetPARAM_DST_CUITAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetPARAM_DST_CUITAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts FEXGetPARAM_DST_CUIT asynchronously; its result arrives through
        ''' FEXGetPARAM_DST_CUITCompleted.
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
        
        ''' <summary>
        ''' Auth is the only argument, and the reply is cast to FEXResponse_Mon.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fex/FEXGetPARAM_MON", RequestNamespace:="http://ar.gov.afip.dif.fex/", ResponseNamespace:="http://ar.gov.afip.dif.fex/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_MON(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_Mon
            Dim results() As Object = Me.Invoke("FEXGetPARAM_MON", New Object() {Auth})
            Return CType(results(0),FEXResponse_Mon)
        End Function
        
        Public Overloads Sub FEXGetPARAM_MONAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetPARAM_MONAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts FEXGetPARAM_MON asynchronously, with the completion delegate cached in
        ''' FEXGetPARAM_MONOperationCompleted.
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
        
        ''' <summary>
        ''' Fecha_CTZ is a plain String and is sent exactly as given, with no parsing or formatting
        ''' here. Any required format is checked only by the remote side, and a wrong value comes
        ''' back as a fault or inside the response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fex/FEXGetPARAM_MON_CON_COTIZACION", RequestNamespace:="http://ar.gov.afip.dif.fex/", ResponseNamespace:="http://ar.gov.afip.dif.fex/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_MON_CON_COTIZACION(ByVal Auth As ClsFEXAuthRequest, ByVal Fecha_CTZ As String) As FEXResponse_Mon_CON_COTIZACION
            ' The array must hold Auth first and Fecha_CTZ second, matching the parameter order.
            Dim results() As Object = Me.Invoke("FEXGetPARAM_MON_CON_COTIZACION", New Object() {Auth, Fecha_CTZ})
            Return CType(results(0),FEXResponse_Mon_CON_COTIZACION)
        End Function
        
        Public Overloads Sub FEXGetPARAM_MON_CON_COTIZACIONAsync(ByVal Auth As ClsFEXAuthRequest, ByVal Fecha_CTZ As String)
            Me.FEXGetPARAM_MON_CON_COTIZACIONAsync(Auth, Fecha_CTZ, Nothing)
        End Sub
        
        ''' <summary>
        ''' The asynchronous form forwards Fecha_CTZ unchanged, just like the blocking call.
        ''' </summary>
        Public Overloads Sub FEXGetPARAM_MON_CON_COTIZACIONAsync(ByVal Auth As ClsFEXAuthRequest, ByVal Fecha_CTZ As String, ByVal userState As Object)
            If (Me.FEXGetPARAM_MON_CON_COTIZACIONOperationCompleted Is Nothing) Then
                Me.FEXGetPARAM_MON_CON_COTIZACIONOperationCompleted = AddressOf Me.OnFEXGetPARAM_MON_CON_COTIZACIONOperationCompleted
            End If
            Me.InvokeAsync("FEXGetPARAM_MON_CON_COTIZACION", New Object() {Auth, Fecha_CTZ}, Me.FEXGetPARAM_MON_CON_COTIZACIONOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEXGetPARAM_MON_CON_COTIZACIONOperationCompleted(ByVal arg As Object)
            If (Not (Me.FEXGetPARAM_MON_CON_COTIZACIONCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEXGetPARAM_MON_CON_COTIZACIONCompleted(Me, New FEXGetPARAM_MON_CON_COTIZACIONCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This operation alone takes a ClsFEX_LastCMP as its Auth argument instead of
        ''' ClsFEXAuthRequest. Any authentication object used for the other calls cannot be passed
        ''' here as-is.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fex/FEXGetLast_CMP", RequestNamespace:="http://ar.gov.afip.dif.fex/", ResponseNamespace:="http://ar.gov.afip.dif.fex/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetLast_CMP(ByVal Auth As ClsFEX_LastCMP) As FEXResponseLast_CMP
            Dim results() As Object = Me.Invoke("FEXGetLast_CMP", New Object() {Auth})
            Return CType(results(0),FEXResponseLast_CMP)
        End Function
        
        Public Overloads Sub FEXGetLast_CMPAsync(ByVal Auth As ClsFEX_LastCMP)
            Me.FEXGetLast_CMPAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts FEXGetLast_CMP asynchronously with the ClsFEX_LastCMP argument.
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
        
        ''' <summary>
        ''' Takes no arguments, so the request is an empty FEXDummy wrapper element. The reply is
        ''' cast to DummyResponse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fex/FEXDummy", RequestNamespace:="http://ar.gov.afip.dif.fex/", ResponseNamespace:="http://ar.gov.afip.dif.fex/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXDummy() As DummyResponse
            ' New Object(-1) {} is a zero-length array, since -1 is its upper bound in Visual
            ' Basic. Invoke therefore sends no parameters, and results(0) still holds the reply.
            Dim results() As Object = Me.Invoke("FEXDummy", New Object(-1) {})
            Return CType(results(0),DummyResponse)
        End Function
        
        Public Overloads Sub FEXDummyAsync()
            Me.FEXDummyAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts FEXDummy asynchronously with the same empty argument array as the blocking call.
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
        
        ''' <summary>
        ''' Mon_id is a String sent unchanged after Auth, and the reply is cast to FEXResponse_Ctz.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fex/FEXGetPARAM_Ctz", RequestNamespace:="http://ar.gov.afip.dif.fex/", ResponseNamespace:="http://ar.gov.afip.dif.fex/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_Ctz(ByVal Auth As ClsFEXAuthRequest, ByVal Mon_id As String) As FEXResponse_Ctz
            Dim results() As Object = Me.Invoke("FEXGetPARAM_Ctz", New Object() {Auth, Mon_id})
            Return CType(results(0),FEXResponse_Ctz)
        End Function
        
        Public Overloads Sub FEXGetPARAM_CtzAsync(ByVal Auth As ClsFEXAuthRequest, ByVal Mon_id As String)
            Me.FEXGetPARAM_CtzAsync(Auth, Mon_id, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts FEXGetPARAM_Ctz asynchronously; Mon_id is forwarded as given.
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
        
        ''' <summary>
        ''' Auth is the only argument, and the reply is cast to FEXResponse_LastID.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fex/FEXGetLast_ID", RequestNamespace:="http://ar.gov.afip.dif.fex/", ResponseNamespace:="http://ar.gov.afip.dif.fex/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetLast_ID(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_LastID
            Dim results() As Object = Me.Invoke("FEXGetLast_ID", New Object() {Auth})
            Return CType(results(0),FEXResponse_LastID)
        End Function
        
        Public Overloads Sub FEXGetLast_IDAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetLast_IDAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts FEXGetLast_ID asynchronously; its result arrives through FEXGetLast_IDCompleted.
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
        
        ''' <summary>
        ''' Auth is the only argument, and the reply is cast to FEXResponse_PtoVenta.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fex/FEXGetPARAM_PtoVenta", RequestNamespace:="http://ar.gov.afip.dif.fex/", ResponseNamespace:="http://ar.gov.afip.dif.fex/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXGetPARAM_PtoVenta(ByVal Auth As ClsFEXAuthRequest) As FEXResponse_PtoVenta
            Dim results() As Object = Me.Invoke("FEXGetPARAM_PtoVenta", New Object() {Auth})
            Return CType(results(0),FEXResponse_PtoVenta)
        End Function
        
        Public Overloads Sub FEXGetPARAM_PtoVentaAsync(ByVal Auth As ClsFEXAuthRequest)
            Me.FEXGetPARAM_PtoVentaAsync(Auth, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts FEXGetPARAM_PtoVenta asynchronously, with the completion delegate cached in
        ''' FEXGetPARAM_PtoVentaOperationCompleted.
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
        
        ''' <summary>
        ''' This is the only operation with three arguments. The Integer Dst_merc is boxed into the
        ''' object array and serialised as an integer element after ID_Permiso.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.fex/FEXCheck_Permiso", RequestNamespace:="http://ar.gov.afip.dif.fex/", ResponseNamespace:="http://ar.gov.afip.dif.fex/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEXCheck_Permiso(ByVal Auth As ClsFEXAuthRequest, ByVal ID_Permiso As String, ByVal Dst_merc As Integer) As FEXResponse_CheckPermiso
            ' The order Auth, ID_Permiso, Dst_merc must match both the parameter list and the
            ' order the service expects.
            Dim results() As Object = Me.Invoke("FEXCheck_Permiso", New Object() {Auth, ID_Permiso, Dst_merc})
            Return CType(results(0),FEXResponse_CheckPermiso)
        End Function
        
        Public Overloads Sub FEXCheck_PermisoAsync(ByVal Auth As ClsFEXAuthRequest, ByVal ID_Permiso As String, ByVal Dst_merc As Integer)
            Me.FEXCheck_PermisoAsync(Auth, ID_Permiso, Dst_merc, Nothing)
        End Sub
        
        ''' <summary>
        ''' The asynchronous form sends the same three arguments in the same order, plus the
        ''' caller's state token.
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
        
        ''' <summary>
        ''' Forwards to the base class, which cancels the pending asynchronous call started with
        ''' this exact userState. Its completed event still fires, with Cancelled set, provided a
        ''' handler is attached.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an address points at localhost on an unprivileged port. This is the test
        ''' the constructor and the Url setter use to manage default credentials.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and String.Empty count as not local, so that the constructor's first Url
            ' assignment, made while MyBase.Url is still unset, passes through.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Any other string must be an absolute URI. A relative or malformed value makes the
            ' System.Uri constructor throw, and that exception reaches whoever set Url.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            ' Every address that fails either condition, remote hosts included, is treated as not
            ' local.
            Return false
        End Function
    End Class
    
End Namespace
