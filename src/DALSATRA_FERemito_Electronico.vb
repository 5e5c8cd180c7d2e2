''' <summary>
''' Submits a remito file to a remote service and turns the reply into a
''' DALSATRA_FERemito_Electronico_Respuesta. It can post the file over HTTP (Presentar_Remito) or
''' run an external tool that leaves the reply on disk (Presentar_Remito_Externo through
''' FE_Ejecutar_Externo). Both paths get the reply file path from Get_RespuestaFile, read that file
''' into Texto and TextoPlano, parse it, and keep the result in Remito_Respuesta. Testing picks the
''' HTTP endpoint and is copied onto the reply. Guardar_Log appends trace text only when Logging is
''' above zero, and Salida_Serializar writes XML snapshots to the Serializar folder and hands them
''' to FE_Registro.
''' </summary>
<Serializable()> _
<ComClass()> _
Public Class DALSATRA_FERemito_Electronico
    ''' <summary>
    ''' Starts True, so a new instance posts to the address from settings until Testing is turned
    ''' off.
    ''' </summary>
    Private lTesting As Boolean = True
    Public Property Testing() As Boolean
        Get
            Return lTesting
        End Get
        Set(ByVal value As Boolean)
            lTesting = value
        End Set
    End Property
    ''' <summary>
    ''' Used late-bound: Registrar is called on it without a known type, so any object with a
    ''' compatible Registrar method works; when it is Nothing, registration is skipped.
    ''' </summary>
    Private lFE_Registro As Object
    Public Property FE_Registro() As Object
        Get
            Return lFE_Registro
        End Get
        Set(ByVal Value As Object)
            lFE_Registro = Value
        End Set
    End Property
    ''' <summary>
    ''' Set only when a submission gets through parsing; a failed or skipped call leaves the
    ''' previous reply here.
    ''' </summary>
    Private lRemito_Respuesta As DALSATRA_FERemito_Electronico_Respuesta
    Public ReadOnly Property Remito_Respuesta() As DALSATRA_FERemito_Electronico_Respuesta
        Get
            Return lRemito_Respuesta
        End Get
    End Property
    ''' <summary>
    ''' Passes an empty reply string, so the four-argument overload always contacts the service
    ''' instead of replaying a saved reply.
    ''' </summary>
    Public Function Presentar_Remito(xUsuario As String, xPass As String, xArchivo As String) As DALSATRA_FERemito_Electronico_Respuesta
        Return Me.Presentar_Remito(xUsuario, xPass, xArchivo, "")
    End Function
    ''' <summary>
    ''' Runs the tool, then parses the reply file it should leave next to xArchivo. If the tool
    ''' fails or that file is absent, an empty reply is returned, and both xRespuesta and
    ''' Remito_Respuesta are left untouched.
    ''' </summary>
    Public Function Presentar_Remito_Externo(xUsuario As String, xPass As String, xArchivo As String, ByRef xRespuesta As String) As DALSATRA_FERemito_Electronico_Respuesta
        Dim lSer As New FE_Serializaciones
        Dim lRet As New DALSATRA_FERemito_Electronico_Respuesta
        ' Read only when the tool succeeded, so a reply file left by an earlier run at this path is
        ' not taken for this one.
        Dim lRespuesta_File As String = Me.Get_RespuestaFile(xArchivo)
        If Me.FE_Ejecutar_Externo(xUsuario, xPass, xArchivo) = 0 AndAlso System.IO.File.Exists(lRespuesta_File) Then
            Try
                Dim sr As New System.IO.StreamReader(lRespuesta_File)
                Dim line As String

                Do
                    line = sr.ReadLine()
                    If line IsNot Nothing Then
                        ' Texto keeps the line breaks for display, while TextoPlano joins the
                        ' lines with no separator and is the string that Leer_Respuesta parses.
                        lRet.Texto &= line & vbCrLf
                        lRet.TextoPlano &= line
                    End If
                Loop Until line Is Nothing
                sr.Close()

                lRet.Leer_Respuesta()
                xRespuesta = "Terminó de grabar en disco"
            Catch ex As Exception
                Try
                    xRespuesta = ex.Message & vbCrLf & ex.Source
                Catch
                    xRespuesta = "Error al catchear"
                End Try
                ' After xRespuesta records the failure the exception goes back to the caller, so
                ' Remito_Respuesta is not updated.
                Throw ex
            End Try
            lRemito_Respuesta = lRet
            lRet.Testing = Me.Testing
            Return lRet
        Else
            Return lRet
        End If
    End Function
    ''' <summary>
    ''' Builds the tool's command line from the /Logging level, the /Remito switch, the
    ''' serialization folder and prefix, then the user, password and file, with each value passed
    ''' through Procesos.Argumento. Returns the tool's exit code, or -1 when the process could not
    ''' be started or its exit was not seen; Presentar_Remito_Externo treats only 0 as success.
    ''' </summary>
    Public Function FE_Ejecutar_Externo(xUsuario As String, xPass As String, xArchivo As String)
        Dim lParam_Externo As String = " /Logging " & Me.Logging.ToString & " /Remito" & " /Path " & Procesos.Argumento(Me.Serializar) & " /Head " & Procesos.Argumento(Me.Serializar_Head)
        Dim lParam As String = " /Usuario " & Procesos.Argumento(xUsuario) & " /Pass " & Procesos.Argumento(xPass) & " /Archivo " & Procesos.Argumento(xArchivo)

        Dim PI As New ProcessStartInfo(System.IO.Path.Combine(Me.Path_Externo, "DALSATRA.FE.Tools.exe"), lParam_Externo & " " & lParam)
        PI.UseShellExecute = False
        PI.WindowStyle = ProcessWindowStyle.Normal
        PI.RedirectStandardOutput = True
        PI.RedirectStandardError = True
        ' The working directory is the tool's own folder, so relative paths the tool uses resolve
        ' there.
        PI.WorkingDirectory = Me.Path_Externo

        Me.Guardar_Log("Llamando al externo")
        Me.Guardar_Log(PI.FileName)
        ' The logged command line repeats the real one with the password masked.
        Me.Guardar_Log(lParam_Externo & "  /Usuario " & xUsuario & " /Pass ***** /Archivo " & xArchivo)

        Dim p As System.Diagnostics.Process
        Dim lExitCode As Integer = -1
        Try
            p = System.Diagnostics.Process.Start(PI)
            ' Both streams are drained, so the tool never blocks on a full pipe.
            p.BeginOutputReadLine()
            p.BeginErrorReadLine()

            ' Waits for the tool to finish with no time limit.
            p.WaitForExit()
            If p.HasExited Then
                lExitCode = p.ExitCode
                Me.Guardar_Log("ExitCode: " & p.ExitCode.ToString)
            End If
            p.Close()
        Catch ex As Exception
            Me.Guardar_Log("Error: " & ex.Message)
        End Try
        Return lExitCode
    End Function
    ''' <summary>
    ''' Puts "_respuesta" before the extension in the same folder, e.g. C:\data\r01.xml becomes
    ''' C:\data\r01_respuesta.xml.
    ''' </summary>
    Public Function Get_RespuestaFile(xArchivo) As String
        Return System.IO.Path.Combine(System.IO.Path.GetDirectoryName(xArchivo), System.IO.Path.GetFileNameWithoutExtension(xArchivo) & "_respuesta" & System.IO.Path.GetExtension(xArchivo))
    End Function
    ''' <summary>
    ''' xRespuesta is both input and output. When it is empty, the file is posted to the service and
    ''' the reply is saved. When it is not empty, its text is taken as a reply already in hand and
    ''' written to the reply file. In both cases the reply file is then read and parsed. On success
    ''' xRespuesta ends as a completion message; on failure it holds the exception message and
    ''' source.
    ''' </summary>
    Public Function Presentar_Remito(xUsuario As String, xPass As String, xArchivo As String, ByRef xRespuesta As String) As DALSATRA_FERemito_Electronico_Respuesta
        Dim lRet As New DALSATRA_FERemito_Electronico_Respuesta

        Dim lParam_User As New Procesos.tParam
        Dim lParam_PassWord As New Procesos.tParam
        Dim lParam_File As New Procesos.tParam
        Dim lHttpWR_Rta As System.Net.HttpWebResponse
        Dim lRespuesta_File As String = Me.Get_RespuestaFile(xArchivo)

        lParam_User.name = "user"
        lParam_User.value = xUsuario
        lParam_User.type = Procesos.typeParam.param_string

        lParam_PassWord.name = "password"
        lParam_PassWord.value = xPass
        lParam_PassWord.type = Procesos.typeParam.param_string

        lParam_File.name = "file"
        lParam_File.value = xArchivo
        ' The file goes as a file-type parameter, while the user and password are sent as strings.
        lParam_File.type = Procesos.typeParam.param_file

        Dim params() As Procesos.tParam = New Procesos.tParam() {lParam_User, lParam_PassWord, lParam_File}

        Try
            ' In VB a Nothing string also equals "", so passing Nothing also sends a live request.
            If xRespuesta = "" Then
                xRespuesta = "Obteniendo REQUEST"
                ' Testing takes the URL from application settings; otherwise a fixed address is
                ' used.
                If Me.Testing Then
                    lHttpWR_Rta = Procesos.requestHTTP(My.MySettings.Default.DALSATRA_FE_ARBA_PresentarRemitos, params, "", "", "")
                Else
                    lHttpWR_Rta = Procesos.requestHTTP("https://cot.arba.gov.ar/TransporteBienes/SeguridadCliente/presentarRemitos.do", params, "", "", "")
                End If
                xRespuesta = "Grabando RESPUESTA"
                ' The HTTP reply is saved to the reply file and then read back below, so both
                ' branches parse from the same place and the reply stays on disk.
                Procesos.ResponseToFile(lRespuesta_File, lHttpWR_Rta)
                lHttpWR_Rta.Close()
            Else
                ' Overwrites any earlier reply file at that path with the supplied text.
                Dim sw As New System.IO.StreamWriter(lRespuesta_File)
                sw.Write(xRespuesta)
                sw.Close()
                sw.Dispose()
                xRespuesta = "RESPUESTA Grabada"
            End If

            Dim sr As New System.IO.StreamReader(lRespuesta_File)
            Dim line As String
            Do
                line = sr.ReadLine()
                If line IsNot Nothing Then
                    lRet.Texto &= line & vbCrLf
                    lRet.TextoPlano &= line
                End If
            Loop Until line Is Nothing
            sr.Close()

            lRet.Leer_Respuesta()
            xRespuesta = "Terminó de grabar en disco"
        Catch ex As Exception
            Try
                xRespuesta = ex.Message & vbCrLf & ex.Source
            Catch
                xRespuesta = "Error al catchear"
            End Try
            Throw ex
        End Try
        lRemito_Respuesta = lRet
        ' Marks the reply with the mode it was obtained in, so callers can tell a test reply from
        ' a live one.
        lRet.Testing = Me.Testing
        Return lRet
    End Function
    Private lLogging As Integer
    Public Property Logging() As Integer
        Get
            Return lLogging
        End Get
        Set(ByVal value As Integer)
            lLogging = value
        End Set
    End Property

    ''' <summary>
    ''' All Guardar_Log overloads end in the three-argument form; this one writes to LogFile, and
    ''' the one-argument form also adds a line break.
    ''' </summary>
    Public Sub Guardar_Log(ByVal xTexto As String, xRetorno As Boolean)
        Me.Guardar_Log(xTexto, Me.LogFile, xRetorno)
    End Sub
    Public Sub Guardar_Log(ByVal xTexto As String)
        Me.Guardar_Log(xTexto, True)
    End Sub
    Public Sub Guardar_Log(ByVal xtexto As String, ByVal xFila As String, xRetorno As Boolean)
        ' Any Logging value above zero turns writing on, and zero or below turns it off. Text is
        ' appended, so the file grows across calls, and AppendAllText creates the file if it is
        ' missing.
        If Me.Logging > 0 Then
            System.IO.File.AppendAllText(xFila, xtexto + IIf(xRetorno, vbNewLine, ""))
        End If
    End Sub
    ''' <summary>
    ''' Default log path used until LogFile is set; its folder must exist for the appends to
    ''' succeed.
    ''' </summary>
    Private lLogFile As String = "c:\temp\fnc.txt"
    Public Property LogFile() As String
        Get
            Return lLogFile
        End Get
        Set(ByVal value As String)
            lLogFile = value
        End Set
    End Property
    Private lcPB_Show As Boolean
    Public Property cPB_Show() As Boolean
        Get
            Return lcPB_Show
        End Get
        Set(ByVal value As Boolean)
            lcPB_Show = value
        End Set
    End Property
    Private lcPB As New FE_Progress
    Public Property cPB() As FE_Progress
        Get
            Return lcPB
        End Get
        Set(ByVal value As FE_Progress)
            lcPB = value
        End Set
    End Property
    ''' <summary>
    ''' Folder for XML snapshots; when blank, Salida_Serializar writes no file. It is also passed to
    ''' the external tool as /Path.
    ''' </summary>
    Private lSerializar As String = ""
    Public Property Serializar() As String
        Get
            Return lSerializar
        End Get
        Set(ByVal value As String)
            lSerializar = value
        End Set
    End Property
    ''' <summary>
    ''' Prefix for snapshot file names, also passed to the tool as /Head.
    ''' </summary>
    Private lSerializar_Head As String = ""
    Public Property Serializar_Head() As String
        Get
            Return lSerializar_Head
        End Get
        Set(ByVal value As String)
            lSerializar_Head = value
        End Set
    End Property
    ''' <summary>
    ''' Folder that holds DALSATRA.FE.Tools.exe; it is also the tool's working directory.
    ''' </summary>
    Private lPath_Externo As String = ""
    Public Property Path_Externo() As String
        Get
            Return lPath_Externo
        End Get
        Set(ByVal value As String)
            lPath_Externo = value
        End Set
    End Property
    ''' <summary>
    ''' Overload chain: a missing CPBT and Tipo both default to 0.
    ''' </summary>
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As System.Type, ByVal Nombre As String)
        Me.Salida_Serializar(oSalida, oType, Nombre, 0)
    End Sub
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As System.Type, ByVal Nombre As String, ByVal CPBT As Integer)
        Me.Salida_Serializar(oSalida, oType, Nombre, CPBT, 0)
    End Sub
    ''' <summary>
    ''' Writes oSalida as XML of type oType into Serializar, named prefix + CPBT + "_" + Nombre +
    ''' ".xml". For example, head "RM", CPBT 15 and Nombre "envio" give RM15_envio.xml, while CPBT 0
    ''' drops the number and gives RM_envio.xml. The object is serialized twice, once to the file
    ''' and once to a string, and the string goes to FE_Registro.Registrar. Every error is
    ''' swallowed, so a snapshot never interrupts the caller.
    ''' </summary>
    Public Sub Salida_Serializar(ByVal oSalida As Object, ByVal oType As System.Type, ByVal Nombre As String, ByVal CPBT As Integer, ByVal Tipo As Integer)
        Try
            Dim xmlnsEmpty As New System.Xml.Serialization.XmlSerializerNamespaces()
            Dim sCPBT As String = If(CPBT = 0, "", CPBT.ToString)
            Dim ser As New System.Xml.Serialization.XmlSerializer(oType)
            Dim stream1 As System.IO.StreamWriter
            Dim Salida_Texto As String
            If Me.Serializar.Trim.Length > 0 Then

                stream1 = New System.IO.StreamWriter(System.IO.Path.Combine(Me.Serializar, Me.Serializar_Head & sCPBT & "_" & Nombre) & ".xml")
                Dim sw As New System.IO.StringWriter
                Try
                    ser.Serialize(stream1, oSalida, xmlnsEmpty)
                    ser.Serialize(sw, oSalida, xmlnsEmpty)
                    stream1.Close()
                    Salida_Texto = sw.ToString
                    sw.Close()
                    ' Registration failures are ignored, so they do not affect the file just
                    ' written.
                    If lFE_Registro IsNot Nothing Then
                        Try
                            lFE_Registro.Registrar(CPBT, Nombre, Salida_Texto)
                        Catch
                        End Try
                    End If
                Catch ex As Exception
                    ' Each close is tried on its own, so a failure closing one writer does not
                    ' skip the other.
                    Try
                        stream1.Close()
                    Catch ex2 As Exception
                    End Try
                    Try
                        sw.Close()
                    Catch ex2 As Exception
                    End Try
                End Try
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Registers the text as given with an empty CPBT and writes no file; it does nothing when
    ''' FE_Registro is Nothing.
    ''' </summary>
    Public Sub Salida_Serializar(ByVal xTexto As String, ByVal xNombre As String)
        If lFE_Registro IsNot Nothing Then
            lFE_Registro.Registrar("", xNombre, xTexto)
        End If
    End Sub
    ''' <summary>
    ''' Returns a new FE_AssemblyName on every read.
    ''' </summary>
    Public ReadOnly Property Libreria() As FE_AssemblyName
        Get
            Return New FE_AssemblyName
        End Get
    End Property
End Class
