' Turns GPS coordinates into street, barangay and city names by querying geocode lookup tables on
' SQL Server and ranking candidate rows by a great-circle distance computed inside the SQL.
' FindthegpsGeoCodeLookUpTable picks which latitude-banded tables to union, using the arrays
' filled at load. Both GetPlaceinDB overloads and PlaceLookUpinDB embed that union as the derived
' table "dest" and return a string array. The GetPlaceinDB overloads also bump a per-server
' counter keyed by the tag in element 3. Failures in these lookups are written as rows into
' dgErrorLogs instead of being rethrown, and the Load handler restores today's request counters
' and settings and starts Timer1, which runs the parser on BackgroundWorker1.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports System.Net.Mail
Imports System.Net.TcpClient
Imports System.IO.StreamReader
Imports System.IO.Ports
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class frmTransport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Always uses the dispersed tables and ConnectionStringMSQL, with the radius taken from
    ''' nudMetersNear. Returns Nothing when no row qualifies or the query fails; otherwise returns 8
    ''' strings: street, barangay, city, source tag, city ID, barangay ID, street ID and distance.
    ''' </summary>
    Private Function GetPlaceinDB(ByVal strLatitude As String, ByVal strLongitude As String)
        Dim strDistance As String
        Dim strAddresses(7) As String
        'GET THE DISTANCE
        strDistance = (nudMetersNear.Value / 1000).ToString
        Dim strSql As String = ""
        Dim strGPSDynamic As String
        ' Builds the union of the lookup tables whose latitude band surrounds this point, so the
        ' query scans only neighbouring bands.
        strGPSDynamic = FindthegpsGeoCodeLookUpTable(_strLatitude:=strLatitude)
        Try
            strSql = " "
            strSql &= " SELECT TOP 1 * FROM ("
            ' The inner query keeps the 50 nearest rows. The expression is the haversine formula,
            ' 2·R·asin(sqrt(sin²(Δlat/2) + cos(lat1)·cos(lat2)·sin²(Δlon/2))), with R = 3956 and
            ' degrees turned into radians by pi()/180. The stored latitude is passed through abs()
            ' first.
            strSql &= " SELECT TOP 50  StreetID,Street,BarangayID,Barangay,CityID,City,  3956 * 2 * ASIN(SQRT("
            strSql &= " POWER(SIN(( @Latitude  - abs(dest.latitude)) * pi()/180 / 2), "
            strSql &= " 2) + COS( @Latitude * pi()/180 ) * COS(abs(dest.latitude) * "
            strSql &= " pi()/180) * POWER(SIN(( @Longitude  - dest.longitude) * "
            strSql &= " pi()/180 / 2), 2) )) as distance"
            strSql &= " FROM (" & strGPSDynamic & ") dest "
            ' Only lookup rows whose own GeocodeLocationDistance is below 0.005 are candidates at
            ' all.
            strSql &= " WHERE GeocodeLocationDistance < 0.005  "
            strSql &= " ORDER BY Distance "
            strSql &= " ) AS TMP "
            strSql &= " WHERE distance < " & strDistance
            ' The outer query drops rows whose city, barangay or street is blank or '0', so the
            ' single row returned is the nearest fully named place within the radius.
            strSql &= " AND (City NOT IN ( '' ,'0') AND TMP.Barangay NOT IN ( '' ,'0') AND TMP.Street NOT IN ( '' ,'0'))"
            strSql &= " ORDER BY distance  "

            ' Reset to Nothing so that an empty result or a caught exception both return Nothing;
            ' callers must test for that before indexing.
            strAddresses = Nothing
            Using cnAddress As New SqlConnection(ConnectionStringMSQL)
                Using cmdaddress As New SqlCommand(strSql, cnAddress)
                    With cmdaddress
                        .Parameters.AddWithValue("@Latitude", strLatitude)
                        .Parameters.AddWithValue("@Longitude", strLongitude)
                        .Connection.Open()
                        Using drAddress As SqlDataReader = .ExecuteReader
                            If drAddress.HasRows Then
                                ' The array is allocated only when rows exist. With TOP 1 the loop
                                ' below runs at most once.
                                strAddresses = New String(7) {}
                            End If
                            While drAddress.Read
                                strAddresses(0) = drAddress("Street")
                                ' A name equal to "PHILIPPINES" (any case) is a country-level
                                ' value, so it is blanked here and its ID is set to 0 in elements
                                ' 4–6.
                                strAddresses(1) = IIf(drAddress("Barangay").ToString.ToUpper = "PHILIPPINES", "", drAddress("Barangay"))
                                strAddresses(2) = IIf(drAddress("City").ToString.ToUpper = "PHILIPPINES", "", drAddress("City"))
                                ' "DB" marks the result as coming from the database; it is also
                                ' the key used for the transaction counter below.
                                strAddresses(3) = "DB"
                                strAddresses(4) = IIf(drAddress("City").ToString.ToUpper = "PHILIPPINES", 0, drAddress("CityID"))
                                strAddresses(5) = IIf(drAddress("Barangay").ToString.ToUpper = "PHILIPPINES", 0, drAddress("BarangayID"))
                                strAddresses(6) = IIf(drAddress("Street").ToString.ToUpper = "PHILIPPINES", 0, drAddress("StreetID"))
                                strAddresses(7) = drAddress("Distance").ToString
                            End While
                        End Using
                    End With
                End Using
            End Using
        Catch ex As Exception
            ' Error rows have the form short time | method | error section | message |
            ' yyyyMMddHHmmss timestamp.
            Dim strError As String = Now.ToShortTimeString
            'STATUS 
            strError &= "| GetPlaceinDB(lat,lon) "
            strError &= "|" & intErrorSection.ToString & "  " & ex.Message
            strError &= "|" & Now.ToString("yyyyMMddHHmmss")
            AddRow2Grid(strError, dgErrorLogs)
        End Try

        If Not IsNothing(strAddresses) Then

            ' Array.IndexOf returns -1 when the upper-cased tag is not in
            ' GeoCodeServerAllServerName, so that list must contain "DB" for this increment to
            ' find a slot.
            GeoCodeServerTransactionCounter(Array.IndexOf(GeoCodeServerAllServerName, strAddresses(3).ToUpper())) += 1
        End If

        Return strAddresses
    End Function
    ''' <summary>
    ''' Walks arrDouble_Latitude in order and stops at the first boundary that is not below the
    ''' latitude. It returns that band's table and its neighbours as a UNION. Example with
    ''' boundaries {10,12,14,16} and tables {A,B,C,D}: latitude 13 stops at i=2 and gives B UNION C
    ''' UNION D; latitude 5 gives A UNION B; latitude 20 reaches the last index and gives C UNION D.
    ''' An empty array returns "". The index arithmetic needs at least two entries.
    ''' </summary>
    Private Function FindthegpsGeoCodeLookUpTable(ByVal _strLatitude As String) As String
        Dim myString As String = ""
        Dim intFrom As Integer = 0
        FindthegpsGeoCodeLookUpTable = ""
        Dim i As Integer
        'FOR Table search
        For i = intFrom To arrDouble_Latitude.Length - 1
            ' CDbl parses with the current culture and throws on non-numeric input. This method
            ' has no Try, so the exception reaches the caller.
            If CDbl(_strLatitude) > arrDouble_Latitude(i) Then
                If i = arrDouble_Latitude.Length - 1 Then
                    ' Chr(13) only separates the lines of the SQL text. UNION, rather than UNION
                    ' ALL, also removes identical rows that appear in two tables.
                    myString = " SELECT * FROM " & arrStr_TableName(i - 1) & " UNION" & Chr(13)
                    myString &= " SELECT * FROM " & arrStr_TableName(i)
                Else
                    ' Continue For skips the Exit For below, so the search moves to the next
                    ' boundary.
                    Continue For
                End If
            Else
                If i = 0 Then
                    myString = " SELECT * FROM " & arrStr_TableName(i) & " UNION" & Chr(13)
                    myString &= " SELECT * FROM " & arrStr_TableName(i + 1)
                ElseIf i = arrDouble_Latitude.Length - 1 Then
                    myString = " SELECT * FROM " & arrStr_TableName(i - 1) & " UNION" & Chr(13)
                    myString &= " SELECT * FROM " & arrStr_TableName(i)
                Else
                    myString = " SELECT * FROM " & arrStr_TableName(i - 1) & " UNION" & Chr(13)
                    myString &= " SELECT * FROM " & arrStr_TableName(i) & " UNION" & Chr(13)
                    myString &= " SELECT * FROM " & arrStr_TableName(i + 1)
                End If
            End If
            Exit For
        Next
        FindthegpsGeoCodeLookUpTable = myString
    End Function
    ''' <summary>
    ''' Same lookup as the two-argument overload, but the radius is given in meters. The checkboxes
    ''' choose between the banded union and the single gpsGeoCodeLookup table, and between the local
    ''' and server connection strings.
    ''' </summary>
    Private Function GetPlaceinDB(ByVal strLatitude As String, ByVal strLongitude As String, ByVal _intDistance As Double)
        Dim strDistance As String
        '' GET THE DISTANCE
        strDistance = (_intDistance / 1000).ToString
        Dim strGPSDynamic As String
        Dim strSql As String = ""
        Dim strAddresses(7) As String
        ' strGPSDynamic is assigned only under this condition and is read only under the same
        ' condition below, so the two checks must stay in step.
        If chkDispersedGeoCodeTables.Checked = True Then
            strGPSDynamic = FindthegpsGeoCodeLookUpTable(_strLatitude:=strLatitude)
        End If
        Try
            strSql = " "
            strSql &= " SELECT TOP 1 * FROM ("
            strSql &= " SELECT  TOP 50 StreetID,Street,BarangayID,Barangay,CityID,City, 3956 * 2 * ASIN(SQRT("
            strSql &= " POWER(SIN(( @Latitude  - abs(dest.latitude)) * pi()/180 / 2), "
            strSql &= " 2) + COS( @Latitude * pi()/180 ) * COS(abs(dest.latitude) * "
            strSql &= " pi()/180) * POWER(SIN(( @Longitude  - dest.longitude) * "
            strSql &= " pi()/180 / 2), 2) )) as distance"
            If chkDispersedGeoCodeTables.Checked = True Then
                strSql &= " FROM (" & strGPSDynamic & ") dest "
            Else
                strSql &= " FROM  gpsGeoCodeLookup  dest "
            End If
            strSql &= " WHERE GeocodeLocationDistance < 0.005  "
            strSql &= " ORDER BY Distance "
            strSql &= " ) AS TMP "
            strSql &= " WHERE distance < " & strDistance
            strSql &= " AND (City NOT IN ( '' ,'0') AND TMP.Barangay NOT IN ( '' ,'0') AND TMP.Street NOT IN ( '' ,'0'))"
            strSql &= " ORDER BY distance "

            strAddresses = Nothing
            Dim cn_string As String
            ' chkLocalDB chooses which database holds the lookup tables; the query text is the
            ' same for both.
            If chkLocalDB.Checked = True Then
                cn_string = ConnectionStringLocalDB
            Else
                cn_string = ConnectionStringMSQL
            End If

            Using cnAddress As New SqlConnection(cn_string)

                Using cmdaddress As New SqlCommand(strSql, cnAddress)

                    With cmdaddress
                        .Parameters.AddWithValue("@Latitude", strLatitude)
                        .Parameters.AddWithValue("@Longitude", strLongitude)
                        .Connection.Open()
                        Using drAddress As SqlDataReader = .ExecuteReader
                            If drAddress.HasRows Then
                                strAddresses = New String(7) {}
                            End If
                            While drAddress.Read
                                strAddresses(0) = drAddress("Street")
                                strAddresses(1) = IIf(drAddress("Barangay").ToString.ToUpper = "PHILIPPINES", "", drAddress("Barangay"))
                                strAddresses(2) = IIf(drAddress("City").ToString.ToUpper = "PHILIPPINES", "", drAddress("City"))
                                ' The tag records the radius as two digits: 50 becomes "050", then
                                ' "50", giving "DB50"; 5 gives "DB05"; 150 gives "0150", then
                                ' "50", also "DB50". Int drops the fraction first, so 12.7 gives
                                ' "DB12".
                                strAddresses(3) = "DB" & Strings.Right("0" & CInt(Int(_intDistance.ToString)), 2)

                                strAddresses(4) = IIf(drAddress("City").ToString.ToUpper = "PHILIPPINES", 0, drAddress("CityID"))
                                strAddresses(5) = IIf(drAddress("Barangay").ToString.ToUpper = "PHILIPPINES", 0, drAddress("BarangayID"))
                                strAddresses(6) = IIf(drAddress("Street").ToString.ToUpper = "PHILIPPINES", 0, drAddress("StreetID"))
                                strAddresses(7) = drAddress("Distance").ToString
                            End While
                        End Using
                    End With
                End Using
            End Using
        Catch ex As Exception
            Dim strError As String = Now.ToShortTimeString
            'STATUS 
            strError &= "| GetPlaceinDB(lat,lon,distance)   "
            strError &= "|" & intErrorSection.ToString & "  " & ex.Message
            strError &= "|" & Now.ToString("yyyyMMddHHmmss")
            AddRow2Grid(strError, dgErrorLogs)
        End Try

        If Not IsNothing(strAddresses) Then
            ' Counts this hit under the radius-specific tag (for example "DB50"), so each such tag
            ' needs its own entry in GeoCodeServerAllServerName.
            GeoCodeServerTransactionCounter(Array.IndexOf(GeoCodeServerAllServerName, strAddresses(3).ToUpper())) += 1
        End If


        Return strAddresses
    End Function
    ''' <summary>
    ''' Returns a two-element array (name, ID) for the requested level: STREET, BARANGAY or CITY. It
    ''' always queries ConnectionStringLocalDB through the banded union. An unknown type leaves
    ''' through Exit Function and returns Nothing. A query with no rows returns the array with both
    ''' elements still Nothing.
    ''' </summary>
    Private Function PlaceLookUpinDB(ByVal _strPlaceType As String, ByVal _strLatitude As String, ByVal _strLongitude As String)
        Dim strAddresses As Object = Nothing
        Dim _strResults(1) As String
        Dim myString As String = ""
        Dim strGPSDynamic As String = FindthegpsGeoCodeLookUpTable(_strLatitude:=_strLatitude)
        Try

            Select Case _strPlaceType.ToUpper
                Case "STREET"
                    myString = "Street, StreetID "
                Case "BARANGAY"
                    myString = "Barangay, BarangayID "
                Case "CITY"
                    myString = "City, CityID "
                Case Else
                    Exit Function
            End Select
            Dim strSql As String
            ' myString supplies the two columns of the outer SELECT, which is why the reader below
            ' reads by position 0 and 1.
            strSql = "   SELECT TOP 1 " & myString & " FROM ( SELECT  TOP 5000 StreetID,Street,BarangayID,Barangay,CityID,City, 3956 * 2 * "
            strSql = strSql & " ASIN(SQRT( POWER(SIN(( " & "@Latitude" & _
                "  - abs(dest.latitude)) * pi()/180 / 2),  2) + COS( " & _
                "@Latitude" & "* pi()/180 ) "
            strSql = strSql & " * COS(abs(dest.latitude) *  pi()/180) * POWER(SIN(( " & "@Longitude" & " - dest.longitude) *  pi()/180 / 2), 2) )) "
            ' Unlike GetPlaceinDB, there is no GeocodeLocationDistance filter here, and up to 5000
            ' candidates are ranked.
            strSql = strSql & " AS distance FROM (" & strGPSDynamic & ")  " & _
                " dest    "
            strSql = strSql & " ORDER BY Distance  ) AS TMP  WHERE  (City NOT IN ( '' ,'0') "
            strSql = strSql & " AND TMP.Barangay NOT IN ( '' ,'0') AND TMP.Street NOT IN ( '' ,'0')) "
            ' The radius is fixed at 5, in the same units as the computed distance, regardless of
            ' the meter setting.
            strSql = strSql & " AND distance < 5 "
            strSql = strSql & " ORDER BY distance "

            Using cnAddress As New SqlConnection(ConnectionStringLocalDB)
                Using cmdaddress As New SqlCommand(strSql, cnAddress)
                    With cmdaddress
                        .Parameters.AddWithValue("@Latitude", _strLatitude)
                        .Parameters.AddWithValue("@Longitude", _strLongitude)
                        .Connection.Open()
                        Using drAddress As SqlDataReader = .ExecuteReader
                            While drAddress.Read
                                _strResults(0) = drAddress(0).ToString
                                _strResults(1) = drAddress(1).ToString
                                ' Exit While keeps only the first row, which is the nearest
                                ' because of the ORDER BY.
                                Exit While
                            End While
                        End Using
                    End With
                End Using
            End Using
        Catch ex As Exception
            'STATUS 
            Dim strError As String = Now.ToShortTimeString
            strError &= "| PlaceLookupInDB   "
            strError &= "|" & intErrorSection.ToString & "  " & ex.Message
            strError &= "|" & Now.ToString("yyyyMMddHHmmss")
            AddRow2Grid(strError, dgErrorLogs)
        End Try

        strAddresses = _strResults
        Return strAddresses
    End Function
    ''' <summary>
    ''' Counts CARS rows with SWITCH = 1 and UserType = 1. The 0 set first is what is returned if
    ''' GetScalar throws.
    ''' </summary>
    Private Function CountCurrentDevices() As Integer
        CountCurrentDevices = 0
        Dim strSQL As String = ""
        strSQL = " SELECT COUNT(*) FROM  CARS WHERE SWITCH = 1 AND UserType = 1 "
        Try
            CountCurrentDevices = GetScalar(strSQL, ConnectionStringMSQL)
        Catch ex As Exception
            'STATUS 
            Dim strError As String = Now.ToShortTimeString
            strError &= "| CountCurrentDevices   "
            strError &= "|" & intErrorSection.ToString & "  " & ex.Message
            strError &= "|" & Now.ToString("yyyyMMddHHmmss")
            AddRow2Grid(strError, dgErrorLogs)
        End Try

    End Function
    ''' <summary>
    ''' Reads the last known address stored on the CARS row for this ID and returns it in the same
    ''' 8-slot layout as GetPlaceinDB. The first four slots default to "0", "0", "0" and "DB". When
    ''' no row exists, slots 4–7 stay Nothing and no counter is incremented.
    ''' </summary>
    Private Function GetPlaceLastKnown(ByVal _intID As Integer, ByVal _strLocation() As String)
        Dim _strResults(7) As String
        Dim myString As String = "0.01"
        Try
            Dim strSql As String
            strSql = " "
            strSql &= " SELECT LastKnownStreet,LastKnownBarangay,LastKnownCity,LastKnownStreetID, LastKnownBarangayID, LastKnownCityID, LastKnownGeoCodeLocationDistance "
            strSql &= "  FROM CARS "
            strSql &= " WHERE ID = " & _intID.ToString
            _strResults(0) = "0"
            _strResults(1) = "0"
            _strResults(2) = "0"
            _strResults(3) = "DB"
            Using cnAddress As New SqlConnection(ConnectionStringMSQL)
                Using cmdaddress As New SqlCommand(strSql, cnAddress)
                    With cmdaddress
                        .Connection.Open()
                        Using drAddress As SqlDataReader = .ExecuteReader
                            ' If more than one row matched, the last row read would win.
                            While drAddress.Read
                                _strResults(0) = drAddress("LastKnownStreet")
                                _strResults(1) = drAddress("LastKnownBarangay")
                                _strResults(2) = drAddress("LastKnownCity")
                                _strResults(4) = drAddress("LastKnownCityID")
                                _strResults(5) = drAddress("LastKnownBarangayID")
                                _strResults(6) = drAddress("LastKnownStreetID")
                                _strResults(7) = drAddress("LastKnownGeoCodeLocationDistance").ToString
                            End While
                        End Using
                    End With
                End Using
            End Using
        Catch ex As Exception
            'STATUS 
            Dim strError As String = Now.ToShortTimeString
            strError &= "| GetPlaceLastKnown   "
            strError &= "|" & intErrorSection.ToString & "  " & ex.Message
            strError &= "|" & Now.ToString("yyyyMMddHHmmss")
            AddRow2Grid(strError, dgErrorLogs)
        End Try


        Return _strResults
    End Function
    ''' <summary>
    ''' Fills in rows of gps whose Street is '0' by calling GetPlacebyYahoo for each row's
    ''' coordinates and writing street, barangay and city back. It runs only when txtErrorMessages
    ''' has text; otherwise it shows a prompt and stops.
    ''' </summary>
    Private Sub PlaceRefresh()
        If txtErrorMessages.Text.Trim.Length = 0 Then
            MsgBox("Target MDB!", , "Empty")
            Exit Sub
        End If
        Dim _intCount As Integer
        Dim strSQL As String = "SELECT id,Latitude,Longitude FROM gps WHERE Street = '0'"
        Using cnaccess As New SqlClient.SqlConnection(ConnectionStringMSQL)
            Using cmdaccess As New SqlClient.SqlCommand(strSQL, cnaccess)
                With cmdaccess
                    .Connection.Open()
                    Using draccess As SqlClient.SqlDataReader = .ExecuteReader
                        While draccess.Read
                            ' Each update is issued while this reader is still open, one statement
                            ' per row.
                            Dim strAddresses() As String = GetPlacebyYahoo(draccess("Latitude").ToString, draccess("Longitude").ToString, 0)
                            ' Single quotes are doubled so names such as O'Brien stay inside the
                            ' SQL string literals.
                            Dim strSQLInsert = "UPDATE gps SET Street = '" & Replace(strAddresses(0), "'", "''") & "', Barangay = '" & Replace(strAddresses(1), "'", "''") & "' , City = '" & Replace(strAddresses(2), "'", "''") & "' " & _
                            "WHERE id = " & draccess("id").ToString
                            CreateCommand(strSQLInsert, ConnectionStringMSQL)
                            _intCount += 1
                        End While
                    End Using
                End With
            End Using
        End Using
        MsgBox(_intCount.ToString & " records Done!")
    End Sub

    ''' <summary>
    ''' Packs the fix into the shared field strGPSData as pipe-separated values; strDir and
    ''' strMessageID are not included. Navigating the WebBrowser makes DocumentCompleted put that
    ''' field into the page and submit it.
    ''' </summary>
    Private Sub UploadGPS2WebServer(ByVal strID As String, ByVal strCarID As String, ByVal strgpsTime As String, ByVal strLat As String, ByVal strLon As String, ByVal strSpeed As String, ByVal strPower As String, ByVal strAcc As String, ByVal strDoor As String, ByVal strDir As String, ByVal strMessageID As String, ByVal strcityID As String, ByVal strBarangayID As String, ByVal strStreetID As String)
        'send to website
        Try
            'UPLOAD to the webserver
            strGPSData = strID.Trim & "|" & strCarID.Trim & "|" & strgpsTime.Replace("/", "-") & "|" & strLat.Trim & "|" & strLon.Trim & "|" & strSpeed.Trim & "|" & strPower.Trim & "|" & strAcc.Trim & "|" & strDoor.Trim & "|" & strcityID.Trim & "|" & strBarangayID.Trim & "|" & strStreetID.Trim
            ' The last two characters of the GPS time act as a number: a time ending "07" gives 7
            ' and triggers a navigation, while "45" does not. A non-numeric ending makes CDbl
            ' throw, and the error is logged below.
            If (CDbl(strgpsTime.Substring(strgpsTime.Length - 2, 2)) >= 0 And CDbl(strgpsTime.Substring(strgpsTime.Length - 2, 2)) <= 12) Then
                Me.WebBrowser.Navigate("http://gps-upload.example/root/gps.php?p=YOUR_UPLOAD_KEY")
                ' DoEvents pumps the message queue so the browser can start loading while this
                ' method is still running.
                Application.DoEvents()
            End If
        Catch ex As Exception
            'STATUS 
            Dim strError As String = Now.ToShortTimeString
            strError &= "| UploadGPS2WebServer   "
            strError &= "|" & intErrorSection.ToString & "  " & ex.Message
            strError &= "|" & Now.ToString("yyyyMMddHHmmss")
            AddRow2Grid(strError, dgErrorLogs)
        End Try

    End Sub
    ''' <summary>
    ''' When the page lacks a "data" element, the payload is appended to txtErrorMessages with an
    ''' HH:mm prefix. Otherwise the payload is written into the element and Submit is clicked.
    ''' </summary>
    Private Sub WebBrowser_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser.DocumentCompleted

        Dim el As HtmlElement = WebBrowser.Document.All("data")
        If (el Is Nothing) Then
            txtErrorMessages.Text &= Now.ToString("HH:mm") & " " & strGPSData & vbCr
        Else
            ' Now to set the element, you can do something like this:
            el.InnerText = strGPSData & vbCr
            ' Submitting loads a page again and fires this handler again with the same strGPSData.
            ' The comparison with strPreviousGPSData stops that second load from posting the same
            ' data twice.
            If strGPSData <> strPreviousGPSData Then
                ' Web Browser submit javascript button by id
                Me.WebBrowser.Document.GetElementById("Submit").InvokeMember("click")
                strPreviousGPSData = strGPSData
            End If

            Application.DoEvents()
        End If

    End Sub
    Private Sub Transport_FromMessagestable2GPStable()
        MDBSourceParser()
    End Sub
    Private Sub btnUpdatePlaces_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdatePlaces.Click
        PlaceRefresh()
    End Sub
    ''' <summary>
    ''' Timer1 fires every second. The IsBusy check skips ticks while the previous run is still
    ''' working, because RunWorkerAsync throws InvalidOperationException on a busy worker.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Not BackgroundWorker1.IsBusy Then
            BackgroundWorker1.RunWorkerAsync()

        End If
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread. Control access from this work is not checked, because Load
    ''' disables cross-thread call checks.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Transport_FromMessagestable2GPStable()
    End Sub

    ''' <summary>
    ''' CountGoogleRequest runs once as the form closes.
    ''' </summary>
    Private Sub frmTransport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        CountGoogleRequest()
    End Sub

    Private Sub frmTransport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Turning off cross-thread checks lets code on BackgroundWorker1 touch controls without
        ' raising InvalidOperationException.
        Control.CheckForIllegalCrossThreadCalls = False
        lblGeoCodeFarmDate.Text = Now.ToString("yyyy-MM-dd")
        ' Today's row is matched by formatting both dates as yyyy-MM-dd. If no row exists, the
        ' result is not numeric and the counter starts at 0.
        Dim obj_Object As Object = GetScalar("  SELECT GeocodeCount FROM GEOCODETRANSACTION WHERE FORMAT(TransactionDate,'yyyy-MM-dd') = FORMAT(GETDATE(),'yyyy-MM-dd') AND Server = 'GEOCODEFARM'", ConnectionStringMSQL)

        If IsNumeric(obj_Object) Then
            intGeoCodeFarmCounter = CInt(obj_Object)
        Else
            intGeoCodeFarmCounter = 0
        End If
        obj_Object = GetScalar("  SELECT GeocodeCount FROM GEOCODETRANSACTION WHERE FORMAT(TransactionDate,'yyyy-MM-dd') = FORMAT(GETDATE(),'yyyy-MM-dd') AND Server = 'BING'", ConnectionStringMSQL)
        If IsNumeric(obj_Object) Then
            intBingCounter = CInt(obj_Object)
        Else
            intBingCounter = 0
        End If

        txtLocalDB.Text = ConnectionStringLocalDB
        txtServerDB.Text = My.Settings.ConnectionString
        lblGeoCodeFarmCounter.Text = intGeoCodeFarmCounter
        lblBingCounter.Text = intBingCounter
        chkLocalDB.Checked = My.Settings.LocalDBGeoCodeTables
        chkDispersedGeoCodeTables.Checked = My.Settings.DispersedGeoCodeTables
        chkYesUseNominatim.Checked = My.Settings.chkYesUseNominatim
        chkActivateAPIkey.Checked = My.Settings.chkActivateAPIkey
        lblDate.Text = Now.ToString("yyyy-MM-dd")
        ' Shows the count of rows with SWITCH = 1 and UserType = 1; it shows 0 if that query
        ' fails.
        lblDeviceCount.Text = CountCurrentDevices()
        nudMetersNear.Value = My.Settings.MetersNear
        ' Setting Enabled starts the timer. Its ticks are handled on the UI thread only after Load
        ' returns, so everything below still runs before the first background run.
        Timer1.Enabled = True
        Timer1.Interval = 1000
        Timer2.Enabled = True
        Timer2.Interval = 1000
        Timer2.Start()

        Createdgv_ErrorLogs()
        Createdgv_Transaction()
        Createdgv_Places()
        ' Fills the latitude boundaries and table names that FindthegpsGeoCodeLookUpTable
        ' searches.
        Save_GeoCodeLookupDisperse_TableList_TO_array()
    End Sub
End Class
