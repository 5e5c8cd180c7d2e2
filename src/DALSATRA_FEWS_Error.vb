''' <summary>
''' Exception raised for service errors. It carries an optional cause in Error_Original, which is
''' kept apart from InnerException, and an error code stored in the base HResult. Constructors given
''' a code take their message from Codigo_a_MSG, while the others use the text passed in. ToString
''' and Full_Error build readable text from the code and the original exception, and
''' Full_Original_Log dumps the original's message, source, stack trace and target method.
''' </summary>
Public Class DALSATRA_FEWS_Error
    Inherits Exception

    Public lError_Original As Exception
    Public Property Error_Original As Exception
        Get
            Return lError_Original
        End Get
        Set(value As Exception)
            lError_Original = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(xMensaje As String)
        MyBase.New(xMensaje)
    End Sub

    ''' <summary>
    ''' Calls the message-only constructor and then keeps ex in Error_Original; InnerException is
    ''' not set.
    ''' </summary>
    Public Sub New(xMensaje As String, ex As Exception)
        Me.New(xMensaje)
        Error_Original = ex
    End Sub

    Public Sub New(xError_Code As DALSATRA_FEWS_Error_Codes)
        Me.New(xError_Code, "")
    End Sub

    Public Sub New(xError_Code As DALSATRA_FEWS_Error_Codes, ex As Exception)
        Me.New(xError_Code, "")
        Error_Original = ex
    End Sub

    Public Sub New(xError_Code As DALSATRA_FEWS_Error_Codes, xMensaje As String, ex As Exception)
        MyBase.New(Codigo_a_MSG(xError_Code))
        Me.Error_Code = xError_Code
        Error_Original = ex
    End Sub

    Public Sub New(xError_Code As DALSATRA_FEWS_Error_Codes, xMensaje As String)
        MyBase.New(Codigo_a_MSG(xError_Code))
        Me.Error_Code = xError_Code
    End Sub

    Public Function Full_Original_Log() As String
        Dim lRet As String
        lRet = ""
        lRet = lRet & Me.Error_Original.Message & vbLf
        lRet = lRet & Me.Error_Original.Source & vbLf
        lRet = lRet & Me.Error_Original.StackTrace & vbLf
        lRet = lRet & Me.Error_Original.TargetSite?.ToString & vbLf
        Return lRet
    End Function
    Public Function Full_Error() As String
        Dim lRet As String
        lRet = ""
        ' The generic code shows only the original message; any other code puts its fixed text on
        ' the line above that message.
        If Me.Error_Code = DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Generico Then
            lRet = Me.Error_Original.Message
        Else
            lRet = Codigo_a_MSG(Me.Error_Code) & vbCrLf & Me.Error_Original.Message
        End If
        Return lRet
    End Function

    Public Overrides Function ToString() As String
        ' For the generic code the original message is preferred, falling back to this exception's
        ' own Message when there is no original.
        If Me.Error_Code = DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Generico Then
            If Me.Error_Original Is Nothing Then
                Return Me.Message
            Else
                Return Me.Error_Original.Message
            End If
        Else
            Return Codigo_a_MSG(Me.Error_Code)
        End If
    End Function

    ''' <summary>
    ''' There is no separate field: the code lives in HResult, so constructors without a code leave
    ''' the HResult that Exception gave it, read back as that number cast to the enum.
    ''' </summary>
    Public Property Error_Code() As DALSATRA_FEWS_Error_Codes
        Set(Value As DALSATRA_FEWS_Error_Codes)
            Me.HResult = Value
        End Set
        Get
            Return CType(Me.HResult, DALSATRA_FEWS_Error_Codes)
        End Get
    End Property
    Public Shared Function Codigo_a_MSG(xError_Code As DALSATRA_FEWS_Error_Codes) As String
        Select Case xError_Code
            Case DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Generico
                Return "Error sin tipificar"
            Case DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_General_Registro
                Return "Error general al registrar el comprobante"
            Case DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_DNI_CUIT
                Return "Error al asignar el DNI/CUIT"
            Case DALSATRA_FEWS_Error_Codes.GESFE_ErrWS_Conectividad
                Return "Error al conectarse con los servicios"
            ' Codes with no fixed text show the enum member name, or the number when it matches no
            ' member.
            Case Else
                Return "Error " & xError_Code.ToString
        End Select
    End Function
End Class
