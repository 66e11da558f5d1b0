''' <summary>
''' J2: a tracker's position message becomes a GPS row.
''' </summary>
Public Class DeviceMessageTests
    <Fact>
    Public Sub DeviceMessageBecomesGpsRowAndLastKnownPlace()
        Reset()
        Dim carID As Integer = AddCar("ABC123", "+639171234567")
        Dim gpsTime As Date = Now.AddMinutes(-1)
        Dim messageID As Integer = AddMessage("+639171234567", DeviceBody("14.5548", "121.0245", gpsTime))
        Dim started As Date = Now.AddSeconds(-1)
        Dim frm = OpenTransporter()

        Poll(frm)

        Assert.Equal("", ErrorLog(frm))

        Dim gpsID As Integer = CInt(Scalar("SELECT ID FROM GPS WHERE MessageID = @p0", messageID))
        Assert.Equal(14.5548, CDbl(Scalar("SELECT Latitude FROM GPS WHERE ID = @p0", gpsID)))
        Assert.Equal(121.0245, CDbl(Scalar("SELECT Longitude FROM GPS WHERE ID = @p0", gpsID)))
        Assert.Equal(gpsTime.ToString("yyyy-MM-dd HH:mm:ss"), CDate(Scalar("SELECT GPSTime FROM GPS WHERE ID = @p0", gpsID)).ToString("yyyy-MM-dd HH:mm:ss"))
        Assert.Equal(carID, CInt(Scalar("SELECT CarID FROM GPS WHERE ID = @p0", gpsID)))
        Assert.Equal(Scalar("SELECT id FROM libStreet WHERE Street = 'Ayala Avenue'"), Scalar("SELECT StreetID FROM GPS WHERE ID = @p0", gpsID))
        Assert.Equal(Scalar("SELECT id FROM libCity WHERE City = 'Makati'"), Scalar("SELECT CityID FROM GPS WHERE ID = @p0", gpsID))
        Assert.Equal(1, CInt(Scalar("SELECT Parsed FROM Messages WHERE ID = @p0", messageID)))
        Assert.Equal(gpsID, CInt(Scalar("SELECT LastKnownID FROM CARS WHERE ID = @p0", carID)))
        Assert.Equal("Ayala Avenue", Scalar("SELECT LastKnownStreet FROM CARS WHERE ID = @p0", carID))
        Assert.Equal("Bel-Air", Scalar("SELECT LastKnownBarangay FROM CARS WHERE ID = @p0", carID))
        Assert.Equal(14.5548, CDbl(Scalar("SELECT LastKnownLatitude FROM CARS WHERE ID = @p0", carID)))
        Dim row As DataGridViewRow = frm.dgTransaction.Rows(0)
        Assert.Equal("ABC123", row.Cells("PlateNumber").Value)
        Assert.Equal("Ayala Avenue,Bel-Air, Makati", row.Cells("Transaction").Value)
        Assert.Equal(gpsID.ToString(), row.Cells("GPSRow").Value)
        Assert.True(CDate(Scalar("SELECT logDate FROM logSystem WHERE logName = 'SMSPARSER'")) >= started)
        frm.MdiParent.Close()
    End Sub
End Class
