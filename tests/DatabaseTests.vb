Imports System.Data.SqlClient

''' <summary>
''' What the jobs rest on in the database, through the program's code and qlib against the
''' started stand-ins.
''' </summary>
Public Class DatabaseTests
    ''' <summary>
    ''' A saved point at Ayala Avenue, as a geocoded GPS row with its names in the lib tables.
    ''' </summary>
    Private Shared Sub SavePoint()
        Exec("INSERT INTO libStreet (Street) VALUES ('Ayala Avenue')")
        Exec("INSERT INTO libBarangay (Barangay) VALUES ('Bel-Air')")
        Exec("INSERT INTO libCity (City) VALUES ('Makati')")
        ' StreetID, BarangayID and CityID of 1 point at the three names above only while each lib
        ' table numbers its first row 1, which the lookups below expect as the id "1".
        Exec("INSERT INTO GPS (Latitude, Longitude, StreetID, BarangayID, CityID, GeoCodeLocationDistance, GeoLocationSource) VALUES (14.5548, 121.0245, 1, 1, 1, 0, 4)")
    End Sub

    <Fact>
    Public Sub PlaceLookUpinDBReadsTheNearestSavedPoint()
        Reset()
        SavePoint()
        Dim frm = OpenTransporter()
        ' The query point lies 0.0001 degrees north and east of the saved 14.5548, 121.0245, so
        ' the point must be found by nearness; the result pairs the name with its id, both as
        ' strings.
        Dim place As String() = CType(CallPrivate(frm, "PlaceLookUpinDB", "Street", "14.5549", "121.0246"), String())
        Assert.Equal({"Ayala Avenue", "1"}, place)
        place = CType(CallPrivate(frm, "PlaceLookUpinDB", "City", "14.5549", "121.0246"), String())
        Assert.Equal({"Makati", "1"}, place)
        Assert.Equal("", ErrorLog(frm))
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub StoredProcedureReturnsTheNewID()
        Reset()
        Exec("INSERT INTO libCity (City) VALUES ('Makati')")
        Dim id As Integer = CInt(smsParser.ModGPS.CreateCommand_SProc_libPlaces(ConnectionString, "Pasig", "City", "Test"))
        ' Makati already holds id 1 in libCity, so the new Pasig row gets id 2, which the
        ' procedure call must return.
        Assert.Equal(2, id)
        Assert.Equal("Pasig", Scalar("SELECT City FROM libCity WHERE id = @p0", id))
    End Sub

    <Fact>
    Public Sub DatabaseErrorSurfacesAsSqlException()
        ' The text checked is MariaDB's own message, which reaches the SqlException through the
        ' TDS error token.
        Dim ex = Assert.Throws(Of SqlException)(Sub() qlib.QClass.CreateCommand("UPDATE NoSuchTable SET x = 1", ConnectionString))
        Assert.Contains("doesn't exist", ex.Message)
    End Sub

    <Fact>
    Public Sub DeviceViewReadsPositionTimePowerDoorAndAcc()
        Reset()
        Dim gpsTime As New Date(2026, 3, 4, 5, 6, 7)
        Dim id As Integer = AddMessage("+639171234567", DeviceBody("14.5548", "121.0245", gpsTime))
        Dim frm As New smsParser.frmTransport
        ' Indexes 0 to 8 of the array read back the message's fields; index 3 is not checked.
        Dim row As String() = CType(CallPrivate(frm, "GetGPSSignalDataFromDEVICE", id, "vw_signalTK103A"), String())
        Assert.Equal("14.5548", row(0))
        Assert.Equal("121.0245", row(1))
        Assert.Equal("20", row(2))
        Assert.Equal("2026-03-04 05:06:07", row(4))
        Assert.Equal("1", row(5))
        Assert.Equal("0", row(6))
        Assert.Equal("1", row(7))
        Assert.Equal("+639171234567", row(8))
    End Sub

    <Fact>
    Public Sub NewStreetIsAddedAndFoundByTheNominatimLookup()
        Reset()
        Exec("INSERT INTO libStreet (Street) VALUES ('Ayala Avenue')")
        Dim frm = OpenTransporter()
        Dim xml As String = "<reversegeocode><addressparts><road>Mabini Street</road></addressparts></reversegeocode>"
        Dim street As String() = CType(frm.GetPlaceByNominatimStreet(xml), String())
        Assert.Equal("Mabini Street", street(0))
        ' Mabini Street is not yet in libStreet, so the lookup inserts it and returns the next id,
        ' 2, after Ayala Avenue's 1.
        Assert.Equal("2", street(1))
        Assert.Equal("Mabini Street", Scalar("SELECT Street FROM libStreet WHERE id = 2"))
        Assert.Equal("", ErrorLog(frm))
        frm.MdiParent.Close()
    End Sub
End Class
