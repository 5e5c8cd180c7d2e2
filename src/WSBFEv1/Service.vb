' Wraps a set of remote SOAP operations in a client class derived from SoapHttpClientProtocol, so
' callers work with typed request and response objects instead of XML. Each operation is exposed
' three ways. A blocking function calls Invoke with the operation name and an argument array, then
' casts the first result. Async overloads call InvokeAsync with a cached completion delegate, and
' a private handler turns the base class's InvokeCompletedEventArgs into a typed event. The
' endpoint comes from application settings at construction, and Url and UseDefaultCredentials are
' shadowed and share one flag: default credentials switched on for a localhost endpoint are
' switched off again when the URL moves elsewhere, unless the caller set them explicitly.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WSBFEv1
    
    ''' <summary>
    ''' The binding attribute names the SOAP binding whose messages this class exchanges, and
    ''' DebuggerStepThrough makes the debugger step over these members rather than into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://ar.gov.afip.dif.bfev1/")>  _
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' There is one delegate field per operation, and each stays Nothing until the first Async
        ''' call for that operation creates it. Later calls reuse the same instance, so at most one
        ''' completion delegate per operation exists for the object's lifetime.
        ''' </summary>
        Private BFEAuthorizeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BFEGetCMPOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BFEGetPARAM_Tipo_docOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BFEGetPARAM_Tipo_IVAOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BFEGetPARAM_Tipo_OpcOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BFEGetPARAM_ZonasOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BFEGetPARAM_Tipo_CbteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BFEGetPARAM_UMedOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BFEGetPARAM_NCMOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BFEGetPARAM_MONOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BFEGetLast_CMPOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BFEDummyOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BFEGetLast_IDOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether the credential choice belongs to the caller, or whether the endpoint was
        ''' non-local at construction. While it is False, the Url setter may turn default
        ''' credentials off; once it is True, the setter leaves them alone.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Reads the endpoint from settings and decides credential handling once. If that setting
        ''' is non-empty but not an absolute URI, construction throws, because the locality check
        ''' below parses it.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Assigning through Me.Url rather than MyBase.Url runs the shadowed setter. That
            ' setter first checks whether the base class's starting URL is local before it ever
            ' touches credentials.
            Me.Url = My.MySettings.Default.DALSATRA_FE_WSBFEv1_Service
            ' A localhost endpoint on port 1024 or above gets default credentials automatically.
            ' The flag is left False so that pointing Url at a remote host later withdraws them.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowed property, whose setter sets the flag
                ' to True. The next line must therefore come after it to put the flag back to
                ' False. Swapping the two lines would keep the automatic credentials even after
                ' Url moves to a remote host.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote endpoint the flag is set True, so later Url changes never alter
                ' UseDefaultCredentials; it keeps whatever value it already had until the caller
                ' assigns it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows hides the base property instead of overriding it. The credential logic therefore
        ''' runs only when the object is used through a Service reference; code holding it as
        ''' SoapHttpClientProtocol sets the base Url directly and skips that logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Credentials are withdrawn only when all three conditions hold: the current URL
                ' is local, the caller never chose credentials, and the new URL is not local.
                ' Example: a current URL on localhost port 8080 with the flag False, and a new URL
                ' on another host at port 80, gives True, True, True, so default credentials go
                ' off. A new URL on localhost port 9000 instead fails the third test and leaves
                ' them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes MyBase directly so the flag stays False; going through
                    ' Me.UseDefaultCredentials would record the change as the caller's own choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new value is stored only after the check, because the check must read the
                ' old URL from MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment by outside code counts as an explicit choice, even re-assigning the
        ''' current value. From then on the Url setter no longer changes credentials.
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
        ''' Each Completed event is raised only from its matching private handler once an Async call
        ''' finishes. A subscriber receives the result, any error, the cancelled flag and the
        ''' userState that was passed to the Async call.
        ''' </summary>
        Public Event BFEAuthorizeCompleted As BFEAuthorizeCompletedEventHandler
        
        Public Event BFEGetCMPCompleted As BFEGetCMPCompletedEventHandler
        
        Public Event BFEGetPARAM_Tipo_docCompleted As BFEGetPARAM_Tipo_docCompletedEventHandler
        
        Public Event BFEGetPARAM_Tipo_IVACompleted As BFEGetPARAM_Tipo_IVACompletedEventHandler
        
        Public Event BFEGetPARAM_Tipo_OpcCompleted As BFEGetPARAM_Tipo_OpcCompletedEventHandler
        
        Public Event BFEGetPARAM_ZonasCompleted As BFEGetPARAM_ZonasCompletedEventHandler
        
        Public Event BFEGetPARAM_Tipo_CbteCompleted As BFEGetPARAM_Tipo_CbteCompletedEventHandler
        
        Public Event BFEGetPARAM_UMedCompleted As BFEGetPARAM_UMedCompletedEventHandler
        
        Public Event BFEGetPARAM_NCMCompleted As BFEGetPARAM_NCMCompletedEventHandler
        
        Public Event BFEGetPARAM_MONCompleted As BFEGetPARAM_MONCompletedEventHandler
        
        Public Event BFEGetLast_CMPCompleted As BFEGetLast_CMPCompletedEventHandler
        
        Public Event BFEDummyCompleted As BFEDummyCompletedEventHandler
        
        Public Event BFEGetLast_IDCompleted As BFEGetLast_IDCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal wrapped style: the arguments are serialized as child elements of one
        ''' element named after the operation, in the request namespace. The attribute's first
        ''' string is sent as the SOAPAction header.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.bfev1/BFEAuthorize", RequestNamespace:="http://ar.gov.afip.dif.bfev1/", ResponseNamespace:="http://ar.gov.afip.dif.bfev1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BFEAuthorize(ByVal Auth As ClsBFEAuthRequest, ByVal Cmp As ClsBFERequest) As BFEResponseAuthorize
            ' The string passed to Invoke must equal this method's own name, because the base
            ' class uses it to find this method's SOAP attributes and parameter list. The
            ' parameter names Auth and Cmp become element names, so renaming a parameter changes
            ' the XML sent. A SOAP fault returned by the server surfaces here as a thrown
            ' SoapException.
            Dim results() As Object = Me.Invoke("BFEAuthorize", New Object() {Auth, Cmp})
            ' Element 0 of the results holds the return value, deserialized according to this
            ' function's declared return type.
            Return CType(results(0),BFEResponseAuthorize)
        End Function
        
        ''' <summary>
        ''' This shortcut overload passes Nothing as userState, so the Completed event reports a
        ''' UserState of Nothing.
        ''' </summary>
        Public Overloads Sub BFEAuthorizeAsync(ByVal Auth As ClsBFEAuthRequest, ByVal Cmp As ClsBFERequest)
            Me.BFEAuthorizeAsync(Auth, Cmp, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns immediately; the response arrives later through OnBFEAuthorizeOperationCompleted
        ''' and the BFEAuthorizeCompleted event, never as a return value.
        ''' </summary>
        Public Overloads Sub BFEAuthorizeAsync(ByVal Auth As ClsBFEAuthRequest, ByVal Cmp As ClsBFERequest, ByVal userState As Object)
            If (Me.BFEAuthorizeOperationCompleted Is Nothing) Then
                Me.BFEAuthorizeOperationCompleted = AddressOf Me.OnBFEAuthorizeOperationCompleted
            End If
            ' userState travels with the call and comes back unchanged in the event args. It is
            ' also the key that CancelAsync uses to find this pending call.
            Me.InvokeAsync("BFEAuthorize", New Object() {Auth, Cmp}, Me.BFEAuthorizeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the base class posts the completion through the SendOrPostCallback, on the
        ''' synchronization context that was current when InvokeAsync was called, such as a forms UI
        ''' thread.
        ''' </summary>
        Private Sub OnBFEAuthorizeOperationCompleted(ByVal arg As Object)
            ' With no subscriber the completion is dropped, including any error. A failed async
            ' call is therefore silent unless a handler was attached before it finished.
            If (Not (Me.BFEAuthorizeCompletedEvent) Is Nothing) Then
                ' The cast only narrows the plain Object that the SendOrPostCallback signature
                ' imposes.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is the same array that the synchronous path reads at index 0; it is
                ' passed on together with Error, Cancelled and UserState.
                RaiseEvent BFEAuthorizeCompleted(Me, New BFEAuthorizeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Follows the same pattern as BFEAuthorize, but its second argument is ClsBFEGetCMP and it
        ''' returns BFEGetCMPResponse. No state links the two operations inside this class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.bfev1/BFEGetCMP", RequestNamespace:="http://ar.gov.afip.dif.bfev1/", ResponseNamespace:="http://ar.gov.afip.dif.bfev1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BFEGetCMP(ByVal Auth As ClsBFEAuthRequest, ByVal Cmp As ClsBFEGetCMP) As BFEGetCMPResponse
            ' Auth and Cmp are serialized in array order, as sibling elements inside the wrapper
            ' element.
            Dim results() As Object = Me.Invoke("BFEGetCMP", New Object() {Auth, Cmp})
            Return CType(results(0),BFEGetCMPResponse)
        End Function
        
        Public Overloads Sub BFEGetCMPAsync(ByVal Auth As ClsBFEAuthRequest, ByVal Cmp As ClsBFEGetCMP)
            Me.BFEGetCMPAsync(Auth, Cmp, Nothing)
        End Sub
        
        Public Overloads Sub BFEGetCMPAsync(ByVal Auth As ClsBFEAuthRequest, ByVal Cmp As ClsBFEGetCMP, ByVal userState As Object)
            If (Me.BFEGetCMPOperationCompleted Is Nothing) Then
                Me.BFEGetCMPOperationCompleted = AddressOf Me.OnBFEGetCMPOperationCompleted
            End If
            Me.InvokeAsync("BFEGetCMP", New Object() {Auth, Cmp}, Me.BFEGetCMPOperationCompleted, userState)
        End Sub
        
        Private Sub OnBFEGetCMPOperationCompleted(ByVal arg As Object)
            If (Not (Me.BFEGetCMPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BFEGetCMPCompleted(Me, New BFEGetCMPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' From here through BFEGetPARAM_MON, each operation takes only the ClsBFEAuthRequest and
        ''' returns its own response type; none of them takes further input.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.bfev1/BFEGetPARAM_Tipo_doc", RequestNamespace:="http://ar.gov.afip.dif.bfev1/", ResponseNamespace:="http://ar.gov.afip.dif.bfev1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BFEGetPARAM_Tipo_doc(ByVal auth As ClsBFEAuthRequest) As BFEResponse_Tipo_doc
            ' The parameter is spelled auth in lower case here. In wrapped literal style that name
            ' becomes the request element name, so changing its case changes the element sent.
            Dim results() As Object = Me.Invoke("BFEGetPARAM_Tipo_doc", New Object() {auth})
            Return CType(results(0),BFEResponse_Tipo_doc)
        End Function
        
        Public Overloads Sub BFEGetPARAM_Tipo_docAsync(ByVal auth As ClsBFEAuthRequest)
            Me.BFEGetPARAM_Tipo_docAsync(auth, Nothing)
        End Sub
        
        Public Overloads Sub BFEGetPARAM_Tipo_docAsync(ByVal auth As ClsBFEAuthRequest, ByVal userState As Object)
            If (Me.BFEGetPARAM_Tipo_docOperationCompleted Is Nothing) Then
                Me.BFEGetPARAM_Tipo_docOperationCompleted = AddressOf Me.OnBFEGetPARAM_Tipo_docOperationCompleted
            End If
            ' The argument array has one element, matching the single parameter of the synchronous
            ' method that the base class looks up by this name.
            Me.InvokeAsync("BFEGetPARAM_Tipo_doc", New Object() {auth}, Me.BFEGetPARAM_Tipo_docOperationCompleted, userState)
        End Sub
        
        Private Sub OnBFEGetPARAM_Tipo_docOperationCompleted(ByVal arg As Object)
            If (Not (Me.BFEGetPARAM_Tipo_docCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BFEGetPARAM_Tipo_docCompleted(Me, New BFEGetPARAM_Tipo_docCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.bfev1/BFEGetPARAM_Tipo_IVA", RequestNamespace:="http://ar.gov.afip.dif.bfev1/", ResponseNamespace:="http://ar.gov.afip.dif.bfev1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BFEGetPARAM_Tipo_IVA(ByVal auth As ClsBFEAuthRequest) As BFEResponse_Tipo_IVA
            Dim results() As Object = Me.Invoke("BFEGetPARAM_Tipo_IVA", New Object() {auth})
            Return CType(results(0),BFEResponse_Tipo_IVA)
        End Function
        
        Public Overloads Sub BFEGetPARAM_Tipo_IVAAsync(ByVal auth As ClsBFEAuthRequest)
            Me.BFEGetPARAM_Tipo_IVAAsync(auth, Nothing)
        End Sub
        
        Public Overloads Sub BFEGetPARAM_Tipo_IVAAsync(ByVal auth As ClsBFEAuthRequest, ByVal userState As Object)
            If (Me.BFEGetPARAM_Tipo_IVAOperationCompleted Is Nothing) Then
                Me.BFEGetPARAM_Tipo_IVAOperationCompleted = AddressOf Me.OnBFEGetPARAM_Tipo_IVAOperationCompleted
            End If
            Me.InvokeAsync("BFEGetPARAM_Tipo_IVA", New Object() {auth}, Me.BFEGetPARAM_Tipo_IVAOperationCompleted, userState)
        End Sub
        
        Private Sub OnBFEGetPARAM_Tipo_IVAOperationCompleted(ByVal arg As Object)
            If (Not (Me.BFEGetPARAM_Tipo_IVACompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BFEGetPARAM_Tipo_IVACompleted(Me, New BFEGetPARAM_Tipo_IVACompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The remote operation is named BFEGetPARAM_Tipo_Opc while the response type is
        ''' BFEResponse_Opc. Only the declared return type controls how the reply is deserialized.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.bfev1/BFEGetPARAM_Tipo_Opc", RequestNamespace:="http://ar.gov.afip.dif.bfev1/", ResponseNamespace:="http://ar.gov.afip.dif.bfev1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BFEGetPARAM_Tipo_Opc(ByVal auth As ClsBFEAuthRequest) As BFEResponse_Opc
            ' This string must stay identical to the function name above; the operation on the
            ' wire is taken from the attribute, not from this string.
            Dim results() As Object = Me.Invoke("BFEGetPARAM_Tipo_Opc", New Object() {auth})
            Return CType(results(0),BFEResponse_Opc)
        End Function
        
        Public Overloads Sub BFEGetPARAM_Tipo_OpcAsync(ByVal auth As ClsBFEAuthRequest)
            Me.BFEGetPARAM_Tipo_OpcAsync(auth, Nothing)
        End Sub
        
        Public Overloads Sub BFEGetPARAM_Tipo_OpcAsync(ByVal auth As ClsBFEAuthRequest, ByVal userState As Object)
            If (Me.BFEGetPARAM_Tipo_OpcOperationCompleted Is Nothing) Then
                Me.BFEGetPARAM_Tipo_OpcOperationCompleted = AddressOf Me.OnBFEGetPARAM_Tipo_OpcOperationCompleted
            End If
            Me.InvokeAsync("BFEGetPARAM_Tipo_Opc", New Object() {auth}, Me.BFEGetPARAM_Tipo_OpcOperationCompleted, userState)
        End Sub
        
        Private Sub OnBFEGetPARAM_Tipo_OpcOperationCompleted(ByVal arg As Object)
            If (Not (Me.BFEGetPARAM_Tipo_OpcCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BFEGetPARAM_Tipo_OpcCompleted(Me, New BFEGetPARAM_Tipo_OpcCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.bfev1/BFEGetPARAM_Zonas", RequestNamespace:="http://ar.gov.afip.dif.bfev1/", ResponseNamespace:="http://ar.gov.afip.dif.bfev1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BFEGetPARAM_Zonas(ByVal auth As ClsBFEAuthRequest) As BFEResponse_Zon
            Dim results() As Object = Me.Invoke("BFEGetPARAM_Zonas", New Object() {auth})
            Return CType(results(0),BFEResponse_Zon)
        End Function
        
        Public Overloads Sub BFEGetPARAM_ZonasAsync(ByVal auth As ClsBFEAuthRequest)
            Me.BFEGetPARAM_ZonasAsync(auth, Nothing)
        End Sub
        
        Public Overloads Sub BFEGetPARAM_ZonasAsync(ByVal auth As ClsBFEAuthRequest, ByVal userState As Object)
            If (Me.BFEGetPARAM_ZonasOperationCompleted Is Nothing) Then
                Me.BFEGetPARAM_ZonasOperationCompleted = AddressOf Me.OnBFEGetPARAM_ZonasOperationCompleted
            End If
            Me.InvokeAsync("BFEGetPARAM_Zonas", New Object() {auth}, Me.BFEGetPARAM_ZonasOperationCompleted, userState)
        End Sub
        
        Private Sub OnBFEGetPARAM_ZonasOperationCompleted(ByVal arg As Object)
            If (Not (Me.BFEGetPARAM_ZonasCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BFEGetPARAM_ZonasCompleted(Me, New BFEGetPARAM_ZonasCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.bfev1/BFEGetPARAM_Tipo_Cbte", RequestNamespace:="http://ar.gov.afip.dif.bfev1/", ResponseNamespace:="http://ar.gov.afip.dif.bfev1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BFEGetPARAM_Tipo_Cbte(ByVal auth As ClsBFEAuthRequest) As BFEResponse_Tipo_Cbte
            Dim results() As Object = Me.Invoke("BFEGetPARAM_Tipo_Cbte", New Object() {auth})
            Return CType(results(0),BFEResponse_Tipo_Cbte)
        End Function
        
        Public Overloads Sub BFEGetPARAM_Tipo_CbteAsync(ByVal auth As ClsBFEAuthRequest)
            Me.BFEGetPARAM_Tipo_CbteAsync(auth, Nothing)
        End Sub
        
        Public Overloads Sub BFEGetPARAM_Tipo_CbteAsync(ByVal auth As ClsBFEAuthRequest, ByVal userState As Object)
            If (Me.BFEGetPARAM_Tipo_CbteOperationCompleted Is Nothing) Then
                Me.BFEGetPARAM_Tipo_CbteOperationCompleted = AddressOf Me.OnBFEGetPARAM_Tipo_CbteOperationCompleted
            End If
            Me.InvokeAsync("BFEGetPARAM_Tipo_Cbte", New Object() {auth}, Me.BFEGetPARAM_Tipo_CbteOperationCompleted, userState)
        End Sub
        
        Private Sub OnBFEGetPARAM_Tipo_CbteOperationCompleted(ByVal arg As Object)
            If (Not (Me.BFEGetPARAM_Tipo_CbteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BFEGetPARAM_Tipo_CbteCompleted(Me, New BFEGetPARAM_Tipo_CbteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.bfev1/BFEGetPARAM_UMed", RequestNamespace:="http://ar.gov.afip.dif.bfev1/", ResponseNamespace:="http://ar.gov.afip.dif.bfev1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BFEGetPARAM_UMed(ByVal auth As ClsBFEAuthRequest) As BFEResponse_Umed
            Dim results() As Object = Me.Invoke("BFEGetPARAM_UMed", New Object() {auth})
            Return CType(results(0),BFEResponse_Umed)
        End Function
        
        Public Overloads Sub BFEGetPARAM_UMedAsync(ByVal auth As ClsBFEAuthRequest)
            Me.BFEGetPARAM_UMedAsync(auth, Nothing)
        End Sub
        
        Public Overloads Sub BFEGetPARAM_UMedAsync(ByVal auth As ClsBFEAuthRequest, ByVal userState As Object)
            If (Me.BFEGetPARAM_UMedOperationCompleted Is Nothing) Then
                Me.BFEGetPARAM_UMedOperationCompleted = AddressOf Me.OnBFEGetPARAM_UMedOperationCompleted
            End If
            Me.InvokeAsync("BFEGetPARAM_UMed", New Object() {auth}, Me.BFEGetPARAM_UMedOperationCompleted, userState)
        End Sub
        
        Private Sub OnBFEGetPARAM_UMedOperationCompleted(ByVal arg As Object)
            If (Not (Me.BFEGetPARAM_UMedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BFEGetPARAM_UMedCompleted(Me, New BFEGetPARAM_UMedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike the neighbouring parameter lookups, this operation names its parameter Auth, so
        ''' its request element is capitalized.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.bfev1/BFEGetPARAM_NCM", RequestNamespace:="http://ar.gov.afip.dif.bfev1/", ResponseNamespace:="http://ar.gov.afip.dif.bfev1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BFEGetPARAM_NCM(ByVal Auth As ClsBFEAuthRequest) As BFEResponse_NCM
            Dim results() As Object = Me.Invoke("BFEGetPARAM_NCM", New Object() {Auth})
            Return CType(results(0),BFEResponse_NCM)
        End Function
        
        Public Overloads Sub BFEGetPARAM_NCMAsync(ByVal Auth As ClsBFEAuthRequest)
            Me.BFEGetPARAM_NCMAsync(Auth, Nothing)
        End Sub
        
        Public Overloads Sub BFEGetPARAM_NCMAsync(ByVal Auth As ClsBFEAuthRequest, ByVal userState As Object)
            If (Me.BFEGetPARAM_NCMOperationCompleted Is Nothing) Then
                Me.BFEGetPARAM_NCMOperationCompleted = AddressOf Me.OnBFEGetPARAM_NCMOperationCompleted
            End If
            Me.InvokeAsync("BFEGetPARAM_NCM", New Object() {Auth}, Me.BFEGetPARAM_NCMOperationCompleted, userState)
        End Sub
        
        Private Sub OnBFEGetPARAM_NCMOperationCompleted(ByVal arg As Object)
            If (Not (Me.BFEGetPARAM_NCMCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BFEGetPARAM_NCMCompleted(Me, New BFEGetPARAM_NCMCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.bfev1/BFEGetPARAM_MON", RequestNamespace:="http://ar.gov.afip.dif.bfev1/", ResponseNamespace:="http://ar.gov.afip.dif.bfev1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BFEGetPARAM_MON(ByVal auth As ClsBFEAuthRequest) As BFEResponse_Mon
            Dim results() As Object = Me.Invoke("BFEGetPARAM_MON", New Object() {auth})
            Return CType(results(0),BFEResponse_Mon)
        End Function
        
        Public Overloads Sub BFEGetPARAM_MONAsync(ByVal auth As ClsBFEAuthRequest)
            Me.BFEGetPARAM_MONAsync(auth, Nothing)
        End Sub
        
        Public Overloads Sub BFEGetPARAM_MONAsync(ByVal auth As ClsBFEAuthRequest, ByVal userState As Object)
            If (Me.BFEGetPARAM_MONOperationCompleted Is Nothing) Then
                Me.BFEGetPARAM_MONOperationCompleted = AddressOf Me.OnBFEGetPARAM_MONOperationCompleted
            End If
            Me.InvokeAsync("BFEGetPARAM_MON", New Object() {auth}, Me.BFEGetPARAM_MONOperationCompleted, userState)
        End Sub
        
        Private Sub OnBFEGetPARAM_MONOperationCompleted(ByVal arg As Object)
            If (Not (Me.BFEGetPARAM_MONCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BFEGetPARAM_MONCompleted(Me, New BFEGetPARAM_MONCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This is the only operation that takes ClsBFE_LastCMP instead of ClsBFEAuthRequest. The
        ''' whole object is serialized as the single Auth element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.bfev1/BFEGetLast_CMP", RequestNamespace:="http://ar.gov.afip.dif.bfev1/", ResponseNamespace:="http://ar.gov.afip.dif.bfev1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BFEGetLast_CMP(ByVal Auth As ClsBFE_LastCMP) As BFEResponseLast_CMP
            Dim results() As Object = Me.Invoke("BFEGetLast_CMP", New Object() {Auth})
            Return CType(results(0),BFEResponseLast_CMP)
        End Function
        
        Public Overloads Sub BFEGetLast_CMPAsync(ByVal Auth As ClsBFE_LastCMP)
            Me.BFEGetLast_CMPAsync(Auth, Nothing)
        End Sub
        
        Public Overloads Sub BFEGetLast_CMPAsync(ByVal Auth As ClsBFE_LastCMP, ByVal userState As Object)
            If (Me.BFEGetLast_CMPOperationCompleted Is Nothing) Then
                Me.BFEGetLast_CMPOperationCompleted = AddressOf Me.OnBFEGetLast_CMPOperationCompleted
            End If
            Me.InvokeAsync("BFEGetLast_CMP", New Object() {Auth}, Me.BFEGetLast_CMPOperationCompleted, userState)
        End Sub
        
        Private Sub OnBFEGetLast_CMPOperationCompleted(ByVal arg As Object)
            If (Not (Me.BFEGetLast_CMPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BFEGetLast_CMPCompleted(Me, New BFEGetLast_CMPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' BFEDummy sends no arguments at all, so it can be called without building any request
        ''' object.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.bfev1/BFEDummy", RequestNamespace:="http://ar.gov.afip.dif.bfev1/", ResponseNamespace:="http://ar.gov.afip.dif.bfev1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BFEDummy() As DummyResponse
            ' New Object(-1) {} declares an array with an upper bound of -1, that is, zero
            ' elements. The wrapper element is still sent, just empty.
            Dim results() As Object = Me.Invoke("BFEDummy", New Object(-1) {})
            Return CType(results(0),DummyResponse)
        End Function
        
        Public Overloads Sub BFEDummyAsync()
            Me.BFEDummyAsync(Nothing)
        End Sub
        
        Public Overloads Sub BFEDummyAsync(ByVal userState As Object)
            If (Me.BFEDummyOperationCompleted Is Nothing) Then
                Me.BFEDummyOperationCompleted = AddressOf Me.OnBFEDummyOperationCompleted
            End If
            Me.InvokeAsync("BFEDummy", New Object(-1) {}, Me.BFEDummyOperationCompleted, userState)
        End Sub
        
        Private Sub OnBFEDummyOperationCompleted(ByVal arg As Object)
            If (Not (Me.BFEDummyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BFEDummyCompleted(Me, New BFEDummyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the ClsBFEAuthRequest like the parameter lookups, but its reply is deserialized as
        ''' BFEResponse_LastID.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.bfev1/BFEGetLast_ID", RequestNamespace:="http://ar.gov.afip.dif.bfev1/", ResponseNamespace:="http://ar.gov.afip.dif.bfev1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BFEGetLast_ID(ByVal Auth As ClsBFEAuthRequest) As BFEResponse_LastID
            Dim results() As Object = Me.Invoke("BFEGetLast_ID", New Object() {Auth})
            Return CType(results(0),BFEResponse_LastID)
        End Function
        
        Public Overloads Sub BFEGetLast_IDAsync(ByVal Auth As ClsBFEAuthRequest)
            Me.BFEGetLast_IDAsync(Auth, Nothing)
        End Sub
        
        Public Overloads Sub BFEGetLast_IDAsync(ByVal Auth As ClsBFEAuthRequest, ByVal userState As Object)
            If (Me.BFEGetLast_IDOperationCompleted Is Nothing) Then
                Me.BFEGetLast_IDOperationCompleted = AddressOf Me.OnBFEGetLast_IDOperationCompleted
            End If
            Me.InvokeAsync("BFEGetLast_ID", New Object() {Auth}, Me.BFEGetLast_IDOperationCompleted, userState)
        End Sub
        
        Private Sub OnBFEGetLast_IDOperationCompleted(ByVal arg As Object)
            If (Not (Me.BFEGetLast_IDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BFEGetLast_IDCompleted(Me, New BFEGetLast_IDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class, which cancels the pending call registered under userState.
        ''' The matching Completed event then reports Cancelled as True.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides locality from the host name and port alone; a Nothing URL returns False without
        ''' being parsed.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws UriFormatException for a relative or malformed string, so
            ' callers see that exception rather than a False result.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' The host name is compared ignoring case, and an address given in numeric form does
            ' not match. Examples: localhost on port 8080 gives True, and LOCALHOST on port 44300
            ' gives True. Localhost with no explicit port over HTTP uses port 80 and gives False,
            ' as does a numeric loopback address on port 8080.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
