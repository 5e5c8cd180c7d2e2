' Event-argument classes for the completion of four asynchronous web service calls. Each one keeps
' the call's raw results array, while the AsyncCompletedEventArgs base keeps the error, the
' cancellation flag and the caller's state. A completion handler reads Result, which first checks
' that base state and then casts the array's first element to that call's response type. The
' Friend constructors mean only code in this assembly builds these objects and decides what the
' array holds.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WSFEXv1
    
    ''' <summary>
    ''' Event data handed to handlers when the background FEXGetLast_ID (last request Id) call finishes. The
    ''' attribute marks this class as generated, so edits made by hand are lost when the service
    ''' reference is regenerated.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXGetLast_IDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result reads only index 0 and nothing checks the length, so an empty array makes Result
        ''' throw an IndexOutOfRangeException.
        ''' </summary>
        Private results() As [Object]
        
        Friend Sub New(ByVal results() As [Object], ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As [Object])
            ' The base keeps exception, cancelled and userState, and RaiseExceptionIfNecessary
            ' later checks them before any result is handed out.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As FEXResponse_LastID
            Get
                ' On failure the base throws a TargetInvocationException wrapping the stored
                ' exception, and on cancellation an InvalidOperationException, so the cast below
                ' runs only for a successful call.
                Me.RaiseExceptionIfNecessary
                ' An element of another type throws an InvalidCastException here, while a Nothing
                ' element is returned as Nothing.
                Return CType(Me.results(0),FEXResponse_LastID)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXGetPARAM_PtoVentaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As [Object]
        
        Friend Sub New(ByVal results() As [Object], ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As [Object])
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' This uses the same check-then-cast as the last-Id result, with the element typed as
        ''' FEXResponse_PtoVenta.
        ''' </summary>
        Public ReadOnly Property Result() As FEXResponse_PtoVenta
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),FEXResponse_PtoVenta)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXCheck_PermisoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As [Object]
        
        Friend Sub New(ByVal results() As [Object], ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As [Object])
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' A failed or cancelled permission check throws here instead of returning a
        ''' FEXResponse_CheckPermiso.
        ''' </summary>
        Public ReadOnly Property Result() As FEXResponse_CheckPermiso
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),FEXResponse_CheckPermiso)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FEXGetPARAM_OpcionalesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As [Object]
        
        Friend Sub New(ByVal results() As [Object], ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As [Object])
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Like the other Result properties, reading this before the call ends successfully raises
        ''' the base class's stored error.
        ''' </summary>
        Public ReadOnly Property Result() As FEXResponse_Opc
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),FEXResponse_Opc)
            End Get
        End Property
    End Class
End Namespace
