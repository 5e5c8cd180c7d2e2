' Converts objects to and from XML text with XmlSerializer, and moves that text to and from files.
' Obtener_Objeto_Archivo feeds a file read into Obtener_Objeto, and Serializar_Comprobante
' serializes through Obtener_Serializacion as FE_Comprobante. Conversion errors are swallowed and
' yield Nothing or an empty string.
Imports System.IO

<Serializable()> _
<ComClass()> _
Public Class FE_Serializaciones

    Public Sub Grabar_Serializacion(xTexto As String, xPath As String)
        File.WriteAllText(xPath, xTexto)
    End Sub

    Public Function Leer_Serializacion(xPath As String) As String
        Return File.ReadAllText(xPath)
    End Function

    Public Function Obtener_Objeto_Archivo(xFile As String, oType As Type) As Object
        Return Obtener_Objeto(Leer_Serializacion(xFile), oType)
    End Function
    ''' <summary>
    ''' Any deserialization error, such as XML not matching oType, makes this return Nothing.
    ''' </summary>
    Public Function Obtener_Objeto(xXML As String, oType As Type) As Object
        Dim s As New System.Xml.Serialization.XmlSerializer(oType)
        Dim r As New IO.StringReader(xXML)
        Dim oSalida As Object
        oSalida = Nothing
        Try
            oSalida = s.Deserialize(r)
        Catch ex As Exception
            r.Close()
        End Try
        Return oSalida
    End Function

    Public Function Obtener_Serializacion(oSalida As Object, oType As Type) As String
        ' An empty namespace set stops the serializer adding its default xsi and xsd declarations.
        Dim x As New System.Xml.Serialization.XmlSerializerNamespaces
        Dim s As New System.Xml.Serialization.XmlSerializer(oType)
        Dim xXML As String
        xXML = ""
        Dim r As New IO.StringWriter
        Try
            s.Serialize(r, oSalida, x)
            xXML = r.ToString
            r.Close()
        Catch ex As Exception
            Try
                r.Close()
            Catch ex2 As Exception
            End Try
        End Try
        Return xXML
    End Function

    Public Function Serializar_Comprobante(oCPBT As Object) As String
        Dim xCAE As String
        ' Late-bound access, so an object without a CAE member throws here, before serialization.
        xCAE = oCPBT.CAE
        Dim xXML As String
        xXML = Obtener_Serializacion(oCPBT, GetType(FE_Comprobante))
        Return xXML
    End Function
End Class
