' Each class carries the outcome of one asynchronous web service operation to a completion
' handler. The constructor hands the error, the cancellation flag and the caller's state to
' AsyncCompletedEventArgs and keeps the raw results array. Result first checks that inherited
' state, then casts the array's first element to the operation's return type. Every class repeats
' this pattern, and only the result type changes. Callers should test Error and Cancelled, or
' catch, before reading Result.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WSFECRED
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these members instead of into them.
    ''' DesignerCategory("code") makes Visual Studio open the class in code view rather than in a
    ''' designer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class informarFacturaAgtDptoCltvCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the operation's raw output values, and only index 0 is ever read. The field points
        ''' to the array passed in, so it is not a copy.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend means only code in the same assembly can build these arguments. Handlers
        ''' elsewhere only receive and read them.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class stores the exception, the cancelled flag and the user state, and
            ' these drive the check made in Result.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As OperacionFECredReturnType
            Get
                ' If Error is set, this throws a TargetInvocationException that wraps it.
                ' Otherwise, if Cancelled is True, it throws an InvalidOperationException. For
                ' example, with results = {x} and Cancelled = True, reading Result throws before x
                ' is touched.
                Me.RaiseExceptionIfNecessary
                ' A Nothing element gives Nothing. An element of another type throws
                ' InvalidCastException, an empty array throws IndexOutOfRangeException, and a
                ' Nothing array throws NullReferenceException.
                Return CType(Me.results(0),OperacionFECredReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the invoice query. Only the return type differs from the class
    ''' above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarFacturasAgtDptoCltvCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Like every results field here, it is set once in the constructor and never changed by
        ''' this class.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Reading this property after a failed or cancelled call throws, so check Error or
        ''' Cancelled first to avoid an exception.
        ''' </summary>
        Public ReadOnly Property Result() As ConsultarFacturasAgtDptoCltvReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarFacturasAgtDptoCltvReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the account query. They follow the same store-then-check pattern.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarCuentasComitenteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The cast is the only conversion, and no deep copy or validation of the returned object
        ''' takes place.
        ''' </summary>
        Public ReadOnly Property Result() As ConsultarCuentasComitenteReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarCuentasComitenteReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the reception-obligation query, built the same way.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarObligadoRecepcionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Here the return type name starts with a lowercase letter. Use it exactly as declared
        ''' when casting or declaring variables.
        ''' </summary>
        Public ReadOnly Property Result() As consultarObligadoRecepcionReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),consultarObligadoRecepcionReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the withholding-types query.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarTiposRetencionesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' UserState, inherited from the base class, lets a handler match this result to the call
        ''' that started it.
        ''' </summary>
        Public ReadOnly Property Result() As ConsultarTiposRetencionesReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarTiposRetencionesReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the rejection-reason types query.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarTiposMotivosRechazoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' This type is shared with the cancellation-form and adjustment-type results. A handler
        ''' must go by the event-args class, not the result type, to tell which operation finished.
        ''' </summary>
        Public ReadOnly Property Result() As ConsultarCodigoDescripcionReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarCodigoDescripcionReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the cancellation-form types query. Its Result has the same type as
    ''' the class above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarTiposFormasCancelacionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Same checks as elsewhere: error first, then cancellation, then the cast of element 0.
        ''' </summary>
        Public ReadOnly Property Result() As ConsultarCodigoDescripcionReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarCodigoDescripcionReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the remito retrieval.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class obtenerRemitosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' A successful call whose first element is Nothing returns Nothing here, so handlers
        ''' should test for it.
        ''' </summary>
        Public ReadOnly Property Result() As ObtenerRemitosReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ObtenerRemitosReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the receipt state-history query.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarHistorialEstadosComprobanteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The results array belongs to whoever built these arguments. This class only reads from
        ''' it.
        ''' </summary>
        Public ReadOnly Property Result() As ConsultarHistorialEstadosComprobanteReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarHistorialEstadosComprobanteReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the current-account state-history query.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarHistorialEstadosCtaCteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' This return type name also starts with a lowercase letter and must be used exactly as
        ''' declared.
        ''' </summary>
        Public ReadOnly Property Result() As consultarHistorialEstadosCtaCteReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),consultarHistorialEstadosCtaCteReturnType)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the operation-adjustment types query. This is the third class whose
    ''' Result is ConsultarCodigoDescripcionReturnType.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class consultarTiposAjustesOperacionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Because three operations share this return type, code that handles a
        ''' ConsultarCodigoDescripcionReturnType can serve all three.
        ''' </summary>
        Public ReadOnly Property Result() As ConsultarCodigoDescripcionReturnType
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ConsultarCodigoDescripcionReturnType)
            End Get
        End Property
    End Class
    
End Namespace
