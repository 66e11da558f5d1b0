Imports qlib

Partial Public Class frmTransport
    Inherits System.Windows.Forms.Form

#Region "PLACE NAME"

    ''' <summary>
    ''' Finds the nearest stored geocoded place to the given coordinates and returns it as an 8-slot
    ''' array: street, barangay, city, source tag, city id, barangay id, street id and distance. It
    ''' returns Nothing when no row qualifies or the query fails before any row is read. The third
    ''' parameter is not used by the query.
    ''' </summary>
    Private Function GetPlaceinDB_Unnamed(strLatitude As String, strLongitude As String, _strPlaceType As String)
        Dim sSQL As String
        ' This allocation is discarded at the assignment to Nothing further down, so callers can
        ' test the result with IsNothing.
        Dim aryPlace(7) As String
        Dim radius As Int32 = 3
        ' Worked example: radius 3 gives 3 / 1000 = 0.003, which is concatenated as text into the
        ' outer WHERE clause as the distance cutoff.
        Dim dist As String = (radius / 1000).ToString
        Try
            sSQL = " "
            ' The inner query computes a haversine great-circle distance for candidates whose
            ' GeocodeLocationDistance is under 0.005 and keeps the 50 nearest. The outer query
            ' then keeps rows under the cutoff with GeoLocationSource 4 and a street and barangay
            ' that are neither empty nor '0', and returns the single nearest.
            sSQL &= " SELECT TOP 1 * FROM ("
            sSQL &= " SELECT TOP 50 StreetID,Street,BarangayID,Barangay,CityID,City,GeoLocationSource, 3956 * 2 * ASIN(SQRT("
            sSQL &= " POWER(SIN(( @Latitude  - abs(dest.latitude)) * pi()/180 / 2), "
            sSQL &= " 2) + COS( @Latitude * pi()/180 ) * COS(abs(dest.latitude) * "
            sSQL &= " pi()/180) * POWER(SIN(( @Longitude  - dest.longitude) * "
            sSQL &= " pi()/180 / 2), 2) )) as distance"
            sSQL &= " FROM vw_gpsGeoCodeLookup dest"
            sSQL &= " WHERE GeocodeLocationDistance < 0.005  "
            sSQL &= " ORDER BY distance"
            sSQL &= " ) AS TMP "
            sSQL &= " WHERE distance < " & dist
            sSQL &= " AND GeoLocationSource = 4 "
            sSQL &= " AND (Street NOT IN ( '' ,'0') AND TMP.Barangay NOT IN ( '' ,'0') AND TMP.Street NOT IN ( '' ,'0'))"
            sSQL &= " ORDER BY distance "
            aryPlace = Nothing
            Using cn As New SqlClient.SqlConnection(ConnectionStringMSQL)
                Using cmd As New SqlClient.SqlCommand(sSQL, cn)
                    cmd.Parameters.AddWithValue("@Latitude", strLatitude)
                    cmd.Parameters.AddWithValue("@Longitude", strLongitude)
                    cmd.Connection.Open()

                    ' TOP 1 in the outer query means the loop body runs at most once, so the array
                    ' holds that one row.
                    Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader
                        If dr.HasRows Then
                            ' The array is allocated only when a row exists, so an empty result
                            ' leaves aryPlace as Nothing.
                            ReDim aryPlace(7)
                        End If

                        While dr.Read
                            If (dr("Barangay").ToString.ToUpper = "PHILIPPINES" Or dr("City").ToString.ToUpper = "PHILIPPINES") Then Exit While
                            aryPlace(0) = dr("Street")
                            aryPlace(1) = dr("Barangay")
                            aryPlace(2) = dr("City")
                            ' The source tag is built from the radius. For example, radius 3
                            ' becomes "03" after left-padding and taking the right two characters,
                            ' giving "DB03".
                            aryPlace(3) = "DB" & Strings.Right("0" & CInt(Int(radius.ToString)), 2)
                            aryPlace(4) = dr("CityID")
                            aryPlace(5) = dr("BarangayID")
                            aryPlace(6) = dr("StreetID")
                            aryPlace(7) = dr("Distance").ToString
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' An exception here skips the rest of the reader loop. The function still falls
            ' through to the counter check and returns whatever aryPlace holds at that point.
            AddRow2Grid(Now.ToShortTimeString & "| GetPlaceinDB_Unnamed   " & "|" & intErrorSection.ToString & "  " & ex.Message & "|" & Now.ToString("yyyyMMddHHmmss"), dgErrorLogs)
        End Try
        ' A first row named PHILIPPINES leaves the array without a source, and is not counted.
        If Not IsNothing(aryPlace) AndAlso Not IsNothing(aryPlace(3)) Then
            ' The slot is found by the position of the uppercased source tag, such as "DB03", in
            ' GeoCodeServerAllServerName.
            GeoCodeServerTransactionCounter(Array.IndexOf(GeoCodeServerAllServerName, aryPlace(3).ToUpper)) += 1
        End If
        Return aryPlace
    End Function

    ''' <summary>
    ''' Logs the place to the dgPlaces grid, then sends it by HTTP GET to a per-type endpoint: 1 for
    ''' street, 2 for barangay and 3 for city. It returns the page text, or an empty string for any
    ''' other type or after a caught exception.
    ''' </summary>
    Public Function UploadPlace2WebServer(strID As String, strPlace As String, intPlaceType As Integer)
        Dim PageContents As String = ""
        Try
            Dim sWebSite As String = ""
            Dim sRowDGPlaces As String
            ' Grid row format is id|type|place|timestamp, for example
            ' "15|3|Manila|2024-01-01-09:30 AM".
            sRowDGPlaces = strID & "|" & intPlaceType.ToString & "|" & strPlace & "|" & Now.ToString("yyyy-MM-dd-hh:mm tt")
            AddRow2Grid(sRowDGPlaces, dgPlaces)

            Select Case intPlaceType
                Case 1
                    sWebSite = "http://places.example/upstreet.php?id=" & strID & "&street=" & strPlace
                    ' The id and place are joined into the query string as given, with no encoding
                    ' step in this method.
                    PageContents = GetPageAsString(New Uri(sWebSite))
                Case 2
                    sWebSite = "http://places.example/upbrgy.php?id=" & strID & "&brgy=" & strPlace
                    PageContents = GetPageAsString(New Uri(sWebSite))
                Case 3

                    Dim sIpAddress As String
                    sIpAddress = " http://tracking.example/root/city.php?p=demo"
                    sIpAddress &= "&id=" & strID
                    sIpAddress &= "&city=" & strPlace
                    sWebSite = sIpAddress

                    PageContents = GetPageAsString(New Uri(sWebSite))
                    ' Exit Function here skips the Return statement, so the caller receives the
                    ' function's unassigned return value, Nothing, rather than this page text.
                    If PageContents = "DONT_USE_INTERNET" Then Exit Function

                    If PageContents.ToUpper.Contains("DUPLICATE ENTRY") Then
                    End If
                    If PageContents.ToUpper.Contains("OK") Then
                    End If
            End Select

        Catch ex As Exception
            AddRow2Grid(Now.ToShortTimeString & "|  UploadPlace2WebServer " & "|" & intErrorSection.ToString & "  " & ex.Message & "|" & Now.ToString("yyyyMMddHHmmss"), dgErrorLogs)
        End Try
        Return PageContents
    End Function

    ''' <summary>
    ''' Reverse-geocodes a coordinate through the Bing Maps REST Locations service as XML. It takes
    ''' the city from Bing's place name and the barangay from the local database, and the street
    ''' from either source. It then resolves each name to a database id, creating and uploading any
    ''' city or street not yet known. When returnType is 0 it returns the 8-slot array; otherwise it
    ''' returns the raw response text.
    ''' </summary>
    Public Function GetPlaceByBing(strLat, strLon, returnType)
        Dim aryPlaceName(7) As String
        Dim bingResponse, strBrgy, strPlace, _strStreet, strTemp As String
        Dim iStart, iLen, CityID, iid As Int32
        Dim aryTmp() As String

        ' Once more than 200 requests have been counted, every call returns the empty array. The
        ' counter resets only inside this branch when lblBingDate differs from today, so the call
        ' that resets it still returns empty.
        If intBingCounter > 200 Then
            lblBingCounter.Text = "Exceeded @ " & Now.ToLongDateString & " " & Now.ToLongTimeString
            GetPlaceByBing = aryPlaceName
            If lblBingDate.Text <> Now.ToString("yyyy-MM-dd") Then
                intBingCounter = 0
            End If
            Exit Function
        End If

        ' Assigning the function name sets the value that every Exit Function and the Catch path
        ' return. This is the array created at the declaration, with all slots Nothing, not the
        ' one filled below.
        GetPlaceByBing = aryPlaceName
        If (lblNoInternet.Text.ToUpper = "NO INTERNET") Then Exit Function

        Try
            ' The new array receives the "0" defaults and the results. Only the explicit Return
            ' statements hand it back.
            aryPlaceName = New String(7) {}
            strTemp = "http://dev.virtualearth.net/REST/v1/Locations/" + strLat + "," + strLon + "?o=xml&key=YOUR_BING_MAPS_KEY"
            If chkDontUseInternet.Checked Then
                dontUseInternetRowLine("Bing")
                Exit Function
            End If
            bingResponse = GetPageAsString(New Uri(strTemp))
            aryPlaceName(0) = "0"
            aryPlaceName(1) = "0"
            aryPlaceName(2) = "0"
            ' Slot 3 names the source, and it selects the transaction counter slot after a
            ' successful lookup.
            aryPlaceName(3) = "Bing"
            aryPlaceName(4) = "0"
            aryPlaceName(5) = "0"
            aryPlaceName(6) = "0"
            If bingResponse.Contains("You have exceeded your daily request quota for this API.") Then
                lblGoogleExceed.Text = "BING Daily Limit Exceeded"
                Exit Function
            End If
            If bingResponse <> "0" Then

                ' InStr is 1-based and returns 0 when not found. Because the opening tag is 16
                ' characters long, a result of 16 means the tag is absent.
                iStart = InStr(bingResponse, "<Location><Name>") + 16
                If iStart = 16 Then Exit Function
                iLen = InStr(bingResponse, "</Name>") - iStart
                If iLen < 1 Then Exit Function
                ' Example: "<Location><Name>12 Rizal Ave, Manila, Philippines</Name>" yields "12
                ' Rizal Ave, Manila", with the country suffix then removed.
                strPlace = Mid(bingResponse, iStart, iLen)
                strPlace = strPlace.Replace(", Philippines", "")

                ' Lookup results carry the name in index 0 and its id in index 1.
                ReDim aryTmp(1)
                If strPlace.Contains(",") Then
                    ' The text before the last comma, for example "12 Rizal Ave", is the street.
                    ' If it starts with a digit, the Bing street is replaced by the database's
                    ' nearest street. A place without a comma also takes the database street.
                    _strStreet = Mid(strPlace, 1, InStrRev(strPlace, ",") - 1)
                    If IsNumeric(_strStreet.Substring(0, 1)) And strPlace.Contains(" ") Then
                        _strStreet = Mid(_strStreet, InStrRev(_strStreet, " ") + 1)
                        aryTmp = PlaceLookUpinDB("Street", strLat, strLon)
                        _strStreet = aryTmp(0)
                    End If
                Else
                    aryTmp = PlaceLookUpinDB("Street", strLat, strLon)
                    _strStreet = aryTmp(0)
                End If

                ' The text after the last comma becomes the city, for example "Manila". With no
                ' comma InStrRev gives 0, so the whole string is kept.
                strPlace = Mid(strPlace, InStrRev(strPlace, ",") + 1).Trim

                aryTmp = PlaceLookUpinDB("Barangay", strLat, strLon)
                strBrgy = aryTmp(0)
                aryPlaceName(5) = aryTmp(1)
                ' When the database returns one of these city names as the barangay, that value
                ' becomes the city and the barangay is left blank.
                If strBrgy = "Quezon City" Or strBrgy = "Makati" Or strBrgy = "Manila" Or strBrgy = "Pasig" Or strBrgy = "Malabon City" Or strBrgy = "Navotas City" Or strBrgy = "Caloocan City" Then
                    strPlace = strBrgy
                    strBrgy = ""
                End If

                Dim _strSql As String = ""
                ' The query matches a city either through a correction row in mapPlaceName
                ' (PlaceType 3) or by its exact name. ISNULL sorts correction matches before rows
                ' with no mapping, and cityID is selected first so it is the leading column.
                _strSql &= "      SELECT TOP 1 cityID = B.id, * FROM mapPlaceName A"
                _strSql &= " RIGHT OUTER JOIN libCity B ON B.City = A.CorrectPlaceName "
                _strSql &= " WHERE  A.PlaceType = 3 AND A.WrongPlaceName = '" & strPlace.Replace("'", "''") & "' OR B.City = '" & (strPlace.Replace("'", "''")) & "'"
                _strSql &= " ORDER BY ISNULL(A.id,32767)"

                aryPlaceName(0) = _strStreet
                aryPlaceName(1) = strBrgy
                aryPlaceName(2) = strPlace
                aryPlaceName(4) = QFunctions.GetScalar(_strSql, ConnectionStringMSQL)


                ' For an unknown city, a record is created with source "Bing" and the lookup is
                ' rerun to fill the id. The new id is also sent to the web server as type 3.
                If CStr(aryPlaceName(4)) = "" And strPlace.Length > 0 Then
                    CityID = ModGPS.CreateCommand_SProc_libPlaces(ConnectionStringMSQL, strPlace, "City", "Bing")
                    aryPlaceName(4) = QFunctions.GetScalar(_strSql, ConnectionStringMSQL)
                    UploadPlace2WebServer(CityID, strPlace, 3)
                End If


                ' Apostrophes are removed rather than doubled, so the stored and uploaded street
                ' name also lacks them.
                _strStreet = _strStreet.Replace("'", "")

                ' The UNION adds a direct libStreet match. Ordering by ISNULL puts a real id ahead
                ' of any null StreetID produced by the outer join.
                _strSql = " SELECT * FROM ("
                _strSql &= "      SELECT TOP 1 StreetID = B.id FROM mapPlaceName A"
                _strSql &= " RIGHT OUTER JOIN libStreet B ON B.Street = A.CorrectPlaceName "
                _strSql &= " WHERE  A.PlaceType = 1 AND A.WrongPlaceName = '" & _strStreet & "' OR B.Street = '" & _strStreet & "'"
                _strSql &= "  UNION"
                _strSql &= " SELECT id FROM libStreet WHERE Street = '" & _strStreet & "' "
                _strSql &= " ) AS TMP"
                _strSql &= " ORDER BY ISNULL(TMP.StreetID,32767)"
                aryPlaceName(6) = QFunctions.GetScalar(_strSql, ConnectionStringMSQL)
                If aryPlaceName(6) = "" Then
                    iid = ModGPS.CreateCommand_SProc_libPlaces(ConnectionStringMSQL, _strStreet, "Street", "Bing")
                    UploadPlace2WebServer(iid, _strStreet, 1)
                    aryPlaceName(6) = QFunctions.GetScalar(_strSql, ConnectionStringMSQL)
                End If

                ' Distance is 0 for web results, unlike the database lookup, which reports the
                ' computed distance.
                aryPlaceName(7) = 0
            Else
                aryPlaceName(2) = "Geocode Error"
            End If
            ' This check always passes here because the array was recreated above. Only calls that
            ' reach this point are counted toward the 200 limit.
            If Not IsNothing(aryPlaceName) Then
                GeoCodeServerTransactionCounter(Array.IndexOf(GeoCodeServerAllServerName, aryPlaceName(3).ToUpper)) += 1
                intBingCounter += 1
                lblBingCounter.Text = intBingCounter
            End If
            If returnType = 0 Then Return aryPlaceName
            Return bingResponse
        Catch ex As Exception
            ' After logging, the caller receives the empty array assigned before the Try.
            AddRow2Grid(Now.ToShortTimeString + ("|  getplacebyBing - Lat=" + strLat + " lon=" + strLon) & "|" & intErrorSection.ToString & "  " & ex.Message & "|" & Now.ToString("yyyyMMddHHmmss"), dgErrorLogs)
        End Try
    End Function

    ''' <summary>
    ''' Requests the same Bing Locations URL as GetPlaceByBing and parses the name the same way, but
    ''' takes the street only from Bing's text, leaves the barangay blank and does no counting. The
    ''' return value is never assigned through the function name, so each early Exit Function and a
    ''' caught exception return Nothing.
    ''' </summary>
    Public Function GetPlaceByOpenStreet(strLat, strLon, returnType)
        Dim aryPlaceName(7) As String
        Dim bingResponse, strBrgy, strPlace, _strStreet, strTemp As String
        Dim iStart, iLen As Int32

        Try
            strTemp = "http://dev.virtualearth.net/REST/v1/Locations/" + strLat + "," + strLon + "?o=xml&key=YOUR_BING_MAPS_KEY"
            If chkDontUseInternet.Checked Then
                dontUseInternetRowLine("Openstreet")
                Exit Function
            End If

            bingResponse = GetPageAsString(New Uri(strTemp))
            aryPlaceName(0) = "0"
            aryPlaceName(1) = "0"
            aryPlaceName(2) = "0"
            aryPlaceName(3) = "Bing"
            aryPlaceName(4) = "0"
            aryPlaceName(5) = "0"
            aryPlaceName(6) = "0"
            If bingResponse.Contains("You have exceeded your daily request quota for this API.") Then
                lblGoogleExceed.Text = "BING Daily Limit Exceeded"
                Exit Function
            Else
                ' The quota label is cleared on any response without the quota message, so a later
                ' successful call hides an earlier warning.
                lblGoogleExceed.Text = ""
            End If
            If bingResponse <> "0" Then

                iStart = InStr(bingResponse, "<Location><Name>") + 16
                If iStart = 16 Then Exit Function
                iLen = InStr(bingResponse, "</Name>") - iStart
                If iLen < 1 Then Exit Function
                strPlace = Mid(bingResponse, iStart, iLen)
                strPlace = strPlace.Replace(", Philippines", "")
                If strPlace.Contains(",") Then
                    _strStreet = Mid(strPlace, 1, InStrRev(strPlace, ",") - 1)
                    ' This keeps text up to and including the last space. Example: "12 Rizal Ave"
                    ' gives "12 Rizal " with a trailing space, and a single word with no space
                    ' gives "".
                    _strStreet = Mid(_strStreet, 1, InStrRev(_strStreet, " "))
                Else
                    _strStreet = "0"
                End If
                strPlace = Mid(strPlace, InStrRev(strPlace, ",") + 1).Trim
                strBrgy = ""


                If strBrgy = "Quezon City" Or strBrgy = "Makati" Or strBrgy = "Manila" Or strBrgy = "Pasig" Or strBrgy = "Malabon City" Or strBrgy = "Navotas City" Or strBrgy = "Caloocan City" Then
                    strPlace = strBrgy
                    strBrgy = ""
                End If

                Dim _strSql As String = "      SELECT TOP 1 cityID = B.id, * FROM mapPlaceName A"
                _strSql &= " RIGHT OUTER JOIN libCity B ON B.City = A.CorrectPlaceName "
                _strSql &= " WHERE  A.PlaceType = 3 AND A.WrongPlaceName = '" & strPlace.Replace("'", "''") & "' OR B.City = '" & (strPlace.Replace("'", "''")) & "'"
                _strSql &= " ORDER BY ISNULL(A.id,32767)"

                aryPlaceName(0) = _strStreet
                aryPlaceName(1) = strBrgy
                aryPlaceName(2) = strPlace
                aryPlaceName(4) = QFunctions.GetScalar(_strSql, ConnectionStringMSQL)
                If CStr(aryPlaceName(4)) = "" And strPlace.Length > 0 Then
                    ' Unknown cities are inserted straight into libCITY and are not uploaded to
                    ' the web server.
                    QFunctions.CreateCommand("INSERT INTO libCITY (City) Values ('" & strPlace.Replace("'", "''") & "' )", ConnectionStringMSQL)
                    aryPlaceName(4) = QFunctions.GetScalar(_strSql, ConnectionStringMSQL)
                End If

                _strSql = " SELECT * FROM ("
                _strSql &= "      SELECT TOP 1 BarangayID = B.id FROM mapPlaceName A"
                _strSql &= " RIGHT OUTER JOIN libBarangay B ON B.Barangay = A.CorrectPlaceName "
                _strSql &= " WHERE  A.PlaceType = 2 AND A.WrongPlaceName = '" & strBrgy & "' OR B.Barangay = '" & strBrgy & "'"
                _strSql &= "  UNION"
                _strSql &= " SELECT id FROM libBarangay WHERE Barangay = '" & strBrgy & "' "
                _strSql &= " ) AS TMP"
                _strSql &= " ORDER BY ISNULL(BarangayID,32767)"
                aryPlaceName(5) = QFunctions.GetScalar(_strSql, ConnectionStringMSQL)
                ' The id returned by the creation call is discarded, and slot 5 is not read again,
                ' so it stays empty for this call.
                If aryPlaceName(5) = "" Then
                    Dim i As Int32 = ModGPS.CreateCommand_SProc_libPlaces(ConnectionStringMSQL, strBrgy, "Barangay", "OpenStreet")
                End If


                _strStreet = _strStreet.Replace("'", "")


                _strSql = " SELECT * FROM ("
                _strSql &= "      SELECT TOP 1 StreetID = B.id FROM mapPlaceName A"
                _strSql &= " RIGHT OUTER JOIN libStreet B ON B.Street = A.CorrectPlaceName "
                _strSql &= " WHERE  A.PlaceType = 1 AND A.WrongPlaceName = '" & _strStreet & "' OR B.Street = '" & _strStreet & "'"
                _strSql &= "  UNION"
                _strSql &= " SELECT id FROM libStreet WHERE Street = '" & _strStreet & "' "
                _strSql &= " ) AS TMP"
                _strSql &= " ORDER BY ISNULL(TMP.StreetID,32767)"
                aryPlaceName(6) = QFunctions.GetScalar(_strSql, ConnectionStringMSQL)
                If aryPlaceName(6) = "" Then
                    Dim iid As Int32
                    iid = ModGPS.CreateCommand_SProc_libPlaces(ConnectionStringMSQL, _strStreet, "Street", "OpenStreet")
                    UploadPlace2WebServer(iid, _strStreet, 1)
                    aryPlaceName(6) = QFunctions.GetScalar(_strSql, ConnectionStringMSQL)
                End If
                aryPlaceName(7) = 0
            Else
                ' A response of exactly "0" returns the default array with this marker in the city
                ' slot.
                aryPlaceName(2) = "Google Error"
            End If
            If returnType = 0 Then Return aryPlaceName
            Return bingResponse
        Catch ex As Exception
            AddRow2Grid(Now.ToShortTimeString + ("|  getplacebyopenstreet - Lat=" + strLat + " lon=" + strLon) & "|" & intErrorSection.ToString & "  " & ex.Message & "|" & Now.ToString("yyyyMMddHHmmss"), dgErrorLogs)
        End Try
    End Function

#End Region
End Class
