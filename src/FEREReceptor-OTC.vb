' Builds a tree of serializable, COM-visible objects from an XML reply. A comprobante holds a list
' of remito validations, and each remito holds its own error list. Every class fills itself
' through a Leer method that takes an XmlNode. The list classes create a child object, let it run
' its own Leer and then add it, so data flows downward from the node given to the top object.
' Lists expose Cantidad and a one-based Obtener. Leer appends and never clears, so calling it
' twice on the same object accumulates entries.
Option Explicit On 
Imports System.Xml
<Serializable()> <ComClass()> Public Class DALSATRA_FERE_Errores
    Inherits List(Of DALSATRA_FERE_Error)
    ''' <summary>
    ''' Reads one error from the given node itself, not from its children, so each call adds at most
    ''' one element; a Nothing node leaves the list unchanged.
    ''' </summary>
    Public Sub Leer(ByVal oNodos As XmlNode)
        If oNodos Is Nothing Then Exit Sub
        Dim oNodo As New DALSATRA_FERE_Error
        oNodo.Leer(oNodos)
        Me.Add(oNodo)
    End Sub
    Public ReadOnly Property Cantidad() As Integer
        Get
            Return Me.Count
        End Get
    End Property
    ''' <summary>
    ''' Index is one-based: Obtener(1) returns Item(0). Zero, a negative value or a value above
    ''' Cantidad makes the list throw, and that exception reaches the caller.
    ''' </summary>
    Public Function Obtener(ByVal Index As Integer) As DALSATRA_FERE_Error
        Try
            Return Item(Index - 1)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
<Serializable()> <ComClass()> Public Class DALSATRA_FERE_Comprobantes
    Inherits List(Of DALSATRA_FERE_Comprobante)
    Public ReadOnly Property Cantidad() As Integer
        Get
            Return Me.Count
        End Get
    End Property
    ''' <summary>
    ''' Same one-based rule as the error list: with three comprobantes, Obtener(3) returns the last
    ''' one and Obtener(4) throws.
    ''' </summary>
    Public Function Obtener(ByVal Index As Integer) As DALSATRA_FERE_Comprobante
        Try
            Return Item(Index - 1)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Builds a single comprobante from the node it is given, so loading several needs one call per
    ''' comprobante node.
    ''' </summary>
    Public Sub Leer(ByVal oNodos As System.Xml.XmlNode)
        If oNodos Is Nothing Then Exit Sub
        Dim ocomp As New DALSATRA_FERE_Comprobante
        ocomp.Leer(oNodos)
        Add(ocomp)
    End Sub
End Class
<Serializable()> <ComClass()> Public Class DALSATRA_FERE_Comprobante
    Private lCuitEmpresa As String
    Private lNumeroComprobante As String
    Private lNombreArchivo As String
    Private lCodigoIntegridad As String
    ''' <summary>
    ''' Created up front so Leer can append remitos without a null check; replacing it through the
    ''' setter discards whatever was already read.
    ''' </summary>
    Private lValidaciones As New DALSATRA_FERE_ValidacionesRemitos
    Public Property CuitEmpresa() As String
        Get
            Return lCuitEmpresa
        End Get
        Set(ByVal value As String)
            lCuitEmpresa = value
        End Set
    End Property
    Public Property NumeroComprobante() As String
        Get
            Return lNumeroComprobante
        End Get
        Set(ByVal value As String)
            lNumeroComprobante = value
        End Set
    End Property
    Public Property NombreArchivo() As String
        Get
            Return lNombreArchivo
        End Get
        Set(ByVal value As String)
            lNombreArchivo = value
        End Set
    End Property
    Public Property CodigoIntegridad() As String
        Get
            Return lCodigoIntegridad
        End Get
        Set(ByVal value As String)
            lCodigoIntegridad = value
        End Set
    End Property
    Public Property Validaciones() As DALSATRA_FERE_ValidacionesRemitos
        Get
            Return lValidaciones
        End Get
        Set(ByVal value As DALSATRA_FERE_ValidacionesRemitos)
            lValidaciones = value
        End Set
    End Property

    ''' <summary>
    ''' Reads by position, not by element name: children 0 to 4 must be CUIT, number, file name,
    ''' integrity code and validations, in that order. With exactly four children, ChildNodes(4)
    ''' yields Nothing and Validaciones stays empty. With fewer than four, reading InnerText of the
    ''' missing node throws.
    ''' </summary>
    Public Sub Leer(ByVal oNodos As XmlNode)
        If oNodos Is Nothing Then Exit Sub
        Dim oCuitEmpresa As XmlNode = oNodos.ChildNodes(0)
        Dim oNumeroComprobante As XmlNode = oNodos.ChildNodes(1)
        Dim oNombrearchivo As XmlNode = oNodos.ChildNodes(2)
        Dim oCodigoIntegridad As XmlNode = oNodos.ChildNodes(3)
        Dim oValidaciones As XmlNode = oNodos.ChildNodes(4)

        Me.CuitEmpresa = oCuitEmpresa.InnerText
        Me.NumeroComprobante = oNumeroComprobante.InnerText
        Me.NombreArchivo = oNombrearchivo.InnerText
        Me.CodigoIntegridad = oCodigoIntegridad.InnerText
        Me.Validaciones.Leer(oValidaciones)

    End Sub
