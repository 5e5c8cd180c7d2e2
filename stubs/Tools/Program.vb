' Stand-in for DALSATRA.FE.Tools.exe, the external program that DALSATRA_WSFEV1 and
' DALSATRA_FERemito_Electronico start from Path_Externo. It is not the real tool: it does the two
' jobs its callers hand it through the library's own classes.
'   /Logging n /Head h /Num n /Procesar /Path p   authorizes the saved voucher h n in p
'                                                 (DALSATRA_WSFEV1.FE_Procesar_CPBT_XML)
'   /Logging n /Remito /Path p /Head h /Usuario u /Pass x /Archivo a
'                                                 presents file a (DALSATRA_FERemito_Electronico)
' The WSFEv1 address is the appSetting WS_URL of DALSATRA.FE.Tools.exe.config; the library's own
' settings (applicationSettings, DALSATRA.FE.My.MySettings) in that file point the rest.
' Exit code 0 when the work succeeded, 1 when it failed.
Imports System.Configuration

Module Program
    Private ReadOnly Opciones As String() = {"/logging", "/head", "/num", "/procesar", "/path", "/remito", "/usuario", "/pass", "/archivo"}

    Function Main(ByVal args() As String) As Integer
        Dim o As New Dictionary(Of String, String)
        For i As Integer = 0 To args.Length - 1
            Dim k As String = args(i).ToLowerInvariant()
            If Opciones.Contains(k) Then
                o(k) = If(i + 1 < args.Length AndAlso Not Opciones.Contains(args(i + 1).ToLowerInvariant()), args(i + 1), "")
            End If
        Next
        Dim v = Function(k As String) If(o.ContainsKey(k), o(k), "")
        Try
            If o.ContainsKey("/procesar") Then
                Dim fe As New DALSATRA_WSFEV1 With {.Serializar = v("/path"), .Serializar_Head = v("/head"), .Logging = Val(v("/logging"))}
                If ConfigurationManager.AppSettings("WS_URL") IsNot Nothing Then fe.WS_URL = ConfigurationManager.AppSettings("WS_URL")
                Return If(fe.FE_Procesar_CPBT_XML(v("/num")) Is Nothing, 1, 0)
            ElseIf o.ContainsKey("/remito") Then
                Dim re As New DALSATRA_FERemito_Electronico With {.Serializar = v("/path"), .Serializar_Head = v("/head"), .Logging = Val(v("/logging"))}
                re.Presentar_Remito(v("/usuario"), v("/pass"), v("/archivo"))
                Return 0
            End If
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
        End Try
        Return 1
    End Function
End Module
