''' <summary>
''' Holds a first and last name in public fields set by the constructor.
''' </summary>
<Serializable()> _
<ComClass()> _
Public Class Person
    Public firstName As String
    Public lastName As String
    Public Sub New(ByVal fName As String, ByVal lName As String)
        firstName = fName
        lastName = lName
    End Sub
    Sub DD()

        Dim p As Person = Nothing
    End Sub
End Class
