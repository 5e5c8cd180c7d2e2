Namespace WSFEXv1

    '''<remarks/>
    Public Delegate Sub FEXAuthorizeCompletedEventHandler(ByVal sender As Object, ByVal e As FEXAuthorizeCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEXGetCMPCompletedEventHandler(ByVal sender As Object, ByVal e As FEXGetCMPCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEXGetPARAM_Cbte_TipoCompletedEventHandler(ByVal sender As Object, ByVal e As FEXGetPARAM_Cbte_TipoCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEXGetPARAM_Tipo_ExpoCompletedEventHandler(ByVal sender As Object, ByVal e As FEXGetPARAM_Tipo_ExpoCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEXGetPARAM_IncotermsCompletedEventHandler(ByVal sender As Object, ByVal e As FEXGetPARAM_IncotermsCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEXGetPARAM_IdiomasCompletedEventHandler(ByVal sender As Object, ByVal e As FEXGetPARAM_IdiomasCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEXGetPARAM_UMedCompletedEventHandler(ByVal sender As Object, ByVal e As FEXGetPARAM_UMedCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEXGetPARAM_DST_paisCompletedEventHandler(ByVal sender As Object, ByVal e As FEXGetPARAM_DST_paisCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEXGetPARAM_DST_CUITCompletedEventHandler(ByVal sender As Object, ByVal e As FEXGetPARAM_DST_CUITCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEXGetPARAM_MONCompletedEventHandler(ByVal sender As Object, ByVal e As FEXGetPARAM_MONCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEXGetPARAM_MON_CON_COTIZACIONCompletedEventHandler(ByVal sender As Object, ByVal e As FEXGetPARAM_MON_CON_COTIZACIONCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEXGetLast_CMPCompletedEventHandler(ByVal sender As Object, ByVal e As FEXGetLast_CMPCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEXDummyCompletedEventHandler(ByVal sender As Object, ByVal e As FEXDummyCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEXGetPARAM_CtzCompletedEventHandler(ByVal sender As Object, ByVal e As FEXGetPARAM_CtzCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEXGetLast_IDCompletedEventHandler(ByVal sender As Object, ByVal e As FEXGetLast_IDCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEXGetPARAM_PtoVentaCompletedEventHandler(ByVal sender As Object, ByVal e As FEXGetPARAM_PtoVentaCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEXCheck_PermisoCompletedEventHandler(ByVal sender As Object, ByVal e As FEXCheck_PermisoCompletedEventArgs)

    '''<remarks/>
    Public Delegate Sub FEXGetPARAM_OpcionalesCompletedEventHandler(ByVal sender As Object, ByVal e As FEXGetPARAM_OpcionalesCompletedEventArgs)

    ''' <summary>
    ''' Event data of the Completed event of Service's Async calls. Result raises the call's
    ''' error, or InvalidOperationException when it was cancelled, before giving the answer.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class FEXAuthorizeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' This holds the values the finished call produced, and Result reads only element 0. The
        ''' array passed in is kept by reference, not copied.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' The constructor is Friend, so only this assembly creates these objects. Exception,
        ''' cancelled and userState go to AsyncCompletedEventArgs, where they surface as Error,
        ''' Cancelled and UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FEXResponseAuthorize
            Get
                ' If Error is set, this throws TargetInvocationException with the original error
                ' as InnerException. Only otherwise does it throw InvalidOperationException when
                ' Cancelled. Handlers that check Error and Cancelled first avoid both.
                Me.RaiseExceptionIfNecessary()
                ' CType from Object returns Nothing for Nothing and throws InvalidCastException
                ' when element 0 is of another type.
                Return CType(Me.results(0), FEXResponseAuthorize)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class FEXGetCMPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' This has the same layout as the class above. If the array is empty, Result throws
        ''' IndexOutOfRangeException once the checks pass. If the array is Nothing, it throws
        ''' NullReferenceException.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' UserState lets a handler tell apart several calls of the same operation running at
            ' once.
            Me.results = results
        End Sub

        ''' <summary>
        ''' The value is computed on each read, not cached. Every access reruns the checks and the
        ''' cast and returns the same element 0 object.
        ''' </summary>
        Public ReadOnly Property Result() As FEXGetCMPResponse
            Get
                Me.RaiseExceptionIfNecessary()
                ' The cast is the only link between element 0 and this result type.
                Return CType(Me.results(0), FEXGetCMPResponse)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class FEXGetPARAM_Cbte_TipoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Element 0 alone carries the answer. Any other elements are never read.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' The typed result comes from the cast in the getter. Nothing is converted or validated
        ''' beyond that.
        ''' </summary>
        Public ReadOnly Property Result() As FEXResponse_Cbte_Tipo
            Get
                ' A failed call throws here on every read of Result, not only the first.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), FEXResponse_Cbte_Tipo)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class FEXGetPARAM_Tipo_ExpoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' The array is shared with whoever built these args. Changing it afterwards changes what
        ''' Result returns.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' This is read-only, and no setter or other member gives a way to replace the answer.
        ''' </summary>
        Public ReadOnly Property Result() As FEXResponse_Tex
            Get
                Me.RaiseExceptionIfNecessary()
                ' If the call succeeded but element 0 is Nothing, Result returns Nothing without
                ' an exception.
                Return CType(Me.results(0), FEXResponse_Tex)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class FEXGetPARAM_IncotermsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' The arguments pass straight through: no checks run here, so a bad array only shows up
        ''' when Result is read.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FEXResponse_Inc
            Get
                ' The error check comes before the cancel check, so a call that both failed and
                ' was cancelled reports the error.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), FEXResponse_Inc)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class FEXGetPARAM_IdiomasCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Cancelled and Error reach the handler through the base class properties. Reading them
        ''' never throws, unlike Result.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FEXResponse_Idi
            Get
                Me.RaiseExceptionIfNecessary()
                ' An InvalidCastException here means element 0 held some other type.
                Return CType(Me.results(0), FEXResponse_Idi)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class FEXGetPARAM_UMedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Same pattern as the other classes: the stored array is read only through Result.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FEXResponse_Umed
            Get
                ' Checking Error and Cancelled in the handler before this line avoids the
                ' exceptions thrown here.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), FEXResponse_Umed)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class FEXGetPARAM_DST_paisCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' userState is handed back unchanged as UserState, whatever object the caller passed.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FEXResponse_DST_pais
            Get
                ' This throws TargetInvocationException rather than the original exception, so
                ' catch that type and read InnerException.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), FEXResponse_DST_pais)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class FEXGetPARAM_DST_CUITCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' No copy is made; the args and the caller share one results array.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FEXResponse_DST_cuit
            Get
                ' On cancellation this throws InvalidOperationException even if results holds
                ' data.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), FEXResponse_DST_cuit)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class FEXGetPARAM_MONCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' The result type fixes what element 0 must be. Any other object makes the getter throw.
        ''' </summary>
        Public ReadOnly Property Result() As FEXResponse_Mon
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), FEXResponse_Mon)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class FEXGetPARAM_MON_CON_COTIZACIONCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Like the other constructors, this is not public, so handlers receive instances and never
        ''' create them.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FEXResponse_Mon_CON_COTIZACION
            Get
                Me.RaiseExceptionIfNecessary()
                ' When element 0 is Nothing the cast gives Nothing, so check before reading its
                ' members.
                Return CType(Me.results(0), FEXResponse_Mon_CON_COTIZACION)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class FEXGetLast_CMPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' The result is recomputed on each access, and the same stored object comes back each
        ''' time.
        ''' </summary>
        Public ReadOnly Property Result() As FEXResponseLast_CMP
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), FEXResponseLast_CMP)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class FEXDummyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Only index 0 of this array is ever read.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DummyResponse
            Get
                ' Error wins over Cancelled when both are set.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), DummyResponse)
            End Get
        End Property
    End Class

    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(), System.ComponentModel.DesignerCategoryAttribute("code")>
    Public Class FEXGetPARAM_CtzCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' This field is Private, so outside code sees the answer only through Result.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As FEXResponse_Ctz
            Get
                ' A failed call throws here before any cast is attempted.
                Me.RaiseExceptionIfNecessary()
                ' An empty results array throws IndexOutOfRangeException here, and a wrong element
                ' type throws InvalidCastException.
                Return CType(Me.results(0), FEXResponse_Ctz)
            End Get
        End Property
    End Class
End Namespace
