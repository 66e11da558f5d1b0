Imports System.Text.RegularExpressions

''' <summary>
''' One test a job, through the program's forms as the main window opens them, against the started
''' stand-ins.
''' </summary>
Public Class JobTests
    <Fact>
    Public Sub StartUpDialogsThenMainWindowWithTransporter()
        Reset()
        ' A connection string other than the test's is set first, so the four equality checks
        ' below show that the start-up dialogs replaced it in both the module and the settings.
        smsParser.Module1.ConnectionStringMSQL = "Server=127.0.0.1,1;Database=GPS;User Id=gps;Password=gps"
        AddCar("ABC123", "+639171234567")
        ' Today's counts of 5 for GEOCODEFARM and 2 for BING are what the Transporter's counter
        ' labels must show.
        Exec("INSERT INTO GeoCodeTransaction (TransactionDate, GeocodeCount, Server) VALUES (GETDATE(), 5, 'GEOCODEFARM'), (GETDATE(), 2, 'BING')")
        Dim mdi = StartMainWindow()
        Assert.Equal(ConnectionString, smsParser.Module1.ConnectionStringMSQL)
        Assert.Equal(ConnectionString, smsParser.My.MySettings.Default.ConnectionString)
        Assert.Equal(ConnectionString, smsParser.Module1.ConnectionStringLocalDB)
        Assert.Equal(ConnectionString, smsParser.My.MySettings.Default.LocalDBConnectionsString)
        Assert.Equal("LocalDB:GeoCodeLookup:  | " & Application.ExecutablePath, mdi.ToolStripStatusLabel1.Text)
        ' The title starts with the program name followed directly by today's long date.
        Assert.StartsWith("smsParser" & Now.ToLongDateString, mdi.Text)
        Dim frm = mdi.MdiChildren.OfType(Of smsParser.frmTransport)().Single()
        ' the Transporter's first queries ran on the connection string that the dialog set
        Assert.Equal("1", frm.lblDeviceCount.Text)
        Assert.Equal(3, frm.lbArray.Items.Count)
        Assert.Equal("5", frm.lblGeoCodeFarmCounter.Text)
        Assert.Equal("2", frm.lblBingCounter.Text)
        mdi.Close()
    End Sub

    <Fact>
    Public Sub DeviceMessageBecomesGpsRowAndLastKnownPlace()
        Reset()
        Dim carID As Integer = AddCar("ABC123", "+639171234567")
        Dim gpsTime As Date = Now.AddMinutes(-1)
        Dim messageID As Integer = AddMessage("+639171234567", DeviceBody("14.5548", "121.0245", gpsTime))
        ' started is taken a second early to leave slack against the time stamped on the SMSPARSER
        ' log row during the poll.
        Dim started As Date = Now.AddSeconds(-1)
        Dim frm = OpenTransporter()
        ' The speed gauge start is moved two minutes back, before the message's GPS time, and the
        ' parse speed then reads 0 per minute.
        SetField(frm, "dteStartSpeedGauge", Now.AddMinutes(-2))

        Poll(frm)

        Assert.Equal("", ErrorLog(frm))
        Dim gpsID As Integer = CInt(Scalar("SELECT ID FROM GPS WHERE MessageID = @p0", messageID))
        Assert.Equal(14.5548, CDbl(Scalar("SELECT Latitude FROM GPS WHERE ID = @p0", gpsID)))
        Assert.Equal(121.0245, CDbl(Scalar("SELECT Longitude FROM GPS WHERE ID = @p0", gpsID)))
        ' Times are compared to the whole second, because gpsTime taken from Now carries fractions
        ' of a second.
        Assert.Equal(gpsTime.ToString("yyyy-MM-dd HH:mm:ss"), CDate(Scalar("SELECT GPSTime FROM GPS WHERE ID = @p0", gpsID)).ToString("yyyy-MM-dd HH:mm:ss"))
        Assert.Equal(carID, CInt(Scalar("SELECT CarID FROM GPS WHERE ID = @p0", gpsID)))
        Assert.Equal(Scalar("SELECT id FROM libStreet WHERE Street = 'Ayala Avenue'"), Scalar("SELECT StreetID FROM GPS WHERE ID = @p0", gpsID))
        Assert.Equal(Scalar("SELECT id FROM libCity WHERE City = 'Makati'"), Scalar("SELECT CityID FROM GPS WHERE ID = @p0", gpsID))
        Assert.Equal(Scalar("SELECT id FROM libBarangay WHERE Barangay = 'Bel-Air'"), Scalar("SELECT BarangayID FROM GPS WHERE ID = @p0", gpsID))
        Assert.Equal(1, CInt(Scalar("SELECT Parsed FROM Messages WHERE ID = @p0", messageID)))
        Assert.Equal(gpsID, CInt(Scalar("SELECT LastKnownID FROM CARS WHERE ID = @p0", carID)))
        Assert.Equal("Ayala Avenue", Scalar("SELECT LastKnownStreet FROM CARS WHERE ID = @p0", carID))
        Assert.Equal("Bel-Air", Scalar("SELECT LastKnownBarangay FROM CARS WHERE ID = @p0", carID))
        Assert.Equal(14.5548, CDbl(Scalar("SELECT LastKnownLatitude FROM CARS WHERE ID = @p0", carID)))
        Dim row As DataGridViewRow = frm.dgTransaction.Rows.Cast(Of DataGridViewRow)().Single()
        Assert.Equal("ABC123", row.Cells("PlateNumber").Value)
        ' The transaction text joins street and barangay with a bare comma, then puts ", " before
        ' the city, exactly as written here.
        Assert.Equal("Ayala Avenue,Bel-Air, Makati", row.Cells("Transaction").Value)
        Assert.Equal(gpsID.ToString(), row.Cells("GPSRow").Value)
        Assert.True(CDate(Scalar("SELECT logDate FROM logSystem WHERE logName = 'SMSPARSER'")) >= started)
        Assert.Equal("0 /minute", frm.lblParseSpeed.Text)

        ' a message whose GPS row has no street yet is named again, with the source that named it
        Dim renamed As Integer = AddMessage("+639171234567", DeviceBody("14.5869", "121.0564", Now))
        ' A value of "0" in the name columns marks the row as not yet named, as in the Update
        ' Places test, so the next poll fills in its names.
        Exec("INSERT INTO GPS (MessageID, CarID, GPSTime, Latitude, Longitude, Street, Barangay, City) VALUES (@p0, @p1, GETDATE(), 14.5869, 121.0564, '0', '0', '0')", renamed, carID)
        Poll(frm)
        Assert.Equal("EDSA", Scalar("SELECT Street FROM GPS WHERE MessageID = @p0", renamed))
        Assert.Equal(4, CInt(Scalar("SELECT GeolocationSource FROM GPS WHERE MessageID = @p0", renamed)))
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub AppMessageChunksBecomePositionMessages()
        Reset()
        AddCar("APP001", "+639170000003", 2)
        ' The one body gives two position messages, stored under the next two IDs with sysCreator
        ' 300 and the same phone number, while the original is marked as parsed.
        Dim messageID As Integer = AddMessage("+639170000003", "wdw4ccx7g5rg a1A wdw4fxqwfe4rb2B")
        Dim frm = OpenTransporter()

        Poll(frm)

        Assert.Equal("", ErrorLog(frm))
        Assert.Equal(1, CInt(Scalar("SELECT Parsed FROM Messages WHERE ID = @p0", messageID)))
        Dim bodies As New List(Of String)
        For id As Integer = messageID + 1 To messageID + 2
            Assert.Equal(300, CInt(Scalar("SELECT sysCreator FROM Messages WHERE ID = @p0", id)))
            Assert.Equal("+639170000003", Scalar("SELECT PhoneNumber FROM Messages WHERE ID = @p0", id))
            bodies.Add(CStr(Scalar("SELECT Body FROM Messages WHERE ID = @p0", id)))
        Next
        ' A total of three messages shows that nothing was added beyond the two new ones.
        Assert.Equal(3, CInt(Scalar("SELECT COUNT(*) FROM Messages")))
        Dim today As String = Now.ToString("yy/MM/dd")
        ' The expected coordinates are near to, but not equal to, the 14.5548 and 121.0245 used
        ' elsewhere, so they are compared to 9 decimal places.
        Dim expected = {New With {.Lat = 14.554799934849143, .Lon = 121.02449996396899, .Time = "10:01:36"},
                        New With {.Lat = 14.586899941787124, .Lon = 121.05640014633536, .Time = "11:02:37"}}
        For i As Integer = 0 To 1
            ' Each body holds latitude, longitude, a speed of 0.00, a newline, then the date and
            ' time, an empty link and fixed power, door and ACC states; the date is today's in
            ' yy/MM/dd and the time differs per message.
            Dim m As Match = Regex.Match(bodies(i), "^lat:(\S+) long:(\S+) speed:0\.00\nT:(\S+) (\S+) http:// Pwr:ON Door:OFF ACC:ON$")
            Assert.True(m.Success, bodies(i))
            Assert.Equal(expected(i).Lat, Double.Parse(m.Groups(1).Value, Globalization.CultureInfo.InvariantCulture), 9)
            Assert.Equal(expected(i).Lon, Double.Parse(m.Groups(2).Value, Globalization.CultureInfo.InvariantCulture), 9)
            Assert.Equal(today, m.Groups(3).Value)
            Assert.Equal(expected(i).Time, m.Groups(4).Value)
        Next
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub UnusableMessagesAreMarked()
        Reset()
        Rotation("DB05", 1)
        AddCar("BAD001", "+639170000004")
        Dim noLat As Integer = AddMessage("+639170000004", "hello from the tracker")
        Dim unreadable As Integer = AddMessage("+639170000004", "lat:abc")
        Dim nowhere As Integer = AddMessage("+639170000004", DeviceBody("10.0", "100.0", Now))
        Dim frm = OpenTransporter()
        ' The label reads as a spent Google quota, as in the backup-server test, where it turns a
        ' Google lookup into a DB25 one.
        frm.lblGoogleExceed.Text = "Daily Limit Exceeded"

        Poll(frm)

        Assert.Equal("", ErrorLog(frm))
        ' Parsed records each message's outcome: 1 for a body without lat:, the same as for a
        ' parsed message, 4 for a lat: that can't be read, and 2 for a position no geocoder named,
        ' which is also logged as SKIPPED; no GPS row is written for any of them.
        Assert.Equal(1, CInt(Scalar("SELECT Parsed FROM Messages WHERE ID = @p0", noLat)))
        Assert.Equal(4, CInt(Scalar("SELECT Parsed FROM Messages WHERE ID = @p0", unreadable)))
        Assert.Equal(2, CInt(Scalar("SELECT Parsed FROM Messages WHERE ID = @p0", nowhere)))
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM GPS")))
        Assert.Contains("BAD001  MessageID = " & nowhere & "  SKIPPED", frm.txtTransportLog.Text)
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub SecondMessageAtTheLastKnownPositionReusesThePlace()
        Reset()
        AddCar("STILL01", "+639170000005")
        Dim first As Integer = AddMessage("+639170000005", DeviceBody("14.5548", "121.0245", Now.AddMinutes(-2)))
        Dim frm = OpenTransporter()
        Poll(frm)
        ' The Google request count after the first poll is kept, so an unchanged count after the
        ' second poll proves that no Google request was made for the repeated position.
        Dim googleRequests As Integer = CInt(GetField(frm, "intGoogleRequestCounter"))
        Dim second As Integer = AddMessage("+639170000005", DeviceBody("14.5548", "121.0245", Now.AddMinutes(-1)))

        Poll(frm)

        Assert.Equal("", ErrorLog(frm))
        Assert.Equal(googleRequests, CInt(GetField(frm, "intGoogleRequestCounter")))
        For Each column In {"StreetID", "CityID", "Street", "City"}
            Assert.Equal(Scalar("SELECT " & column & " FROM GPS WHERE MessageID = @p0", first), Scalar("SELECT " & column & " FROM GPS WHERE MessageID = @p0", second))
        Next
        Assert.Equal(1, CInt(Scalar("SELECT Parsed FROM Messages WHERE ID = @p0", second)))
        Dim secondRow As String = Scalar("SELECT ID FROM GPS WHERE MessageID = @p0", second).ToString()
        ' The GeoCode text ends in a space, which the comparison must keep.
        Assert.Equal("DB - Not Moving ", frm.dgTransaction.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells("GPSRow").Value) = secondRow).Cells("GeoCode").Value)
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub RotationSpendsProportionsAndCountsRequests()
        Reset()
        ' With proportions of 2 and 1 over three messages, two are geocoded by Google and one by
        ' GeoCodeFarm, and all three get a street.
        Rotation("GOOGLE", 2, "GEOCODEFARM", 1)
        AddCar("ROT001", "+639170000006")
        AddMessage("+639170000006", DeviceBody("14.5548", "121.0245", Now.AddMinutes(-3)))
        AddMessage("+639170000006", DeviceBody("14.5869", "121.0564", Now.AddMinutes(-2)))
        AddMessage("+639170000006", DeviceBody("14.6826", "121.0967", Now.AddMinutes(-1)))
        Dim frm = OpenTransporter()

        Poll(frm)

        Assert.Equal("", ErrorLog(frm))
        Dim sources = frm.dgTransaction.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("GeoCode").Value)).ToList()
        Assert.Equal(2, sources.Where(Function(s) s = "Google").Count())
        Assert.Equal(1, sources.Where(Function(s) s = "GeoCodeFarm").Count())
        Assert.Equal(3, CInt(Scalar("SELECT COUNT(*) FROM GPS WHERE StreetID > 0")))

        Click(frm.btnRefreshGeoCodeServerList)
        ' After the refresh, each server's row holds today's date and the number of requests it
        ' served.
        Assert.Equal(2, CInt(Scalar("SELECT GeocodeCount FROM GeoCodeTransaction WHERE Server = 'GOOGLE'")))
        Assert.Equal(1, CInt(Scalar("SELECT GeocodeCount FROM GeoCodeTransaction WHERE Server = 'GEOCODEFARM'")))
        Assert.Equal(Now.Date, CDate(Scalar("SELECT TransactionDate FROM GeoCodeTransaction WHERE Server = 'GOOGLE'")))

        frm.Close()
        ' Closing the Transporter leaves the day's Google requests, keyed by yyyyMMdd, in
        ' GoogleGeocodeRequest; the sum across rows must be the two requests made.
        Assert.Equal(2, CInt(Scalar("SELECT SUM(RequestCount) FROM GoogleGeocodeRequest WHERE EntryName = @p0", Now.ToString("yyyyMMdd"))))
        ' frm is closed by now, so the main window is reached through its default form instance.
        smsParser.My.MyProject.Forms.mdiForm.Close()
    End Sub

    <Fact>
    Public Sub DontUseInternetSkipsWebGeocoders()
        Reset()
        Rotation("GOOGLE", 1)
        AddCar("OFF001", "+639170000007")
        Dim messageID As Integer = AddMessage("+639170000007", DeviceBody("14.5548", "121.0245", Now))
        Dim frm = OpenTransporter()
        ' With the web switch off, the Google lookup is skipped and logged under the Google
        ' source, and the message is marked 2 like other unplaced ones.
        frm.chkDontUseInternet.Checked = True

        Poll(frm)

        Assert.Equal("", ErrorLog(frm))
        Dim skipped As DataGridViewRow = frm.dgTransaction.Rows(0)
        Assert.Equal("SKIPPED GeoCode Internet,", skipped.Cells("Transaction").Value)
        Assert.Equal("Google", skipped.Cells("GeoCode").Value)
        Assert.Equal(2, CInt(Scalar("SELECT Parsed FROM Messages WHERE ID = @p0", messageID)))
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub TransporterControlsSaveTheirSettings()
        Reset()
        Dim frm = OpenTransporter()
        frm.nudMetersNear.Value = 7
        ' Each control writes its setting as soon as its value changes, with no separate save
        ' step.
        Assert.Equal(7, smsParser.My.MySettings.Default.MetersNear)
        frm.chkYesUseNominatim.Checked = False
        Assert.False(smsParser.My.MySettings.Default.chkYesUseNominatim)
        frm.chkActivateAPIkey.Checked = False
        Assert.False(smsParser.My.MySettings.Default.chkActivateAPIkey)
        frm.chkYesUseNominatim.Checked = True
        frm.chkActivateAPIkey.Checked = True
        frm.lblGoogleExceed.Text = "Daily Limit Exceeded"
        ' Checking the Google geocoder again clears the quota label that was set just before.
        Click(frm.btnCheckGoogleGeocode)
        Assert.Equal("", frm.lblGoogleExceed.Text)
        AddCar("CNT001", "+639170000008")
        Click(frm.lblDeviceCount)
        ' The car was added after the form opened, so a click on the label must recount from the
        ' database.
        Assert.Equal("1", frm.lblDeviceCount.Text)
        ' the rows-kept spinner bounds a grid
        frm.nudRows.Value = 2
        For i As Integer = 1 To 3
            ' Each row is one "|"-separated string; of the three added with the spinner at 2, the
            ' grid keeps two.
            CallPrivate(frm, "AddRow2Grid", "10:0" & i & "|test|row " & i & "|" & i & "|2026121510000" & i, frm.dgErrorLogs)
        Next
        Assert.Equal(2, frm.dgErrorLogs.Rows.Count)

        ' the API key shows only for the right password
        frm.TabControl1.SelectedTab = frm.TabPage2
        Dim answer As String = "wrong"
        ' Puts the current answer into the first TextBox of any form that has both an AcceptButton
        ' and a TextBox, then presses accept; other forms are left alone.
        Dim prompt As Action(Of Form) = Sub(f)
                                            If f.AcceptButton Is Nothing OrElse Not f.Controls.OfType(Of TextBox)().Any() Then Exit Sub
                                            f.Controls.OfType(Of TextBox)().First().Text = answer
                                            CType(f.AcceptButton, Button).PerformClick()
                                        End Sub
        Answering(Sub() Click(frm.btnShowAPIkey), prompt)
        Assert.False(frm.txtAPIkey.Visible)
        answer = "password_placeholder"
        Answering(Sub() Click(frm.btnShowAPIkey), prompt)
        Assert.True(frm.txtAPIkey.Visible)
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub UpdatePlacesRenamesStreetZeroRowsThroughYahoo()
        Reset()
        Exec("INSERT INTO GPS (Latitude, Longitude, Street, Barangay, City) VALUES (14.5875, 121.0760, '0', '0', '0'), (14.5548, 121.0245, 'Ayala Avenue', 'Bel-Air', 'Makati')")
        Dim frm = OpenTransporter()
        frm.txtErrorMessages.Text = ""
        ' With txtErrorMessages empty, the button only shows "Target MDB!" and leaves the "0"
        ' street of row 1 unchanged.
        Assert.Equal({"Target MDB!"}, AnsweringMessageBoxes(Sub() Click(frm.btnUpdatePlaces)))
        Assert.Equal("0", Scalar("SELECT Street FROM GPS WHERE ID = 1"))

        frm.txtErrorMessages.Text = "updates"
        ' With text in the box, the one row whose names are "0" is renamed, giving "1 records
        ' Done!"; row 2, already named, is not counted.
        Assert.Equal({"1 records Done!"}, AnsweringMessageBoxes(Sub() Click(frm.btnUpdatePlaces)))
        Assert.Equal("Ortigas Avenue", Scalar("SELECT Street FROM GPS WHERE ID = 1"))
        Assert.Equal("Ugong", Scalar("SELECT Barangay FROM GPS WHERE ID = 1"))
        Assert.Equal("Pasig", Scalar("SELECT City FROM GPS WHERE ID = 1"))
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub RowMenuShowsPlaceNearestPointsAndReplies()
        Reset()
        AddCar("MNU001", "+639170000010")
        AddMessage("+639170000010", DeviceBody("14.5548", "121.0245", Now))
        Dim frm = OpenTransporter()
        Poll(frm)
        ' A current cell in the first row gives the row menu items the message to act on.
        frm.dgTransaction.CurrentCell = frm.dgTransaction.Rows(0).Cells(0)

        Assert.True(WhileOpen(Of smsParser.frmEditPlace)(Sub() frm.EditPlaceToolStripMenuItem.PerformClick(),
            Sub(f)
                Assert.Equal("Ayala Avenue", f.txtStreet.Text)
                Assert.Equal("Makati", f.txtCity.Text)
                Assert.Equal(Scalar("SELECT id FROM libStreet WHERE Street = 'Ayala Avenue'").ToString(), f.txtStreetID.Text)
            End Sub))
        Assert.True(WhileOpen(Of smsParser.frmSearchLatLonInGPSTable)(Sub() frm.HaversineToolStripMenuItem.PerformClick(),
            Sub(f)
                ' The new-row placeholder is left out of the count, so exactly one saved point
                ' lies near the selected position.
                Assert.Equal(1, f.dgHaversine.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
                Assert.Equal("Ayala Avenue", f.dgHaversine.Rows(0).Cells("Street").Value)
            End Sub))
        Assert.True(WhileOpen(Of smsParser.frmSearchNominatimGeocode)(Sub() frm.NominatimToolStripMenuItem.PerformClick(),
            Sub(f) Assert.Contains(vbLf & "    <road>Ayala Avenue</road>", f.txtNominatimGeocode.Text.Replace(vbCrLf, vbLf))))
        Assert.True(WhileOpen(Of smsParser.frmSearchGoogleGeocode)(Sub() frm.GoogleGeocodeToolStripMenuItem.PerformClick(),
            Sub(f) Assert.Contains(vbLf & "      <long_name>Ayala Avenue</long_name>", f.txtGoogleGeocode.Text.Replace(vbCrLf, vbLf))))

        ' a right-click on a column header is ignored
        CallPrivate(frm, "dgTransaction_CellMouseUp", frm.dgTransaction, New DataGridViewCellMouseEventArgs(1, -1, 5, 5, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)))
        ' with the web out of reach, the reply windows open empty
        Dim proxy As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
        ' The old default proxy is put back in Finally, so a failed assert here can't leave later
        ' tests without web access.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:9")
        Try
            Assert.True(WhileOpen(Of smsParser.frmSearchNominatimGeocode)(Sub() frm.NominatimToolStripMenuItem.PerformClick(), Sub(f) Assert.Equal("", f.txtNominatimGeocode.Text)))
            Assert.True(WhileOpen(Of smsParser.frmSearchGoogleGeocode)(Sub() frm.GoogleGeocodeToolStripMenuItem.PerformClick(), Sub(f) Assert.Equal("", f.txtGoogleGeocode.Text)))
        Finally
            Net.WebRequest.DefaultWebProxy = proxy
        End Try
        frm.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub GpsFrequencyListsTheCars()
        Reset()
        AddCar("FRQ001", "+639170000011")
        AddCar("FRQ002", "+639170000012")
        Dim mdi = StartMainWindow()
        mdi.GPSFrequencyToolStripMenuItem.PerformClick()
        Dim frm = mdi.MdiChildren.OfType(Of smsParser.frmGPSFrequency)().Single()
        ' Cars are listed in the order asserted, without the grid's new row, each with an Interval
        ' of 60.
        Assert.Equal({"FRQ001", "FRQ002"}, frm.dgGPSFrequency.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("PlateNumber").Value)))
        Assert.Equal(60, frm.dgGPSFrequency.Rows(0).Cells("Interval").Value)
        mdi.Close()
    End Sub

    <Fact>
    Public Sub GeoCodeServerManagerShowsAndSavesServers()
        Reset()
        Exec("INSERT INTO GeoCodeTransaction (TransactionDate, GeocodeCount, GeoCodeLimit, Devicecount, Server) VALUES (GETDATE(), 5, 2500, 1, 'BING')")
        Dim mdi = StartMainWindow()
        mdi.GeoCodeServerToolStripMenuItem.PerformClick()
        Dim frm = mdi.MdiChildren.OfType(Of smsParser.frmGeoCodeServerManager)().Single()
        Dim grid As DataGridView = frm.dgGeoCodeServer
        Assert.False(grid.Columns("ID").Visible)
        Dim bing As DataGridViewRow = grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells("Server").Value) = "BING")

        ' a click shows that server's transactions
        grid.CurrentCell = bing.Cells("Server")
        ' The event is raised by hand with column 1 and BING's row index, after that row's Server
        ' cell is made current.
        CallPrivate(frm, "dgGeoCodeServer_CellClick", grid, New DataGridViewCellEventArgs(1, bing.Index))
        Assert.Equal(5, frm.dgGeoCodeTransaction.Rows(0).Cells("GeocodeCount").Value)

        ' an edit in the grid is saved at once: Mono's DataGridView never marks a cell dirty nor
        ' raises CurrentCellDirtyStateChanged, so the test does what .NET's grid does on an edit
        bing.Cells("Proportion").Value = 4
        SetField(grid, "isCurrentCellDirty", True)
        CallPrivate(frm, "dgGeoCodeServer_CurrentCellDirtyStateChanged", grid, EventArgs.Empty)
        Assert.Equal(4, CInt(Scalar("SELECT Proportion FROM GeoCodeServer WHERE Server = 'BING'")))
        ' a cleared number is saved as 0
        bing.Cells("SortOrder").Value = DBNull.Value
        SetField(grid, "isCurrentCellDirty", True)
        CallPrivate(frm, "dgGeoCodeServer_CurrentCellDirtyStateChanged", grid, EventArgs.Empty)
        Assert.Equal(0, CInt(Scalar("SELECT SortOrder FROM GeoCodeServer WHERE Server = 'BING'")))

        ' a double-click opens the add/edit dialog, whose save reaches the table
        Assert.True(WhileOpen(Of smsParser.frmAddNewGeoCodeServer)(Sub() CallPrivate(frm, "dgGeoCodeServer_DoubleClick", grid, EventArgs.Empty),
            Sub(f)
                Assert.Equal("BING", f.txtGeoCodeServer.Text)
                ' BING's backup list already holds GOOGLE; after DB05 is checked, the saved list
                ' reads "DB05, GOOGLE", joined with a comma and a space.
                Assert.True(f.clbBackupServer.GetItemChecked(f.clbBackupServer.Items.IndexOf("GOOGLE")))
                f.nudSortOrder.Value = 12
                f.clbBackupServer.SetItemChecked(f.clbBackupServer.Items.IndexOf("DB05"), True)
                f.btnSave.PerformClick()
            End Sub))
        Assert.Equal(12, CInt(Scalar("SELECT SortOrder FROM GeoCodeServer WHERE Server = 'BING'")))
        Assert.Equal("DB05, GOOGLE", Scalar("SELECT ServerBackup FROM GeoCodeServer WHERE Server = 'BING'"))

        ' the dialog that the grid's new row opens starts empty, and its save adds the server
        Using dialog As New smsParser.frmAddNewGeoCodeServer(grid.Rows(grid.NewRowIndex))
            Assert.True(WhileOpen(Of smsParser.frmAddNewGeoCodeServer)(Sub() dialog.ShowDialog(frm),
                Sub(f)
                    ' A new row gives a blank dialog, with all 9 servers listed and none checked.
                    Assert.Equal(9, f.clbBackupServer.Items.Count)
                    Assert.Equal(0, f.clbBackupServer.CheckedItems.Count)
                    f.txtGeoCodeServer.Text = "DB"
                    f.clbBackupServer.SetItemChecked(f.clbBackupServer.Items.IndexOf("BING"), True)
                    f.btnSave.PerformClick()
                End Sub))
        End Using
        Assert.Equal("BING", Scalar("SELECT ServerBackup FROM GeoCodeServer WHERE Server = 'DB'"))
        mdi.Close()
    End Sub

    <Fact>
    Public Sub PendingListsTodaysUnparsedMessagesAndRerunsTheQuery()
        Reset()
        AddCar("PND001", "+639170000013")
        AddMessage("+639170000013", DeviceBody("14.5548", "121.0245", Now))
        AddMessage("+639170000099", "from a phone that is no car")
        Dim mdi = StartMainWindow()
        mdi.PendingTransactionsToolStripMenuItem.PerformClick()
        Dim frm = mdi.MdiChildren.OfType(Of smsParser.frmPending)().Single()
        ' Only the message from a car's phone is listed; the one from +639170000099 has no car.
        Assert.Equal({"PND001"}, frm.dgPendingParser.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("PlateNumber").Value)))
        ' The query typed into txtSQL, spaces included, replaces the list on refresh: both
        ' messages appear in ID order, the second being the one with no car.
        frm.txtSQL.Text = " SELECT ID, PhoneNumber FROM Messages ORDER BY ID "
        frm.btnRefresh.PerformClick()
        Assert.Equal(2, frm.dgPendingParser.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
        Assert.Equal("+639170000099", frm.dgPendingParser.Rows(1).Cells("PhoneNumber").Value)
        mdi.Close()
    End Sub

    <Fact>
    Public Sub TitleCountsTheTimeSinceTheTransporterStarted()
        Reset()
        Dim frm = OpenTransporter()
        ' With a start 2 h 3 min 30 s ago, the title shows " 2h 3m", with a leading space and no
        ' seconds.
        SetField(frm, "dteTimeStarted", Now.AddHours(-2).AddMinutes(-3).AddSeconds(-30))
        Dim before As String = Now.ToLongTimeString
        CallPrivate(frm, "Timer2_Tick", frm.Timer2, EventArgs.Empty)
        Assert.Equal(" 2h 3m", frm.Text)
        ' lblTime may show the second before the tick or the one after it, so both are accepted.
        Assert.Contains(frm.lblTime.Text, {before, Now.ToLongTimeString})
        frm.MdiParent.Close()
    End Sub
End Class
