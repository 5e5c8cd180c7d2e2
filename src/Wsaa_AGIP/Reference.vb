' Calls a remote SOAP service through a SoapHttpClientProtocol subclass and defines the
' XML-serializable types its replies are read into. The endpoint URL comes from application
' settings. Each of the five operations has two paths. The blocking path calls Invoke and casts
' the returned objects. The async path goes through InvokeAsync, a lazily cached callback delegate
' and an On...Completed handler, which wraps the outcome in a matching AsyncCompletedEventArgs
' subclass and raises an event. Both getTicketDePrueba and getLoginTicketFromCMS return
' loginTicketResponse, which nests credenciales and headerLogin. One flag, shared by the
' constructor and the shadowed Url and UseDefaultCredentials properties, decides whether moving
' off a localhost endpoint turns default credentials back off.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace Wsaa_AGIP
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="LoginWSPortBinding", [Namespace]:="http://soap.controller.cc.agip.gov.ar/")>  _
    Partial Public Class webserviceLoginWS
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each ...OperationCompleted field holds the callback delegate passed to InvokeAsync for
        ''' one operation. It starts as Nothing and is filled on the first Async call, so later
        ''' calls reuse the same delegate instead of creating a new one.
        ''' </summary>
        Private getTicketDePruebaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private testTokenSignOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getCMSPruebaOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getActualMilisecondTimeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getLoginTicketFromCMSOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the credentials choice counts as fixed, either because a caller assigned
        ''' UseDefaultCredentials or because the constructor found a non-localhost endpoint. While
        ''' it is False, the Url setter may switch default credentials off when the endpoint moves
        ''' from localhost to another host.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Assigning through the shadowed Url property runs its setter, which compares the base
            ' Url as it stood before this assignment with the new value.
            Me.Url = My.MySettings.Default.DALSATRA_FE_ar_gob_agip_desa_webservice_LoginWS
            ' A localhost endpoint on port 1024 or above gets default credentials, marked as not
            ' explicit so that a later change to a remote URL can undo them. Any other endpoint is
            ' marked explicit, so later Url changes leave UseDefaultCredentials at whatever the
            ' base class holds.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must come after the line above. The shadowed UseDefaultCredentials setter
                ' has just set the flag to True, and this line resets it to False.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing endpoints can also adjust credentials. Example: a
        ''' client built for a localhost URL on port 8080, with no explicit UseDefaultCredentials,
        ''' first turns default credentials off when given a remote URL and then stores that URL.
        ''' Assigning another localhost URL instead leaves the credentials on.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three tests must hold: the old endpoint was local, nobody chose credentials
                ' explicitly, and the new endpoint is not local. The old value is read from
                ' MyBase.Url before the assignment below replaces it, so the order of these steps
                ' matters.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly rather than the shadowed one, so the
                    ' explicit flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment, even one that repeats the current value, marks the choice as explicit.
        ''' After that the Url setter never changes the credentials again.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Sets the base value before raising the flag; the flag is what stops the Url
                ' setter from overriding this choice.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event getTicketDePruebaCompleted As getTicketDePruebaCompletedEventHandler
        
        '''<remarks/>
        Public Event testTokenSignCompleted As testTokenSignCompletedEventHandler
        
        '''<remarks/>
        Public Event getCMSPruebaCompleted As getCMSPruebaCompletedEventHandler
        
        '''<remarks/>
        Public Event getActualMilisecondTimeCompleted As getActualMilisecondTimeCompletedEventHandler
        
        '''<remarks/>
        Public Event getLoginTicketFromCMSCompleted As getLoginTicketFromCMSCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://soap.controller.cc.agip.gov.ar/", ResponseNamespace:="http://soap.controller.cc.agip.gov.ar/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getTicketDePrueba(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal nombreServicio As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> loginTicketResponse
            ' Invoke serializes nombreServicio into a wrapped, literal SOAP request for the named
            ' operation, posts it to Url and blocks until the reply is parsed. The result array
            ' holds the return value at index 0. SOAP faults and transport errors come out of
            ' Invoke as exceptions.
            Dim results() As Object = Me.Invoke("getTicketDePrueba", New Object() {nombreServicio})
            Return CType(results(0),loginTicketResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getTicketDePruebaAsync(ByVal nombreServicio As String)
            ' Delegates to the overload below with no userState, so the completion handler sees
            ' Nothing in UserState.
            Me.getTicketDePruebaAsync(nombreServicio, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getTicketDePruebaAsync(ByVal nombreServicio As String, ByVal userState As Object)
            ' Binds the completion callback only on the first async call of this operation.
            If (Me.getTicketDePruebaOperationCompleted Is Nothing) Then
                Me.getTicketDePruebaOperationCompleted = AddressOf Me.OngetTicketDePruebaOperationCompleted
            End If
            ' Returns at once. When the call ends, the base class calls the cached delegate with
            ' an InvokeCompletedEventArgs that holds the results, error, cancellation flag and
            ' userState, passed through the synchronization context captured when the call
            ' started.
            Me.InvokeAsync("getTicketDePrueba", New Object() {nombreServicio}, Me.getTicketDePruebaOperationCompleted, userState)
        End Sub
        
        Private Sub OngetTicketDePruebaOperationCompleted(ByVal arg As Object)
            ' getTicketDePruebaCompletedEvent is the backing field Visual Basic creates for the
            ' event. Checking it skips building event args when no handler is attached, so the
            ' result or error of that call is dropped.
            If (Not (Me.getTicketDePruebaCompletedEvent) Is Nothing) Then
                ' The callback argument is the base class's InvokeCompletedEventArgs. Its Results
                ' are passed on unread, so a failed or cancelled call only throws when a handler
                ' reads Result.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getTicketDePruebaCompleted(Me, New getTicketDePruebaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://soap.controller.cc.agip.gov.ar/", ResponseNamespace:="http://soap.controller.cc.agip.gov.ar/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function testTokenSign(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal token As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal sign As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Boolean
            ' Sends token and sign as two unqualified child elements, in that order. The reply's
            ' single Boolean is unboxed from index 0.
            Dim results() As Object = Me.Invoke("testTokenSign", New Object() {token, sign})
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub testTokenSignAsync(ByVal token As String, ByVal sign As String)
            Me.testTokenSignAsync(token, sign, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub testTokenSignAsync(ByVal token As String, ByVal sign As String, ByVal userState As Object)
            ' Same lazy binding as the other operations, kept in this operation's own field so
            ' that each event gets only its own completions.
            If (Me.testTokenSignOperationCompleted Is Nothing) Then
                Me.testTokenSignOperationCompleted = AddressOf Me.OntestTokenSignOperationCompleted
            End If
            ' The argument array order, token then sign, must match the parameter order of the
            ' blocking method, because both describe the same SOAP operation.
            Me.InvokeAsync("testTokenSign", New Object() {token, sign}, Me.testTokenSignOperationCompleted, userState)
        End Sub
        
        Private Sub OntestTokenSignOperationCompleted(ByVal arg As Object)
            ' The completion is dropped when no handler is attached to testTokenSignCompleted.
            If (Not (Me.testTokenSignCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent testTokenSignCompleted(Me, New testTokenSignCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://soap.controller.cc.agip.gov.ar/", ResponseNamespace:="http://soap.controller.cc.agip.gov.ar/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getCMSPrueba(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal nombreServicio As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal uniqueId As Long) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' uniqueId is a Long and is serialized as its own element next to nombreServicio. The
            ' reply's string at index 0 is returned as received.
            Dim results() As Object = Me.Invoke("getCMSPrueba", New Object() {nombreServicio, uniqueId})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getCMSPruebaAsync(ByVal nombreServicio As String, ByVal uniqueId As Long)
            Me.getCMSPruebaAsync(nombreServicio, uniqueId, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getCMSPruebaAsync(ByVal nombreServicio As String, ByVal uniqueId As Long, ByVal userState As Object)
            If (Me.getCMSPruebaOperationCompleted Is Nothing) Then
                Me.getCMSPruebaOperationCompleted = AddressOf Me.OngetCMSPruebaOperationCompleted
            End If
            ' Boxes uniqueId into the argument array. Its position after nombreServicio matches
            ' the blocking call.
            Me.InvokeAsync("getCMSPrueba", New Object() {nombreServicio, uniqueId}, Me.getCMSPruebaOperationCompleted, userState)
        End Sub
        
        Private Sub OngetCMSPruebaOperationCompleted(ByVal arg As Object)
            ' The completion is dropped when no handler is attached to getCMSPruebaCompleted.
            If (Not (Me.getCMSPruebaCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getCMSPruebaCompleted(Me, New getCMSPruebaCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://soap.controller.cc.agip.gov.ar/", ResponseNamespace:="http://soap.controller.cc.agip.gov.ar/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub getActualMilisecondTime(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByRef time As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), System.Xml.Serialization.XmlIgnoreAttribute()> ByRef timeSpecified As Boolean)
            ' The operation takes no inputs, so an empty argument array is sent. Because the
            ' values come back through ByRef parameters, Invoke's result array holds them in
            ' parameter order: time at index 0 and timeSpecified at index 1.
            Dim results() As Object = Me.Invoke("getActualMilisecondTime", New Object(-1) {})
            time = CType(results(0),Long)
            ' timeSpecified follows the XmlSerializer convention of telling whether the optional
            ' time element was present. When it is False, time carries no value from the server.
            timeSpecified = CType(results(1),Boolean)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getActualMilisecondTimeAsync()
            Me.getActualMilisecondTimeAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getActualMilisecondTimeAsync(ByVal userState As Object)
            If (Me.getActualMilisecondTimeOperationCompleted Is Nothing) Then
                Me.getActualMilisecondTimeOperationCompleted = AddressOf Me.OngetActualMilisecondTimeOperationCompleted
            End If
            ' Sends the same empty argument array as the blocking call. The event args expose the
            ' two results as separate time and timeSpecified properties rather than a single
            ' Result.
            Me.InvokeAsync("getActualMilisecondTime", New Object(-1) {}, Me.getActualMilisecondTimeOperationCompleted, userState)
        End Sub
        
        Private Sub OngetActualMilisecondTimeOperationCompleted(ByVal arg As Object)
            ' The completion is dropped when no handler is attached to
            ' getActualMilisecondTimeCompleted.
            If (Not (Me.getActualMilisecondTimeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getActualMilisecondTimeCompleted(Me, New getActualMilisecondTimeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://soap.controller.cc.agip.gov.ar/", ResponseNamespace:="http://soap.controller.cc.agip.gov.ar/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getLoginTicketFromCMS(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal CMS As String) As <System.Xml.Serialization.XmlElementAttribute("loginTicketResponse")> loginTicketResponse
            ' Unlike getTicketDePrueba, the reply value is read from an element named
            ' loginTicketResponse instead of return. The cast to loginTicketResponse is the same.
            Dim results() As Object = Me.Invoke("getLoginTicketFromCMS", New Object() {CMS})
            Return CType(results(0),loginTicketResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getLoginTicketFromCMSAsync(ByVal CMS As String)
            Me.getLoginTicketFromCMSAsync(CMS, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getLoginTicketFromCMSAsync(ByVal CMS As String, ByVal userState As Object)
            If (Me.getLoginTicketFromCMSOperationCompleted Is Nothing) Then
                Me.getLoginTicketFromCMSOperationCompleted = AddressOf Me.OngetLoginTicketFromCMSOperationCompleted
            End If
            ' Sends CMS as the only argument. The reply type is the same as in the blocking call.
            Me.InvokeAsync("getLoginTicketFromCMS", New Object() {CMS}, Me.getLoginTicketFromCMSOperationCompleted, userState)
        End Sub
        
        Private Sub OngetLoginTicketFromCMSOperationCompleted(ByVal arg As Object)
            ' The completion is dropped when no handler is attached to
            ' getLoginTicketFromCMSCompleted.
            If (Not (Me.getLoginTicketFromCMSCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getLoginTicketFromCMSCompleted(Me, New getLoginTicketFromCMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending async call started with this userState. If a completion event
            ' then fires with Cancelled set, reading its Result throws instead of returning data.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats an endpoint as a local service when its host is localhost, in any letter case,
        ''' and its port is 1024 or above. Example: a localhost URL on port 8080 gives True. The
        ''' same host on the default HTTP port 80 gives False, and so does any other host on any
        ''' port.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A non-null string that is not an absolute URI makes the Uri constructor throw
            ' UriFormatException, which reaches whoever called the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' The host is compared ordinally with case ignored, so LOCALHOST matches. A loopback
            ' address written as digits does not, because only the host name is compared.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://soap.controller.cc.agip.gov.ar/"),  _
     System.SerializableAttribute()>  _
    Partial Public Class loginTicketResponse
        
        ''' <summary>
        ''' credentials and header are read from child elements, while version is read from an
        ''' attribute on the response element itself. Any of them missing from the reply stays at
        ''' its default: Nothing for the two objects and 0 for version.
        ''' </summary>
        Private credentialsField As credenciales
        
        Private headerField As headerLogin
        
        Private versionField As Single
        
        '''<comentarios/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property credentials() As credenciales
            Get
                Return Me.credentialsField
            End Get
            Set
                Me.credentialsField = value
            End Set
        End Property
        
        '''<comentarios/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property header() As headerLogin
            Get
                Return Me.headerField
            End Get
            Set
                Me.headerField = value
            End Set
        End Property
        
        '''<comentarios/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property version() As Single
            Get
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
            End Set
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://soap.controller.cc.agip.gov.ar/"),  _
     System.SerializableAttribute()>  _
    Partial Public Class credenciales
        
        ''' <summary>
        ''' sign and token are the two strings of the ticket's credentials. testTokenSign takes
        ''' strings with the same names, token first.
        ''' </summary>
        Private signField As String
        
        Private tokenField As String
        
        '''<comentarios/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property sign() As String
            Get
                Return Me.signField
            End Get
            Set
                Me.signField = value
            End Set
        End Property
        
        '''<comentarios/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                Me.tokenField = value
            End Set
        End Property
    End Class
    
    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://soap.controller.cc.agip.gov.ar/"),  _
     System.SerializableAttribute()>  _
    Partial Public Class headerLogin
        
        ''' <summary>
        ''' Every field maps to an unqualified child element of the header. The two Date fields are
        ''' parsed from XML dateTime text.
        ''' </summary>
        Private destinationField As String
        
        ''' <summary>
        ''' A Date has no null state, so a header without this element leaves it at Date.MinValue,
        ''' and so does generationTime.
        ''' </summary>
        Private expirationTimeField As Date
        
        Private generationTimeField As Date
        
        Private sourceField As String
        
        ''' <summary>
        ''' A 64-bit Long, the same type that getCMSPrueba takes as its uniqueId argument.
        ''' </summary>
        Private uniqueIdField As Long
        
        '''<comentarios/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property destination() As String
            Get
                Return Me.destinationField
            End Get
            Set
                Me.destinationField = value
            End Set
        End Property
        
        '''<comentarios/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property expirationTime() As Date
            Get
                Return Me.expirationTimeField
            End Get
            Set
                Me.expirationTimeField = value
            End Set
        End Property
        
        '''<comentarios/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property generationTime() As Date
            Get
                Return Me.generationTimeField
            End Get
            Set
                Me.generationTimeField = value
            End Set
        End Property
        
        '''<comentarios/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property source() As String
            Get
                Return Me.sourceField
            End Get
            Set
                Me.sourceField = value
            End Set
        End Property
        
        '''<comentarios/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property uniqueId() As Long
            Get
                Return Me.uniqueIdField
            End Get
            Set
                Me.uniqueIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class getTicketDePruebaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the raw result array from the base class. It is read only through Result, after
        ''' the error and cancellation checks.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, such as the client's completion handler, builds
        ''' these args from the parts of InvokeCompletedEventArgs.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As loginTicketResponse
            Get
                ' RaiseExceptionIfNecessary throws InvalidOperationException for a cancelled call
                ' and TargetInvocationException wrapping Error for a failed one, so the index
                ' below is reached only after a normal completion.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),loginTicketResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class testTokenSignCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same layout as the other event args. Only index 0 is read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws for a failed or cancelled call before the Boolean is unboxed.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class getCMSPruebaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the string reply at index 0 once the call has completed.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws for a failed or cancelled call, so a caller never mistakes a failure for
                ' an empty string reply.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class getActualMilisecondTimeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' This operation has two results instead of one, so the array is read at index 0 and index
        ''' 1.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property time() As Long
            Get
                ' Each of the two properties checks for errors on its own, so reading either one
                ' after a failure throws.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Long)
            End Get
        End Property
        
        '''<remarks/>
        Public ReadOnly Property timeSpecified() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' When this is False, the value returned by time did not come from the reply.
                Return CType(Me.results(1),Boolean)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class getLoginTicketFromCMSCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same layout as getTicketDePruebaCompletedEventArgs, holding the login reply at index 0.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As loginTicketResponse
            Get
                ' Throws for a failed or cancelled call. Otherwise it returns the same response
                ' type as the blocking getLoginTicketFromCMS.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),loginTicketResponse)
            End Get
        End Property
    End Class
End Namespace
