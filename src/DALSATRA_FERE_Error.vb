' Holds one error entry from a service reply (a type, a numeric code and a message), which Leer
' fills from an XML node.
Imports System.Xml

<Serializable()> _
<ComClass()> _
Public Class DALSATRA_FERE_Error
    Private lTipo As String
    Public Property Tipo() As String
        Get
            Return lTipo
        End Get
        Set(ByVal value As String)
            lTipo = value
        End Set
    End Property
    Private lCodigo As Integer
    Public Property Codigo() As Integer
        Get
            Return lCodigo
        End Get
        Set(ByVal value As Integer)
            lCodigo = value
        End Set
    End Property
    Private lMensaje As String
    Public Property Mensaje() As String
        Get
            Return lMensaje
        End Get
        Set(ByVal value As String)
            lMensaje = value
        End Set
    End Property
    ''' <summary>
    ''' Reads the first three child nodes by position, not by name, so the reply must list type,
    ''' code and message in that order; a non-numeric code makes CInt throw.
    ''' </summary>
    Public Sub Leer(Nodos As Xml.XmlNode)
        Dim ln_Tipo As XmlNode = Nodos.ChildNodes(0)
        Dim ln_Codigo As XmlNode = Nodos.ChildNodes(1)
        Dim ln_Mensaje As XmlNode = Nodos.ChildNodes(2)
        Me.Tipo = ln_Tipo.InnerText
        Me.Codigo = CInt(ln_Codigo.InnerText)
        Me.Mensaje = ln_Mensaje.InnerText
    End Sub
End Class