End Class
<Serializable()> <ComClass()> Public Class DALSATRA_FERE_ValidacionesRemitos
    Inherits List(Of DALSATRA_FERE_Remito)
    ''' <summary>
    ''' Unlike the comprobante list, this walks the children of the node and creates one remito per
    ''' child node.
    ''' </summary>
    Public Sub Leer(ByVal oNodos As XmlNode)
        If oNodos Is Nothing Then Exit Sub
        Dim oVal As DALSATRA_FERE_Remito

        For Each oChildNode As XmlNode In oNodos.ChildNodes
            oVal = New DALSATRA_FERE_Remito
            oVal.Leer(oChildNode)
            Me.Add(oVal)
        Next
    End Sub
    Public ReadOnly Property Cantidad() As Integer
        Get
            Return Me.Count
        End Get
    End Property
    Public Function Obtener(ByVal Index As Integer) As DALSATRA_FERE_Remito
        Try
            Return Me(Index - 1)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
<Serializable()> <ComClass()> Public Class DALSATRA_FERE_Remito
    ''' <summary>
    ''' These start as empty strings, so a remito whose node lacks COT or NumeroUnico reports empty
    ''' text rather than Nothing.
    ''' </summary>
    Private lCOT As String = ""
    Private lNumeroUnico As String = ""
    Private lProcesado As Boolean
    Private lErrores As New DALSATRA_FERE_Remitos_Errores
    Public Property COT() As String
        Get
            Return lCOT
        End Get
        Set(ByVal value As String)
            lCOT = value
        End Set
    End Property
    Public Property NumeroUnico() As String
        Get
            Return lNumeroUnico
        End Get
        Set(ByVal value As String)
            lNumeroUnico = value
        End Set
    End Property
    Public Property Procesado() As Boolean
        Get
            Return lProcesado
        End Get
        Set(ByVal value As Boolean)
            lProcesado = value
        End Set
    End Property
    Public Property Errores() As DALSATRA_FERE_Remitos_Errores
        Get
            Return lErrores
        End Get
        Set(ByVal value As DALSATRA_FERE_Remitos_Errores)
            lErrores = value
        End Set
    End Property
    Public Sub Leer(ByVal oNodos As XmlNode)
        If oNodos Is Nothing Then Exit Sub
        Dim oNumeroUnico As XmlNode
        Dim oCOT As XmlNode
        Dim oProc As XmlNode
        Dim oError As XmlNode
        ' Matches children by lower-cased name, so their order and letter case do not matter and
        ' unknown elements are skipped. A repeated element overwrites the earlier value, except
        ' errores, whose entries keep accumulating in the same list.
        For Each oNodo As Object In oNodos.ChildNodes
            Select Case True
                Case oNodo.name.ToString.ToLower = "errores"
                    oError = CType(oNodo, XmlNode)
                    Me.Errores.Leer(oError)
                Case oNodo.name.ToString.ToLower = "procesado"
                    oProc = CType(oNodo, XmlNode)
                    ' True only for the exact text SI; si, Si or any other value gives False.
                    Me.Procesado = (oProc.InnerText = "SI")
                Case oNodo.name.ToString.ToLower = "numerounico"
                    oNumeroUnico = CType(oNodo, XmlNode)
                    Me.NumeroUnico = oNumeroUnico.InnerText
                Case oNodo.name.ToString.ToLower = "cot"
                    oCOT = CType(oNodo, XmlNode)
                    Me.COT = oCOT.InnerText
            End Select
        Next
    End Sub
End Class
<Serializable()> <ComClass()> Public Class DALSATRA_FERE_Remitos_Errores
    Inherits List(Of DALSATRA_FERE_Remitos_Error)
    Public Sub Leer(ByVal oNodos As XmlNode)
        If oNodos Is Nothing Then Exit Sub
        Dim oError As DALSATRA_FERE_Remitos_Error

        ' Creates one error object for each child node of the errores element.
        For Each oChildNode As XmlNode In oNodos.ChildNodes
            oError = New DALSATRA_FERE_Remitos_Error
            oError.Leer(oChildNode)
            Me.Add(oError)
        Next
    End Sub
    Public ReadOnly Property Cantidad() As Integer
        Get
            Return Me.Count
        End Get
    End Property
    Public Function Obtener(ByVal Index As Integer) As DALSATRA_FERE_Remitos_Error
        Try
            Return Me(Index - 1)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
<Serializable()> <ComClass()> Public Class DALSATRA_FERE_Remitos_Error
    Private lCodigo As Integer
    Private lDescricion As String
    Public Property Codigo() As Integer
        Get
            Return lCodigo
        End Get
        Set(ByVal value As Integer)
            lCodigo = value
        End Set
    End Property
    Public Property Descripcion() As String
        Get
            Return lDescricion
        End Get
        Set(ByVal value As String)
            lDescricion = value
        End Set
    End Property
    ''' <summary>
    ''' Positional like the comprobante reader: the first child is the code and the second the
    ''' description.
    ''' </summary>
    Public Sub Leer(ByVal oNodos As XmlNode)
        If oNodos Is Nothing Then Exit Sub
        Dim oCodigo As XmlNode = oNodos.ChildNodes(0)
        Dim oDescricion As XmlNode = oNodos.ChildNodes(1)
        ' CInt converts the text, so "12" becomes 12, while an empty or non-numeric code throws
        ' and stops the whole read.
        Me.Codigo = CInt(oCodigo.InnerText)
        Me.Descripcion = oDescricion.InnerText
    End Sub
End Class
