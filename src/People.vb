' Makes an array of Person walkable with For Each. The constructor copies the caller's elements,
' and GetEnumerator hands that copy to PeopleEnum; App.Main prints three full names.
Imports System 
Imports System.Collections 

<Serializable()> _
<ComClass()> _
Public Class People
    Implements IEnumerable
    Private _peopleArray() As Person 

    Public Sub New (ByVal pArray() As Person)
      ' A Nothing array throws here on Length; an empty one yields an empty collection.
      _peopleArray = New Person (pArray.Length-1) {}

      Dim i As Integer 
      For i=0 To pArray.Length-1 
         _peopleArray(i) = pArray(i)
      Next i 
   End Sub

   Public Function GetEnumerator() As IEnumerator _
                       Implements IEnumerable.GetEnumerator 
      Return New PeopleEnum(_peopleArray)
   End Function 
End Class

Class App
   Public Shared Sub Main()
      Dim peopleArray()  As Person = { New Person("John","Smith"),
                                 New Person("Jim","Johnson"),
                                 New Person("Sue","Rabon") }
      
      Dim peopleList As New People(peopleArray)
      
      For Each p As Person In peopleList
        Console.WriteLine(p.firstName & " " & p.lastName)
      Next p
   End Sub
End Class
