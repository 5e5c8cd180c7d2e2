' Exposes the name, version, location and file date of an assembly to COM clients by wrapping a
' System.Reflection.AssemblyName. The parameterless constructor, which COM requires, describes the
' assembly that contains this class, while the other constructor wraps any AssemblyName it is
' given. Every property reads through LAssemblyName, so that field must not be Nothing.
Imports System.IO
Imports System.Runtime.InteropServices

<Serializable()> <ComClass()> _
Public Class FE_AssemblyName
    Public LAssemblyName As System.Reflection.AssemblyName

    Sub New(ByVal oAssemblyName As System.Reflection.AssemblyName)
        LAssemblyName = oAssemblyName
    End Sub
    Public ReadOnly Property Name As String
        Get
            Return LAssemblyName.Name
        End Get
    End Property

    Public ReadOnly Property FullName As String
        Get
            Return LAssemblyName.FullName
        End Get
    End Property

    Public ReadOnly Property CodeBase As String
        Get
            Return LAssemblyName.CodeBase
        End Get
    End Property

    Public ReadOnly Property Path As String
        Get
            Return LAssemblyName.CodeBase.Replace("file:///", "").Replace("/", "\")
        End Get
    End Property

    Public ReadOnly Property Version() As System.Version
        Get
            Return LAssemblyName.Version
        End Get
    End Property
    Public ReadOnly Property Versionado As Integer
        Get
            Dim lMinor As Integer = Me.Version.Minor
            Dim lMajor As Integer = Me.Version.Major
            Dim lBuild As Integer = Me.Version.Build
            ' Packs the version into one integer, so 2.3.15 gives (15 + 300 + 20000) * 10 =
            ' 203150. Values stay distinct only while Minor and Build are below 100, and an
            ' undefined Build (-1) makes 1.0 give 99990.
            Return ((lBuild + (lMinor * 100) + (lMajor * 10000)) * 10)
        End Get
    End Property
    Public ReadOnly Property Fecha As Date
        Get
            Return IO.File.GetLastWriteTime(Me.Path)
        End Get
    End Property
    Sub New()
        Dim vAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim vAssemblyName As System.Reflection.AssemblyName = vAssembly.GetName()
        LAssemblyName = vAssemblyName
    End Sub
End Class
