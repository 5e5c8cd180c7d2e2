''' <summary>
''' Holds a service reply: the raw text in Texto and TextoPlano, a Testing flag set by the sender,
''' and the Comprobantes and Errores collections that Leer_Respuesta fills by parsing TextoPlano.
''' </summary>
<Serializable()> _
<ComClass()> _
Public Class DALSATRA_FERemito_Electronico_Respuesta
    Private lTesting As Boolean
    Public Property Testing() As Boolean
        Get
            Return lTesting
        End Get
        Set(ByVal value As Boolean)
            lTesting = value
        End Set
    End Property
    Private lErrores As New DALSATRA_FERE_Errores
    Public Property Errores() As DALSATRA_FERE_Errores
        Get
            Return lErrores
        End Get
        Set(ByVal value As DALSATRA_FERE_Errores)
            lErrores = value
        End Set
    End Property
    Private lComprobantes As New DALSATRA_FERE_Comprobantes
    Public Property Comprobantes() As DALSATRA_FERE_Comprobantes
        Get
            Return lComprobantes
        End Get
        Set(ByVal value As DALSATRA_FERE_Comprobantes)
            lComprobantes = value
        End Set
    End Property

    Private lTexto As String
    Public Property Texto() As String
        Get
            Return lTexto
        End Get
        Set(ByVal value As String)
            lTexto = value
        End Set
    End Property
    Private lTextoPlano As String
    Public Property TextoPlano() As String
        Get
            Return lTextoPlano
        End Get
        Set(ByVal value As String)
            lTextoPlano = value
        End Set
    End Property
    Public Sub Leer_Respuesta()
        Dim ldoc As New System.Xml.XmlDocument
        ' With no resolver, any DTD or external entity in the reply is not fetched during loading.
        ldoc.XmlResolver = Nothing
        ldoc.LoadXml(Me.TextoPlano)
        ' Only top-level nodes are checked, so the document element itself must be TBCOMPROBANTE
        ' or TBERROR, matched case-insensitively; any other node, including the XML declaration,
        ' is ignored.
        For Each node As System.Xml.XmlNode In ldoc.ChildNodes
            Select Case node.Name.ToUpper
                Case "TBCOMPROBANTE"
                    Me.Comprobantes.Leer(node)
                Case "TBERROR"
                    Me.Errores.Leer(node)
            End Select
        Next
    End Sub
End Class
