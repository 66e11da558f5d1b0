''' <summary>
''' The rules that need no database, through the program's own code.
''' </summary>
Public Class RulesTests
    <Fact>
    Public Sub CalculateAgeShowsOnlyFlaggedPartsAboveZero()
        ' The extra 30 seconds keep the minute count at 3 while the test runs; seconds are not
        ' shown because that flag is 0.
        Dim dob As Date = Now.AddDays(-1).AddHours(-2).AddMinutes(-3).AddSeconds(-30)
        Assert.Equal(" 1d 2h 3m", smsParser.Module1.CalculateAge(dob, 0, 1, 1, 1, 1, 0))
        ' With under a day elapsed, the zero day part is left out rather than shown as 0d.
        Assert.Equal(" 2h 3m", smsParser.Module1.CalculateAge(Now.AddHours(-2).AddMinutes(-3).AddSeconds(-30), 0, 1, 1, 1, 1, 0))
        ' With every flag 0, no part is shown and the result is empty.
        Assert.Equal("", smsParser.Module1.CalculateAge(dob, 0, 0, 0, 0, 0, 0))
        ' A date in the future gives an empty result even with every flag set.
        Assert.Equal("", smsParser.Module1.CalculateAge(Now.AddDays(1), 1, 1, 1, 1, 1, 1))
    End Sub

    <Fact>
    Public Sub DecodeTimeReadsThe60SymbolAlphabet()
        Dim frm As New smsParser.frmTransport
        Assert.Equal("12:01:36", CallPrivate(frm, "DecodeTime", "c1A"))
        Assert.Equal("00:09:59", CallPrivate(frm, "DecodeTime", "09X"))
        Assert.Equal("-1:00:00", CallPrivate(frm, "DecodeTime", "?00"))
    End Sub

    <Fact>
    Public Sub VerifyGPSBodyFieldKeepsTheTextFromLat()
        Dim frm As New smsParser.frmTransport
        Assert.Equal("Lat:1,2", CallPrivate(frm, "VerifyGPSBodyField", "x Lat:1,2"))
        ' The lowercase form, with no "Lat:", gives an empty result.
        Assert.Equal("", CallPrivate(frm, "VerifyGPSBodyField", "lat:lon,14.6011,121.4212,time:2014/11/14 10:29:57"))
        Assert.Equal("", CallPrivate(frm, "VerifyGPSBodyField", "no position here"))
    End Sub

    <Fact>
    Public Sub FindthegpsGeoCodeLookUpTableUnionsTheBandWithItsNeighbours()
        Dim frm As New smsParser.frmTransport
        ' Bands start at latitudes 10, 12 and 14, and table Tn pairs with the nth latitude.
        SetField(frm, "arrDouble_Latitude", New Double() {10, 12, 14})
        SetField(frm, "arrStr_TableName", New String() {"T0", "T1", "T2"})
        Dim t0 As String = " SELECT * FROM T0", t1 As String = " SELECT * FROM T1", t2 As String = " SELECT * FROM T2"
        ' Queries are joined by " UNION" and a carriage return, with nothing after the last one.
        Dim u As String = " UNION" & Chr(13)
        ' 11.5 falls inside the middle band, so that band and both its neighbours are joined.
        Assert.Equal(t0 & u & t1 & u & t2, CallPrivate(frm, "FindthegpsGeoCodeLookUpTable", "11.5"))
        Assert.Equal(t0 & u & t1 & u & t2, CallPrivate(frm, "FindthegpsGeoCodeLookUpTable", "12"))
        ' Below the first boundary, or on it, only the first two tables are joined.
        Assert.Equal(t0 & u & t1, CallPrivate(frm, "FindthegpsGeoCodeLookUpTable", "9"))
        Assert.Equal(t0 & u & t1, CallPrivate(frm, "FindthegpsGeoCodeLookUpTable", "10"))
        ' On the last boundary, or above it, only the last two tables are joined.
        Assert.Equal(t1 & u & t2, CallPrivate(frm, "FindthegpsGeoCodeLookUpTable", "14"))
        Assert.Equal(t1 & u & t2, CallPrivate(frm, "FindthegpsGeoCodeLookUpTable", "15"))
    End Sub
End Class
