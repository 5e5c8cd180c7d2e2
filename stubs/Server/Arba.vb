' Answers three multipart form POSTs from in-memory data: a padrón download as text, an alícuota
' query per CUIT, and a presentation of remitos. Each handler parses the body with Multipart and
' checks the file part and the user and password against Usuarios through Credenciales. The padrón
' download and the alícuota query also go through Dfe, which requires the file name to end in _
' plus the file's MD5 and .xml, the expected root element and a date range whose fechaHasta is not
' before fechaDesde. Any refusal is a TBError element. Other answers are TBCOMPROBANTE elements,
' numbered from one counter under Lock; under the same lock, each accepted remito gets the next
' lCot number and its CUIT|number pair is recorded in Presentados, so presenting it again is
' refused.
Imports System.Globalization
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Stand-ins for ARBA: the DFE services dfeServicioDescargaPadron.do (IIBB padrón download) and
''' dfeServicioConsulta.do (alícuotas by CUIT), and COT's presentarRemitos.do (remitos). Each takes
''' a multipart form with user, password and file, and answers TBCOMPROBANTE or TBError (the padrón
''' download answers the padrón as text).
''' </summary>
Public Class Arba
    ''' <summary>
    ''' The users (CUIT) and passwords the stand-in accepts.
    ''' </summary>
    Public Shared ReadOnly Usuarios As New Dictionary(Of String, String) From {{"20111111112", "arba1234"}, {"30711111113", "cot5678"}}

    ''' <summary>
    ''' The padrón: CUIT -> alícuota de percepción and de retención (%).
    ''' </summary>
    Public Shared ReadOnly Padron As New Dictionary(Of String, Decimal()) From {
        {"30711111113", {3D, 1.5D}}, {"20222222223", {0.5D, 0.25D}}, {"27333333334", {6D, 2.5D}}}

    Private Shared ReadOnly Lock As New Object
    Private Shared lComprobante As Integer
    Private Shared lCot As Long = 1000000000000000
    Private Shared ReadOnly Presentados As New HashSet(Of String)
    Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

    Public Shared Function DescargaPadron(ByVal req As HttpListenerRequest, ByVal body As Byte()) As Reply
        Dim pedido As XElement = Nothing
        Dim r As Reply = Dfe(Multipart(req, body), "DESCARGA-PADRON", pedido)
        If r IsNot Nothing Then Return r
        Dim rows As New StringBuilder
        Dim ar As CultureInfo = CultureInfo.GetCultureInfo("es-AR")
        ' Régimen;publicación;vigencia desde;hasta;CUIT;tipo;alta/baja;cambio de alícuota;alícuota;grupo;
        Dim d As String = ";" & Date.Today.ToString("ddMMyyyy", ar) & ";" & Dia(pedido, "fechaDesde").ToString("ddMMyyyy", ar) & ";" & Dia(pedido, "fechaHasta").ToString("ddMMyyyy", ar) & ";"
        For Each p In Padron
            rows.Append("P" & d & p.Key & ";C;S;N;" & p.Value(0).ToString("0.00", ar) & ";00;" & vbCrLf)
            rows.Append("R" & d & p.Key & ";C;S;N;" & p.Value(1).ToString("0.00", ar) & ";00;" & vbCrLf)
        Next
        Return New Reply With {.ContentType = "text/plain; charset=utf-8", .Body = rows.ToString()}
    End Function

    Public Shared Function Consulta(ByVal req As HttpListenerRequest, ByVal body As Byte()) As Reply
        Dim pedido As XElement = Nothing
        Dim partes = Multipart(req, body)
        Dim r As Reply = Dfe(partes, "CONSULTA-ALICUOTA", pedido)
        If r IsNot Nothing Then Return r
        Dim cuits = pedido.Elements("contribuyentes").Elements().Select(Function(c) Server.Texto(c, "cuitContribuyente")).ToList()
        If Server.Texto(pedido, "cantidadContribuyentes") <> cuits.Count.ToString() Then Return TBError("FORMATO", 3, "cantidadContribuyentes no coincide con los contribuyentes informados")
        Dim f As Parte = partes("file")
        Return Comprobante(f.Nombre, f.Datos, Form(partes, "user"), cuits.Select(
            Function(c) If(Padron.ContainsKey(c),
                New XElement("contribuyente", New XElement("numeroUnico", c), New XElement("procesado", "SI"),
                    New XElement("alicuotaPercepcion", Padron(c)(0).ToString("0.00", CultureInfo.InvariantCulture)),
                    New XElement("alicuotaRetencion", Padron(c)(1).ToString("0.00", CultureInfo.InvariantCulture))),
                New XElement("contribuyente", New XElement("numeroUnico", c), New XElement("procesado", "NO"),
                    Errores({"10", "El CUIT " & c & " no figura en el padrón"})))))
    End Function

    ''' <summary>
    ''' Reads the COT file (01 header with the CUIT, 02 remito, 03 its products) and validates each
    ''' remito: a valid emission date, at least one product, not presented before. A valid remito
    ''' gets a COT number.
    ''' </summary>
    Public Shared Function PresentarRemitos(ByVal req As HttpListenerRequest, ByVal body As Byte()) As Reply
        Dim partes = Multipart(req, body)
        Dim r As Reply = Credenciales(partes)
        If r IsNot Nothing Then Return r
        Dim f As Parte = partes("file")
        Dim lines = Latin1.GetString(f.Datos).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Split("|"c)).ToList()
        If lines.Count = 0 OrElse lines(0)(0) <> "01" OrElse lines(0).Length < 2 Then Return TBError("ARCHIVO", 20, "El archivo no comienza con el registro 01")
        Dim remitos As New List(Of String())
        Dim productos As New Dictionary(Of String(), Integer)
        For Each l In lines.Skip(1)
            If l(0) = "02" Then
                remitos.Add(l)
                productos(l) = 0
            ElseIf l(0) = "03" AndAlso remitos.Count > 0 Then
                productos(remitos.Last()) += 1
            End If
        Next
        Dim validaciones As New List(Of XElement)
        SyncLock Lock
            For Each rem1 In remitos
                Dim numero As String = If(rem1.Length > 2, rem1(2), "")
                Dim errs As New List(Of String())
                Dim d As Date
                If rem1.Length < 2 OrElse Not Date.TryParseExact(rem1(1), "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then errs.Add({"1", "FECHA_EMISION invalida"})
                If productos(rem1) = 0 Then errs.Add({"2", "El remito no informa productos"})
                If Presentados.Contains(lines(0)(1) & "|" & numero) Then errs.Add({"3", "El remito " & numero & " ya fue presentado"})
                If errs.Count = 0 Then
                    lCot += 1
                    Presentados.Add(lines(0)(1) & "|" & numero)
                    validaciones.Add(New XElement("remito", New XElement("numeroUnico", numero), New XElement("procesado", "SI"), New XElement("cot", lCot)))
                Else
                    validaciones.Add(New XElement("remito", New XElement("numeroUnico", numero), New XElement("procesado", "NO"), Errores(errs.ToArray())))
                End If
            Next
        End SyncLock
        Return Comprobante(f.Nombre, f.Datos, lines(0)(1), validaciones, "validacionesRemitos")
    End Function

    ''' <summary>
    ''' Checks the credentials, the file name (it must end in _ and the MD5 of the file, .xml) and
    ''' the request (root element, dates yyyyMMdd). Nothing when all is right, else the TBError.
    ''' </summary>
    Private Shared Function Dfe(ByVal partes As Dictionary(Of String, Parte), ByVal root As String, ByRef pedido As XElement) As Reply
        Dim r As Reply = Credenciales(partes)
        If r IsNot Nothing Then Return r
        Dim f As Parte = partes("file")
        If Not f.Nombre.EndsWith("_" & Md5(f.Datos) & ".xml", StringComparison.OrdinalIgnoreCase) Then Return TBError("ARCHIVO", 2, "El nombre del archivo no corresponde a su contenido: " & f.Nombre)
        Try
            pedido = XDocument.Load(New IO.MemoryStream(f.Datos)).Root
        Catch ex As Exception
            Return TBError("FORMATO", 3, "El archivo no es XML valido")
        End Try
        If pedido.Name <> root OrElse Dia(pedido, "fechaDesde") = Date.MinValue OrElse Dia(pedido, "fechaHasta") < Dia(pedido, "fechaDesde") Then
            Return TBError("FORMATO", 3, "Se esperaba " & root & " con fechaDesde y fechaHasta (yyyyMMdd)")
        End If
        Return Nothing
    End Function

    Private Shared Function Credenciales(ByVal partes As Dictionary(Of String, Parte)) As Reply
        Dim pass As String = Nothing
        If Not partes.ContainsKey("file") Then Return TBError("ARCHIVO", 2, "No se recibio el archivo")
        If Not Usuarios.TryGetValue(Form(partes, "user"), pass) OrElse pass <> Form(partes, "password") Then Return TBError("SEGURIDAD", 1, "Usuario o contraseña invalidos")
        Return Nothing
    End Function

    ''' <summary>
    ''' The date in the child element (yyyyMMdd), or Date.MinValue.
    ''' </summary>
    Private Shared Function Dia(ByVal e As XElement, ByVal name As String) As Date
        Dim d As Date
        Date.TryParseExact(Server.Texto(e, name), "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, d)
        Return d
    End Function

    Private Shared Function Comprobante(ByVal nombre As String, ByVal datos As Byte(), ByVal cuit As String, ByVal validaciones As IEnumerable(Of XElement), Optional ByVal lista As String = "contribuyentes") As Reply
        Dim n As Integer
        SyncLock Lock
            lComprobante += 1
            n = lComprobante
        End SyncLock
        Return Xml(New XElement("TBCOMPROBANTE", New XElement("cuitEmpresa", cuit), New XElement("numeroComprobante", n),
            New XElement("nombreArchivo", nombre), New XElement("codigoIntegridad", Md5(datos)), New XElement(lista, validaciones)))
    End Function

    Private Shared Function Errores(ByVal ParamArray errs As String()()) As XElement
        Return New XElement("errores", errs.Select(Function(e) New XElement("error", New XElement("codigo", e(0)), New XElement("descripcion", e(1)))))
    End Function

    Private Shared Function TBError(ByVal tipo As String, ByVal codigo As Integer, ByVal mensaje As String) As Reply
        Return Xml(New XElement("TBError", New XElement("tipoError", tipo), New XElement("codigoError", codigo), New XElement("mensajeError", mensaje)))
    End Function

    Private Shared Function Xml(ByVal e As XElement) As Reply
        Return New Reply With {.Body = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf & e.ToString()}
    End Function

    Private Shared Function Md5(ByVal datos As Byte()) As String
        Using h As MD5 = System.Security.Cryptography.MD5.Create()
            Return String.Concat(h.ComputeHash(datos).Select(Function(b) b.ToString("x2")))
        End Using
    End Function

    Private Shared Function Form(ByVal partes As Dictionary(Of String, Parte), ByVal name As String) As String
        Dim p As Parte = Nothing
        Return If(partes.TryGetValue(name, p), Encoding.UTF8.GetString(p.Datos), "")
    End Function

    Private Class Parte
        Public Nombre As String = ""
        Public Datos As Byte()
    End Class

    ''' <summary>
    ''' The parts of a multipart/form-data body by field name: the file name and the bytes.
    ''' </summary>
    Private Shared Function Multipart(ByVal req As HttpListenerRequest, ByVal body As Byte()) As Dictionary(Of String, Parte)
        Dim partes As New Dictionary(Of String, Parte)
        Dim i As Integer = If(req.ContentType, "").IndexOf("boundary=")
        If i < 0 Then Return partes
        Dim texto As String = Latin1.GetString(body)
        For Each s In texto.Split({"--" & req.ContentType.Substring(i + 9).Trim(""""c)}, StringSplitOptions.None)
            Dim h As Integer = s.IndexOf(vbCrLf & vbCrLf)
            If h < 0 OrElse Not s.EndsWith(vbCrLf) Then Continue For
            Dim head As String = s.Substring(0, h)
            Dim name = Text.RegularExpressions.Regex.Match(head, "\bname=""([^""]*)""")
            Dim file = Text.RegularExpressions.Regex.Match(head, "filename=""([^""]*)""")
            If name.Success Then partes(name.Groups(1).Value) = New Parte With {.Nombre = file.Groups(1).Value, .Datos = Latin1.GetBytes(s.Substring(h + 4, s.Length - h - 6))}
        Next
        Return partes
    End Function
End Class
