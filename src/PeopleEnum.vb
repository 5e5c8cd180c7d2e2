''' <summary>
''' Enumerator over the Person array of People, from the first to the last.
''' </summary>
Public Class PeopleEnum
    Implements IEnumerator

    Private _people() As Person
    Private position As Integer = -1

    Public Sub New(ByVal list() As Person)
        _people = list
    End Sub

    Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
        position += 1
        Return position < _people.Length
    End Function

    Public Sub Reset() Implements IEnumerator.Reset
        position = -1
    End Sub

    Public ReadOnly Property Current() As Object Implements IEnumerator.Current
        Get
            Return _people(position)
        End Get
    End Property
End Class
