''' <summary>
''' Checks that enumerating People built from three Person objects yields them in the order given,
''' each read as first and last name.
''' </summary>
Public Class PeopleTests
    <Fact>
    Public Sub Enumerates_App_Main_persons_in_order()
        Dim people As New People({New Person("John", "Smith"), New Person("Jim", "Johnson"), New Person("Sue", "Rabon")})
        Dim names As New List(Of String)
        For Each p As Person In people
            names.Add(p.firstName & " " & p.lastName)
        Next
        Assert.Equal({"John Smith", "Jim Johnson", "Sue Rabon"}, names.ToArray())
    End Sub
End Class
