Imports System.Net
Imports System.Net.Sockets

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The stand-in server, started once in this process on a free loopback port.
''' </summary>
Public Module Servicios
    ''' <summary>
    ''' Shared by every test in the process, so any state the server keeps carries over from one
    ''' test to the next.
    ''' </summary>
    Private lServer As Global.StandIn.Server

    Public ReadOnly Property Url As String
        Get
            ' The lock makes concurrent first calls start only one server.
            SyncLock GetType(Servicios)
                If lServer Is Nothing Then
                    ' Binding port 0 lets the system choose a free loopback port. The listener is
                    ' then stopped so the server can bind that same port.
                    Dim l As New TcpListener(IPAddress.Loopback, 0)
                    l.Start()
                    Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
                    l.Stop()
                    lServer = Global.StandIn.Server.Start(port)
                End If
                Return lServer.Url
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' A login ticket for the service from the stand-in's WSAA.
    ''' </summary>
    Public Function Ticket(ByVal servicio As String) As FE_LoginTicket
        ' The password matches the test PFX, and the ticket is requested from the login path under
        ' the server's base URL.
        Dim login As New FE_Login With {.Certificado_Password = "clave", .Verbose = False}
        login.URLWSAA = Url & "ws/services/LoginCms"
        Return login.Obtener_TA(Pfx, servicio)
    End Function

    ''' <summary>
    ''' The path is resolved against the test output folder, so the data folder must sit next to the
    ''' test assembly.
    ''' </summary>
    Public ReadOnly Pfx As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "CE_20111111112.pfx")

    Public Function Carpeta() As String
        ' A GUID in N format (32 hex digits) makes each folder new, so files left by one test
        ' cannot satisfy another test's assertions.
        Dim d As String = Path.Combine(Path.GetTempPath(), "dalsatra_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function
End Module

''' <summary>
''' The calling program's recorder (FE_Registro), bound late by the library.
''' </summary>
Public Class Registro
    ''' <summary>
    ''' Each call to either Registrar overload appends one row holding its three or six arguments in
    ''' order.
    ''' </summary>
    Public ReadOnly Registros As New List(Of Object())
    Public ReadOnly Tickets As New Dictionary(Of String, Object())

    Public Sub Registrar(ByVal CPBT As Object, ByVal Nombre As String, ByVal Texto As String)
        Registros.Add({CPBT, Nombre, Texto})
    End Sub

    Public Sub Registrar(ByVal CPBT As Object, ByVal Nombre As String, ByVal Texto As String, ByVal oCPBT As Object, ByVal Servicio As String, ByVal Aprobado As String)
        Registros.Add({CPBT, Nombre, Texto, oCPBT, Servicio, Aprobado})
    End Sub

    Public Sub Guardar_Ticket_Activo(ByVal Generado As DateTime, ByVal Token As String, ByVal Sign As String, ByVal Expira As DateTime, ByVal Nombre As String, ByVal Servicio As String)
        ' Keyed by name and service joined with a bar, so a later ticket for the same pair
        ' replaces the earlier one.
        Tickets(Nombre & "|" & Servicio) = {Generado, Token, Sign, Expira}
    End Sub

    Public Sub Obtener_Ticket_Activo(ByRef Generado As DateTime, ByRef Token As String, ByRef Sign As String, ByRef Expira As DateTime, ByVal Nombre As String, ByVal Servicio As String)
        Dim t As Object() = Nothing
        ' When no ticket is stored, the ByRef arguments keep the values the caller passed in.
        If Tickets.TryGetValue(Nombre & "|" & Servicio, t) Then
            Generado = t(0) : Token = t(1) : Sign = t(2) : Expira = t(3)
        End If
    End Sub
End Class
