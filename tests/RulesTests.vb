Public Class RulesTests
    <Fact>
    Public Sub CalculateAgeShowsTheParts()
        Dim s As String = smsParser.Module1.CalculateAge(Now.AddHours(-2).AddMinutes(-3), 0, 1, 1, 1, 1, 0)
        Assert.Equal(" 2h 3m", s)
    End Sub
End Class
