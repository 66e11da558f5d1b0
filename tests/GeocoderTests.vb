''' <summary>
''' The geocoders' replies as the program parses them, from the started web stand-in.
''' </summary>
Public Class GeocoderTests
    <Fact>
    Public Sub GoogleReplyGivesNamesAndIDsAndSendsTheNewCity()
        Reset()
        Dim uploadedBefore As Integer = Uploads().Length
        Dim frm = OpenTransporter()
        Click(frm.btnRefreshGeoCodeServerList)
        ' Indexes 0 to 3 hold street, barangay, city and the source; indexes 4 and 6 hold the city
        ' and street ids, compared as strings with the ids in the tables.
        Dim place As String() = CType(frm.GetPlaceByGoogle("14.5548", "121.0245", 0), String())
        Assert.Equal("Ayala Avenue", place(0))
        Assert.Equal("Bel-Air", place(1))
        Assert.Equal("Makati", place(2))
        Assert.Equal("Google", place(3))
        Assert.Equal(Scalar("SELECT id FROM libCity WHERE City = 'Makati'").ToString(), place(4).ToString())
        Assert.Equal(Scalar("SELECT id FROM libStreet WHERE Street = 'Ayala Avenue'").ToString(), place(6).ToString())
        ' The city is listed in dgPlaces with PlaceType 3, the same type that lists Mandaluyong in
        ' the Nominatim test.
        Assert.Equal("Makati", frm.dgPlaces.Rows.Cast(Of DataGridViewRow)().Single(Function(r) r.Cells("PlaceType").Value.ToString() = "3").Cells("PlaceName").Value)
        ' Only uploads made after uploadedBefore are compared; each is the id and the name joined
        ' by "|", with the city first and the street second.
        Assert.Equal({place(4).ToString() & "|Makati", place(6).ToString() & "|Ayala Avenue"}, Uploads().Skip(uploadedBefore))
        Assert.Equal("", ErrorLog(frm))
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub NominatimFillsOnlyTheBlankPartsAndTagsThem()
        Reset()
        Dim frm = OpenTransporter()
        ' In the input, street and barangay at indexes 0 and 1 and their ids at 5 and 6 are blank,
        ' while the city Makati and its id 9 are set. Nominatim fills both names and gives each
        ' new row id 1, the city and id 9 are kept, and the tag at index 3 names the parts it
        ' filled.
        Dim filled As String() = CType(CallPrivate(frm, "FillBlankPlacesWithNominatim", New String() {"", "", "Makati", "Google", "9", "", "", "0"}, "14.5548", "121.0245"), String())
        Assert.Equal({"Ayala Avenue", "Bel-Air", "Makati", "NOMINATIMSTREETBARANGAY", "9", "1", "1", "0"}, filled)
        Dim uploadedBefore As Integer = Uploads().Length
        ' A Nothing array counts as all blank, so all three names come from Nominatim and the tag
        ' lists all three.
        filled = CType(CallPrivate(frm, "FillBlankPlacesWithNominatim", Nothing, "14.5869", "121.0564"), String())
        Assert.Equal({"EDSA", "Wack-Wack Greenhills", "Mandaluyong", "NOMINATIMSTREETBARANGAYCITY"}, filled.Take(4))
        ' new names are listed in the Places tab by their type, and sent to the web servers
        Dim listed = frm.dgPlaces.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("PlaceType").Value.ToString() & " " & r.Cells("PlaceName").Value.ToString()).ToList()
        Assert.Contains("1 EDSA", listed)
        Assert.Contains("2 Wack-Wack Greenhills", listed)
        Assert.Contains("3 Mandaluyong", listed)
        ' Here the uploads run street, barangay, city, each with its id from indexes 6, 5 and 4.
        Assert.Equal({filled(6) & "|EDSA", filled(5) & "|Wack-Wack Greenhills", filled(4) & "|Mandaluyong"}, Uploads().Skip(uploadedBefore))
        ' a city alias leads to the city it names
        Exec("INSERT INTO mapPlaceName (PlaceType, WrongPlaceName, CorrectPlaceName) VALUES (3, 'Mandaluyong City', 'Mandaluyong')")
        ' The alias row maps Mandaluyong City to Mandaluyong, so the city lookup returns at index
        ' 1 the id that the fill just gave Mandaluyong.
        Assert.Equal(filled(4), CType(frm.GetPlaceByNominatimCity("<reversegeocode><city>Mandaluyong City</city></reversegeocode>"), String())(1))
        ' a missing street counts as blank
        filled = CType(CallPrivate(frm, "FillBlankPlacesWithNominatim", New String() {Nothing, "Bel-Air", "Makati", "Bing", "9", "1", "0", "0"}, "14.5548", "121.0245"), String())
        Assert.Equal("Ayala Avenue", filled(0))
        ' All parts are set here, yet the city comes back in Nominatim's spelling, Manila, and
        ' only the city is named in the tag.
        filled = CType(CallPrivate(frm, "FillBlankPlacesWithNominatim", New String() {"Taft Avenue", "Malate", "MANILA", "Google", "0", "0", "0", "0"}, "14.5649", "120.9932"), String())
        Assert.Equal({"Taft Avenue", "Malate", "Manila", "NOMINATIMCITY"}, filled.Take(4))
        Assert.Equal("", ErrorLog(frm))
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub YahooResultGoesThroughTheRotationToAGpsRow()
        Reset()
        Rotation("YAHOO", 1)
        Dim carID As Integer = AddCar("YAH001", "+639170000001")
        Dim messageID As Integer = AddMessage("+639170000001", DeviceBody("14.5875", "121.0760", Now))
        Dim frm = OpenTransporter()
        Poll(frm)
        Assert.Equal("", ErrorLog(frm))
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM GPS WHERE MessageID = @p0", messageID)))
        Assert.Equal("Ortigas Avenue", Scalar("SELECT LastKnownStreet FROM CARS WHERE ID = @p0", carID))
        Assert.Equal("Yahoo", frm.dgTransaction.Rows(0).Cells("GeoCode").Value)
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub BackupServersAreTriedInTheirOrder()
        Reset()
        Dim frm = OpenTransporter()
        Click(frm.btnRefreshGeoCodeServerList)
        ' no saved point yet: DB10 finds nothing and GOOGLE answers
        Dim place As String() = CType(CallPrivate(frm, "RunOnBackupServer", "DB10, GOOGLE", "14.5548", "121.0245"), String())
        Assert.Equal("Google", place(3))
        ' Giving every libBarangay row id 1 lets the saved point's BarangayID of 1 resolve to
        ' Bel-Air.
        Exec("UPDATE libBarangay SET id = 1")
        Exec("INSERT INTO GPS (Latitude, Longitude, StreetID, BarangayID, CityID, GeoCodeLocationDistance) VALUES (14.5548, 121.0245, 1, 1, 1, 0)")
        ' now DB10 finds the saved point first
        place = CType(CallPrivate(frm, "RunOnBackupServer", "DB10, GOOGLE", "14.5548", "121.0245"), String())
        Assert.Equal({"Ayala Avenue", "Bel-Air", "Makati", "DB10"}, place.Take(4))
        ' over the Google quota, a GOOGLE backup looks up saved points instead
        frm.lblGoogleExceed.Text = "Daily Limit Exceeded"
        place = CType(CallPrivate(frm, "RunOnBackupServer", "GOOGLE", "14.5548", "121.0245"), String())
        Assert.Equal("DB25", place(3))
        Assert.Equal("", ErrorLog(frm))
        frm.MdiParent.Close()
    End Sub
End Class
