''' <summary>
''' Adds an error flag and message to the dummy response; ToString joins the three server statuses
''' as Auth: x - App: y - DB: z.
''' </summary>
Public Class FE_Ping_Response
    Inherits WSFEv1.DummyResponse

    Public Property FE_Error As Boolean
    Public Property FE_Error_Mensaje As Object

    Overrides Function ToString() As String
        Dim oSalida As String = ""
        oSalida = "Auth: " & AuthServer & " - "
        oSalida &= "App: " & AppServer & " - "
        oSalida &= "DB: " & DbServer
        Return oSalida
    End Function
End Class
