Imports System.IO
Imports System.Net

''' <summary>
''' HTTP helpers for ARBA's services: a multipart/form-data POST of text fields and files, and
''' saving its reply to a file. Also quotes the arguments passed to the external tool.
''' </summary>
Public Module Procesos
    Public Enum typeParam
        param_string
        param_file
    End Enum

    ''' <summary>
    ''' One form field. For param_file, value is the path of the file sent under its own name.
    ''' </summary>
    Public Class tParam
        Public name As String
        Public value As String
        Public type As typeParam
    End Class

    ''' <summary>
    ''' Posts the fields to url. The proxy is used when xProxy is not empty, with its user and
    ''' password when xProxy_Usuario is not empty.
    ''' </summary>
    Public Function requestHTTP(ByVal url As String, ByVal params() As tParam, ByVal xProxy As String, ByVal xProxy_Usuario As String, ByVal xProxy_Pass As String) As HttpWebResponse
        Dim boundary As String = "----------" & DateTime.Now.Ticks.ToString("x")
        Dim req As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        req.Method = "POST"
        req.ContentType = "multipart/form-data; boundary=" & boundary
        If xProxy <> "" Then
            req.Proxy = New WebProxy(xProxy)
            If xProxy_Usuario <> "" Then req.Proxy.Credentials = New NetworkCredential(xProxy_Usuario, xProxy_Pass)
        End If
        Dim body As New MemoryStream
        Dim enc As System.Text.Encoding = System.Text.Encoding.UTF8
        For Each p As tParam In params
            Dim head As String = "--" & boundary & vbCrLf & "Content-Disposition: form-data; name=""" & p.name & """"
            If p.type = typeParam.param_file Then
                head &= "; filename=""" & Path.GetFileName(p.value) & """" & vbCrLf & "Content-Type: application/octet-stream" & vbCrLf & vbCrLf
                body.Write(enc.GetBytes(head), 0, enc.GetByteCount(head))
                Dim content As Byte() = File.ReadAllBytes(p.value)
                body.Write(content, 0, content.Length)
            Else
                head &= vbCrLf & vbCrLf & p.value
                body.Write(enc.GetBytes(head), 0, enc.GetByteCount(head))
            End If
            body.Write(enc.GetBytes(vbCrLf), 0, 2)
        Next
        Dim tail As Byte() = enc.GetBytes("--" & boundary & "--" & vbCrLf)
        body.Write(tail, 0, tail.Length)
        req.ContentLength = body.Length
        Using rs As Stream = req.GetRequestStream()
            body.WriteTo(rs)
        End Using
        Return CType(req.GetResponse(), HttpWebResponse)
    End Function

    ''' <summary>
    ''' Writes the body of response to xArchivo, replacing what it held.
    ''' </summary>
    Public Sub ResponseToFile(ByVal xArchivo As String, ByVal response As HttpWebResponse)
        Using rs As Stream = response.GetResponseStream(), fs As New FileStream(xArchivo, FileMode.Create)
            rs.CopyTo(fs)
        End Using
    End Sub

    ''' <summary>
    ''' One command-line argument, in quotes so that spaces stay inside it: a quote is escaped, and
    ''' the backslashes before it or at the end are doubled. For example, C:\a b\ gives "C:\a b\\".
    ''' </summary>
    Friend Function Argumento(ByVal x As String) As String
        Dim s As String = Text.RegularExpressions.Regex.Replace(If(x, ""), "(\\*)""", "$1$1\""")
        Return Chr(34) & Text.RegularExpressions.Regex.Replace(s, "(\\+)$", "$1$1") & Chr(34)
    End Function
End Module
