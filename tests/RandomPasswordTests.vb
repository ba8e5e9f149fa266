''' <summary>
''' Calls Generate directly, with no site involved. In one test, three hundred one-digit draws with
''' only digits on must each be a single digit and together must cover all ten digits. In the other,
''' draws of 6 to 10 letters and brackets must keep to that set and reach every length from 6 to 10,
''' which exercises both ends of RandomBelow's range.
''' </summary>
Public Class RandomPasswordTests

    <Fact>
    Public Sub ThePagesCallGivesSingleDigitsFromZeroToNine()
        Dim digits As New HashSet(Of String)
        For i As Integer = 1 To 300
            Dim value As String = Passwordstate.RandomPassword.Generate(True, False, 1, 1, False, False, True, False, False, False, "", False, "", 0, 0, "A", "D", 0, "", False, "")
            Assert.Matches("^[0-9]$", value)
            digits.Add(value)
        Next
        Assert.Equal(10, digits.Count)
    End Sub

    <Fact>
    Public Sub OtherCallsKeepToTheirLengthBoundsAndCharacterSets()
        Dim lengths As New HashSet(Of Integer)
        For i As Integer = 1 To 300
            Dim value As String = Passwordstate.RandomPassword.Generate(False, False, 6, 10, True, True, False, False, True, False, "", False, "", 0, 0, "", "", 0, "", False, "")
            Assert.Matches("^[a-zA-Z()\[\]{}<>]{6,10}$", value)
            lengths.Add(value.Length)
        Next
        Assert.Equal({6, 7, 8, 9, 10}, lengths.OrderBy(Function(n) n))
    End Sub

End Class
