' Wraps a remote SOAP endpoint in a typed client, then defines the XML-serializable request and
' response classes that travel through it. Each of the six remote operations comes in two forms.
' The blocking method passes its arguments to the base Invoke and casts the first result. The
' async pair hands the same array to InvokeAsync together with a cached callback, and that
' callback converts the base completion arguments into an operation-specific event. The
' constructor and the shadowed Url and UseDefaultCredentials properties share one flag, which
' decides whether moving off a localhost endpoint also switches default credentials off.
Option Strict On
Option Explicit On


Namespace WSFE
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://ar.gov.afip.dif.facturaelectronica/")>  _
    Partial Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' One cached completion callback per remote operation. Each stays Nothing until the first
        ''' async call for that operation creates it, and is then reused for every later call on
        ''' this instance.
        ''' </summary>
        Private FERecuperaQTYRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEDummyOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FERecuperaLastCMPRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEUltNroRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEAutRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FEConsultaCAERequestOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller has chosen the credential setting, or once the constructor found a
        ''' non-local endpoint. While it stays False, the Url setter may turn default credentials
        ''' off when leaving a local endpoint.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The endpoint comes from application settings. Because Me.Url is used, the assignment
        ''' goes through the shadowed setter below; the flag is still False at that point.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.GESFE_ar_gov_afip_wswhomo_Service
            ' A localhost endpoint on port 1024 or higher gets default credentials automatically.
            ' The flag is left False so that a later move to a remote URL can undo this automatic
            ' choice.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other endpoint the credential setting is treated as already decided, so
                ' the Url setter will never change it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing the endpoint can also adjust credentials. Reading
        ''' it simply returns the base value.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly instead of Me.UseDefaultCredentials. The
                    ' shadowed setter would mark the choice as explicit, and later URL changes
                    ' would then stop adjusting credentials.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only so that every outside assignment can be recorded as an
        ''' explicit choice.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' After this line the Url setter never touches credentials again for this
                ' instance, even if the value written here equals the old one.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised from the matching completion callback, and only when at least one handler is
        ''' attached. A failed or cancelled call still raises it, with Error or Cancelled carried in
        ''' the event arguments.
        ''' </summary>
        Public Event FERecuperaQTYRequestCompleted As FERecuperaQTYRequestCompletedEventHandler
        
        Public Event FEDummyCompleted As FEDummyCompletedEventHandler
        
        Public Event FERecuperaLastCMPRequestCompleted As FERecuperaLastCMPRequestCompletedEventHandler
        
        Public Event FEUltNroRequestCompleted As FEUltNroRequestCompletedEventHandler
        
        Public Event FEAutRequestCompleted As FEAutRequestCompletedEventHandler
        
        Public Event FEConsultaCAERequestCompleted As FEConsultaCAERequestCompletedEventHandler
        
        ''' <summary>
        ''' The attribute fixes the SOAP action, the request and response namespaces, and the
        ''' literal, wrapped message style. The operation name passed to Invoke must match this
        ''' method's name, or the base class cannot find this metadata.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.facturaelectronica/FERecuperaQTYRequest", RequestNamespace:="http://ar.gov.afip.dif.facturaelectronica/", ResponseNamespace:="http://ar.gov.afip.dif.facturaelectronica/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FERecuperaQTYRequest(ByVal argAuth As FEAuthRequest) As FERecuperaQTYResponse
            ' Arguments are passed positionally in the order of the method's parameters. A SOAP
            ' fault or transport failure surfaces as an exception from Invoke, and no partial
            ' result is returned.
            Dim results() As Object = Me.Invoke("FERecuperaQTYRequest", New Object() {argAuth})
            ' Element 0 holds the deserialized return value. CType passes a Nothing result through
            ' as Nothing instead of failing.
            Return CType(results(0),FERecuperaQTYResponse)
        End Function
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState. Because of that, its completion
        ''' cannot be told apart from other calls that also pass Nothing, or be cancelled
        ''' individually.
        ''' </summary>
        Public Overloads Sub FERecuperaQTYRequestAsync(ByVal argAuth As FEAuthRequest)
            Me.FERecuperaQTYRequestAsync(argAuth, Nothing)
        End Sub
        
        Public Overloads Sub FERecuperaQTYRequestAsync(ByVal argAuth As FEAuthRequest, ByVal userState As Object)
            ' Creates the delegate lazily. Reusing one delegate avoids building a new callback on
            ' every call, and all calls for this operation share it.
            If (Me.FERecuperaQTYRequestOperationCompleted Is Nothing) Then
                Me.FERecuperaQTYRequestOperationCompleted = AddressOf Me.OnFERecuperaQTYRequestOperationCompleted
            End If
            ' Returns at once. The result later reaches OnFERecuperaQTYRequestOperationCompleted,
            ' and userState is handed back unchanged in the event arguments so the caller can
            ' match a completion to its request.
            Me.InvokeAsync("FERecuperaQTYRequest", New Object() {argAuth}, Me.FERecuperaQTYRequestOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when InvokeAsync finishes. arg is always the base InvokeCompletedEventArgs, so the
        ''' cast holds.
        ''' </summary>
        Private Sub OnFERecuperaQTYRequestOperationCompleted(ByVal arg As Object)
            ' FERecuperaQTYRequestCompletedEvent is the hidden backing delegate of the event.
            ' Checking it first skips building event arguments when nobody is listening.
            If (Not (Me.FERecuperaQTYRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied across as they are. Reading
                ' the typed result is left to the event-argument class.
                RaiseEvent FERecuperaQTYRequestCompleted(Me, New FERecuperaQTYRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.facturaelectronica/FEDummy", RequestNamespace:="http://ar.gov.afip.dif.facturaelectronica/", ResponseNamespace:="http://ar.gov.afip.dif.facturaelectronica/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEDummy() As DummyResponse
            ' FEDummy takes no arguments, so a zero-length array (upper bound -1) is passed
            ' instead of Nothing.
            Dim results() As Object = Me.Invoke("FEDummy", New Object(-1) {})
            Return CType(results(0),DummyResponse)
        End Function
        
        Public Overloads Sub FEDummyAsync()
            Me.FEDummyAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy-callback pattern as the other operations, with an empty argument array.
        ''' </summary>
        Public Overloads Sub FEDummyAsync(ByVal userState As Object)
            If (Me.FEDummyOperationCompleted Is Nothing) Then
                Me.FEDummyOperationCompleted = AddressOf Me.OnFEDummyOperationCompleted
            End If
            Me.InvokeAsync("FEDummy", New Object(-1) {}, Me.FEDummyOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEDummyOperationCompleted(ByVal arg As Object)
            ' Skips the work entirely when no handler is attached to FEDummyCompleted.
            If (Not (Me.FEDummyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEDummyCompleted(Me, New FEDummyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Two arguments go to this operation: the authentication object and a value of
        ''' FELastCMPtype. Their order in the array below must match the parameter order declared
        ''' here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.facturaelectronica/FERecuperaLastCMPRequest", RequestNamespace:="http://ar.gov.afip.dif.facturaelectronica/", ResponseNamespace:="http://ar.gov.afip.dif.facturaelectronica/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FERecuperaLastCMPRequest(ByVal argAuth As FEAuthRequest, ByVal argTCMP As FELastCMPtype) As FERecuperaLastCMPResponse
            ' The array order argAuth then argTCMP follows the parameter list. The base class
            ' matches the array to parameters by position, not by name.
            Dim results() As Object = Me.Invoke("FERecuperaLastCMPRequest", New Object() {argAuth, argTCMP})
            Return CType(results(0),FERecuperaLastCMPResponse)
        End Function
        
        Public Overloads Sub FERecuperaLastCMPRequestAsync(ByVal argAuth As FEAuthRequest, ByVal argTCMP As FELastCMPtype)
            Me.FERecuperaLastCMPRequestAsync(argAuth, argTCMP, Nothing)
        End Sub
        
        Public Overloads Sub FERecuperaLastCMPRequestAsync(ByVal argAuth As FEAuthRequest, ByVal argTCMP As FELastCMPtype, ByVal userState As Object)
            If (Me.FERecuperaLastCMPRequestOperationCompleted Is Nothing) Then
                Me.FERecuperaLastCMPRequestOperationCompleted = AddressOf Me.OnFERecuperaLastCMPRequestOperationCompleted
            End If
            ' Uses the same argument order as the blocking call, so both forms send an identical
            ' request body.
            Me.InvokeAsync("FERecuperaLastCMPRequest", New Object() {argAuth, argTCMP}, Me.FERecuperaLastCMPRequestOperationCompleted, userState)
        End Sub
        
        Private Sub OnFERecuperaLastCMPRequestOperationCompleted(ByVal arg As Object)
            ' Like the other completion handlers, this one raises nothing when
            ' FERecuperaLastCMPRequestCompleted has no subscribers.
            If (Not (Me.FERecuperaLastCMPRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FERecuperaLastCMPRequestCompleted(Me, New FERecuperaLastCMPRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.facturaelectronica/FEUltNroRequest", RequestNamespace:="http://ar.gov.afip.dif.facturaelectronica/", ResponseNamespace:="http://ar.gov.afip.dif.facturaelectronica/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEUltNroRequest(ByVal argAuth As FEAuthRequest) As FEUltNroResponse
            ' Takes only the authentication object, like FERecuperaQTYRequest, and casts the first
            ' result to FEUltNroResponse.
            Dim results() As Object = Me.Invoke("FEUltNroRequest", New Object() {argAuth})
            Return CType(results(0),FEUltNroResponse)
        End Function
        
        Public Overloads Sub FEUltNroRequestAsync(ByVal argAuth As FEAuthRequest)
            Me.FEUltNroRequestAsync(argAuth, Nothing)
        End Sub
        
        Public Overloads Sub FEUltNroRequestAsync(ByVal argAuth As FEAuthRequest, ByVal userState As Object)
            If (Me.FEUltNroRequestOperationCompleted Is Nothing) Then
                Me.FEUltNroRequestOperationCompleted = AddressOf Me.OnFEUltNroRequestOperationCompleted
            End If
            ' The callback created on first use serves every later FEUltNroRequestAsync call on
            ' this instance.
            Me.InvokeAsync("FEUltNroRequest", New Object() {argAuth}, Me.FEUltNroRequestOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEUltNroRequestOperationCompleted(ByVal arg As Object)
            If (Not (Me.FEUltNroRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEUltNroRequestCompleted(Me, New FEUltNroRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.facturaelectronica/FEAutRequest", RequestNamespace:="http://ar.gov.afip.dif.facturaelectronica/", ResponseNamespace:="http://ar.gov.afip.dif.facturaelectronica/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEAutRequest(ByVal argAuth As FEAuthRequest, ByVal Fer As FERequest) As FEResponse
            ' Sends authentication and an FERequest, and returns the FEResponse from result slot
            ' 0. This is the only operation here that passes an FERequest.
            Dim results() As Object = Me.Invoke("FEAutRequest", New Object() {argAuth, Fer})
            Return CType(results(0),FEResponse)
        End Function
        
        Public Overloads Sub FEAutRequestAsync(ByVal argAuth As FEAuthRequest, ByVal Fer As FERequest)
            Me.FEAutRequestAsync(argAuth, Fer, Nothing)
        End Sub
        
        Public Overloads Sub FEAutRequestAsync(ByVal argAuth As FEAuthRequest, ByVal Fer As FERequest, ByVal userState As Object)
            If (Me.FEAutRequestOperationCompleted Is Nothing) Then
                Me.FEAutRequestOperationCompleted = AddressOf Me.OnFEAutRequestOperationCompleted
            End If
            ' The reply arrives through FEAutRequestCompleted. Until then the caller may cancel it
            ' with CancelAsync, using the same userState.
            Me.InvokeAsync("FEAutRequest", New Object() {argAuth, Fer}, Me.FEAutRequestOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEAutRequestOperationCompleted(ByVal arg As Object)
            ' Skips building event arguments when no handler is attached to FEAutRequestCompleted.
            If (Not (Me.FEAutRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEAutRequestCompleted(Me, New FEAutRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.facturaelectronica/FEConsultaCAERequest", RequestNamespace:="http://ar.gov.afip.dif.facturaelectronica/", ResponseNamespace:="http://ar.gov.afip.dif.facturaelectronica/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FEConsultaCAERequest(ByVal argAuth As FEAuthRequest, ByVal argCAERequest As FEConsultaCAEReq) As FEConsultaCAEResponse
            ' Sends authentication plus an FEConsultaCAEReq and returns an FEConsultaCAEResponse,
            ' whose Resultado and RError fields are defined below.
            Dim results() As Object = Me.Invoke("FEConsultaCAERequest", New Object() {argAuth, argCAERequest})
            Return CType(results(0),FEConsultaCAEResponse)
        End Function
        
        Public Overloads Sub FEConsultaCAERequestAsync(ByVal argAuth As FEAuthRequest, ByVal argCAERequest As FEConsultaCAEReq)
            Me.FEConsultaCAERequestAsync(argAuth, argCAERequest, Nothing)
        End Sub
        
        Public Overloads Sub FEConsultaCAERequestAsync(ByVal argAuth As FEAuthRequest, ByVal argCAERequest As FEConsultaCAEReq, ByVal userState As Object)
            If (Me.FEConsultaCAERequestOperationCompleted Is Nothing) Then
                Me.FEConsultaCAERequestOperationCompleted = AddressOf Me.OnFEConsultaCAERequestOperationCompleted
            End If
            ' The userState passed here is the key that CancelAsync and the completion event use
            ' to identify this particular request.
            Me.InvokeAsync("FEConsultaCAERequest", New Object() {argAuth, argCAERequest}, Me.FEConsultaCAERequestOperationCompleted, userState)
        End Sub
        
        Private Sub OnFEConsultaCAERequestOperationCompleted(ByVal arg As Object)
            If (Not (Me.FEConsultaCAERequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FEConsultaCAERequestCompleted(Me, New FEConsultaCAERequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Hides the base method only to expose it on this type. Cancellation targets the pending
        ''' async call started with the same userState object, and a cancelled call completes with
        ''' Cancelled set.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides the credential behaviour above. Only a URL whose host is the literal name
        ''' localhost and whose port is 1024 or higher counts as local.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and the String.Empty reference are both treated as not local, so the Uri
            ' constructor below is not reached for them.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL makes this constructor throw. That exception would then
            ' escape from the constructor or from the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.facturaelectronica/")>  _
    Partial Public Class FEAuthRequest
        
        ''' <summary>
        ''' Request header object passed as argAuth to every operation except FEDummy. Each field is
        ''' serialized as an element named after its property.
        ''' </summary>
        Private tokenField As String
        
        Private signField As String
        
        ''' <summary>
        ''' Stored as Long, so the value travels as a whole number and any leading zeros are lost.
        ''' An unset value serializes as 0.
        ''' </summary>
        Private cuitField As Long
        
        Public Property Token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                Me.tokenField = value
            End Set
        End Property
        
        Public Property Sign() As String
            Get
                Return Me.signField
            End Get
            Set
                Me.signField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The property name keeps its lowercase spelling. XML serialization uses that exact name
        ''' for the element, so renaming it would change the message sent.
        ''' </summary>
        Public Property cuit() As Long
            Get
                Return Me.cuitField
            End Get
            Set
                Me.cuitField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.facturaelectronica/")>  _
    Partial Public Class FEConsultaCAEResponse
        
        ''' <summary>
        ''' Reply of FEConsultaCAERequest. The outcome is an integer, and error details, if any,
        ''' arrive separately in RError.
        ''' </summary>
        Private resultadoField As Integer
        
        ''' <summary>
        ''' Stays Nothing when the reply carries no error element. Callers should check for Nothing
        ''' before reading percode or perrmsg.
        ''' </summary>
        Private rErrorField As vError
        
        Public Property Resultado() As Integer
            Get
                Return Me.resultadoField
            End Get
            Set
                Me.resultadoField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The element name RError comes from this property name, so it must not be renamed.
        ''' </summary>
        Public Property RError() As vError
            Get
                Return Me.rErrorField
            End Get
            Set
                Me.rErrorField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.facturaelectronica/")>  _
    Partial Public Class vError
        
        ''' <summary>
        ''' Code and message pair used by FEConsultaCAEResponse.RError. Both fields keep their
        ''' defaults, 0 and Nothing, when absent from the reply.
        ''' </summary>
        Private percodeField As Integer
        
        Private perrmsgField As String
        
        Public Property percode() As Integer
            Get
                Return Me.percodeField
            End Get
            Set
                Me.percodeField = value
            End Set
        End Property
        
        Public Property perrmsg() As String
            Get
                Return Me.perrmsgField
            End Get
            Set
                Me.perrmsgField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.facturaelectronica/")>  _
    Partial Public Class FEConsultaCAEReq
        
        ''' <summary>
        ''' Query used by FEConsultaCAERequest. Numeric fields are value types, so an unset number
        ''' is sent as 0 rather than left out.
        ''' </summary>
        Private cuit_emisorField As Long
        
        Private tipo_cbteField As Integer
        
        Private punto_vtaField As Integer
        
        Private cbt_nroField As Long
        
        ''' <summary>
        ''' Held as Double, so the amount is a binary floating-point value and not an exact decimal.
        ''' </summary>
        Private imp_totalField As Double
        
        ''' <summary>
        ''' String fields that are Nothing are left out of the serialized request instead of being
        ''' sent empty.
        ''' </summary>
        Private caeField As String
        
        ''' <summary>
        ''' Kept as a plain string. No date parsing or format check happens in this code, so the
        ''' caller must supply the exact text the service expects.
        ''' </summary>
        Private fecha_cbteField As String
        
        Public Property cuit_emisor() As Long
            Get
                Return Me.cuit_emisorField
            End Get
            Set
                Me.cuit_emisorField = value
            End Set
        End Property
        
        Public Property tipo_cbte() As Integer
            Get
                Return Me.tipo_cbteField
            End Get
            Set
                Me.tipo_cbteField = value
            End Set
        End Property
        
        Public Property punto_vta() As Integer
            Get
                Return Me.punto_vtaField
            End Get
            Set
                Me.punto_vtaField = value
            End Set
        End Property
        
        Public Property cbt_nro() As Long
            Get
                Return Me.cbt_nroField
            End Get
            Set
                Me.cbt_nroField = value
            End Set
        End Property
        
        Public Property imp_total() As Double
            Get
                Return Me.imp_totalField
            End Get
            Set
                Me.imp_totalField = value
            End Set
        End Property
        
        Public Property cae() As String
            Get
                Return Me.caeField
            End Get
            Set
                Me.caeField = value
            End Set
        End Property
        
        Public Property fecha_cbte() As String
            Get
                Return Me.fecha_cbteField
            End Get
            Set
                Me.fecha_cbteField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.facturaelectronica/")>  _
    Partial Public Class FEDetalleResponse
        
        ''' <summary>
        ''' Per-document detail returned by the service. Every field is copied from the XML reply as
        ''' it arrives, and nothing here validates or computes any value.
        ''' </summary>
        Private tipo_docField As Integer
        
        Private nro_docField As Long
        
        Private tipo_cbteField As Integer
        
        Private punto_vtaField As Integer
        
        ''' <summary>
        ''' cbt_desde and cbt_hasta form a range of numbers. No code here checks that cbt_desde is
        ''' not greater than cbt_hasta.
        ''' </summary>
        Private cbt_desdeField As Long
        
        Private cbt_hastaField As Long
        
        ''' <summary>
        ''' The amount fields are all Double and independent of each other. No total is derived from
        ''' the others in this class.
        ''' </summary>
        Private imp_totalField As Double
        
        Private imp_tot_concField As Double
        
        Private imp_netoField As Double
        
        Private impto_liqField As Double
        
        Private impto_liq_rniField As Double
        
        Private imp_op_exField As Double
        
        ''' <summary>
        ''' Unlike FEConsultaCAEResponse.Resultado, which is an Integer, this result is carried as a
        ''' string.
        ''' </summary>
        Private resultadoField As String
        
        Private caeField As String
        
        ''' <summary>
        ''' The date fields stay strings as received. Convert them explicitly before any comparison
        ''' or arithmetic.
        ''' </summary>
        Private fecha_cbteField As String
        
        Private fecha_vtoField As String
        
        Private motivoField As String
        
        Private fecha_serv_desdeField As String
        
        Private fecha_serv_hastaField As String
        
        Private fecha_venc_pagoField As String
        
        Public Property tipo_doc() As Integer
            Get
                Return Me.tipo_docField
            End Get
            Set
                Me.tipo_docField = value
            End Set
        End Property
        
        Public Property nro_doc() As Long
            Get
                Return Me.nro_docField
            End Get
            Set
                Me.nro_docField = value
            End Set
        End Property
        
        Public Property tipo_cbte() As Integer
            Get
                Return Me.tipo_cbteField
            End Get
            Set
                Me.tipo_cbteField = value
            End Set
        End Property
        
        Public Property punto_vta() As Integer
            Get
                Return Me.punto_vtaField
            End Get
            Set
                Me.punto_vtaField = value
            End Set
        End Property
        
        Public Property cbt_desde() As Long
            Get
                Return Me.cbt_desdeField
            End Get
            Set
                Me.cbt_desdeField = value
            End Set
        End Property
        
        Public Property cbt_hasta() As Long
            Get
                Return Me.cbt_hastaField
            End Get
            Set
                Me.cbt_hastaField = value
            End Set
        End Property
        
        Public Property imp_total() As Double
            Get
                Return Me.imp_totalField
            End Get
            Set
                Me.imp_totalField = value
            End Set
        End Property
        
        Public Property imp_tot_conc() As Double
            Get
                Return Me.imp_tot_concField
            End Get
            Set
                Me.imp_tot_concField = value
            End Set
        End Property
        
        Public Property imp_neto() As Double
            Get
                Return Me.imp_netoField
            End Get
            Set
                Me.imp_netoField = value
            End Set
        End Property
        
        Public Property impto_liq() As Double
            Get
                Return Me.impto_liqField
            End Get
            Set
                Me.impto_liqField = value
            End Set
        End Property
        
        Public Property impto_liq_rni() As Double
            Get
                Return Me.impto_liq_rniField
            End Get
            Set
                Me.impto_liq_rniField = value
            End Set
        End Property
        
        Public Property imp_op_ex() As Double
            Get
                Return Me.imp_op_exField
            End Get
            Set
                Me.imp_op_exField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Property names are lowercase to match the XML element names, which the serializer takes
        ''' from these declarations.
        ''' </summary>
        Public Property resultado() As String
            Get
                Return Me.resultadoField
            End Get
            Set
                Me.resultadoField = value
            End Set
        End Property
        
        Public Property cae() As String
            Get
                Return Me.caeField
            End Get
            Set
                Me.caeField = value
            End Set
        End Property
        
        Public Property fecha_cbte() As String
            Get
                Return Me.fecha_cbteField
            End Get
            Set
                Me.fecha_cbteField = value
            End Set
        End Property
        
        Public Property fecha_vto() As String
            Get
                Return Me.fecha_vtoField
            End Get
            Set
                Me.fecha_vtoField = value
            End Set
        End Property
        
        Public Property motivo() As String
            Get
                Return Me.motivoField
            End Get
            Set
                Me.motivoField = value
            End Set
        End Property
        
        Public Property fecha_serv_desde() As String
            Get
                Return Me.fecha_serv_desdeField
            End Get
            Set
                Me.fecha_serv_desdeField = value
            End Set
        End Property
        
        Public Property fecha_serv_hasta() As String
            Get
                Return Me.fecha_serv_hastaField
            End Get
            Set
                Me.fecha_serv_hastaField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Last of the string dates. Like the others it is Nothing when the element is missing from
        ''' the reply.
        ''' </summary>
        Public Property fecha_venc_pago() As String
            Get
                Return Me.fecha_venc_pagoField
            End Get
            Set
                Me.fecha_venc_pagoField = value
            End Set
        End Property
    End Class
    
End Namespace
