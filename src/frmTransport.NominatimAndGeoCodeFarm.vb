Imports qlib
Imports System.IO.Ports
Imports System.Data.SqlClient
Imports System

Partial Public Class frmTransport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads a Nominatim reverse-geocode XML reply and returns an untyped two-slot array: slot 0
    ''' holds the barangay name and slot 1 holds its ID as text from libBarangay. When the name is
    ''' not yet in the library, the place is also created and uploaded.
    ''' </summary>
    Public Function GetPlaceByNominatimBarangay(_strXML As String)
        Dim strWhole(1) As String
        Dim stringPlaceFound As String, strPhrase As String, strNewPlace As String

        GetPlaceByNominatimBarangay = ""
        ' The label test ignores case. Once the label reads NO INTERNET, this returns strWhole
        ' with both slots still Nothing and skips parsing and the database.
        If lblNoInternet.Text.ToUpper = "NO INTERNET" Then
            '' NO INTERNET if there is no internet like during testing
            GetPlaceByNominatimBarangay = strWhole
        Else
            Dim sqlCmd As String
            Dim strStreet As String, strBarangay As String


            stringPlaceFound = ""

            strBarangay = ""
            strNewPlace = ""
            Try
                ' A reply of exactly "0" is taken as no connection. Setting the label here makes
                ' the later calls to this function and to GetPlaceByNominatimCity and
                ' GetPlaceByGeoCodeFarm skip their work while the label keeps that text; this call
                ' then returns strWhole unfilled.
                If _strXML = "0" Then
                    '' // no Net should skip
                    lblNoInternet.Text = "NO INTERNET"
                    Exit Try

                End If
                stringPlaceFound = ""
                ' The text is cut at the first closing reversegeocode tag. If that tag is missing,
                ' InStr gives 0, Mid returns an empty string, no tag below is found and the name
                ' stays empty, so no place is created.
                strPhrase = Mid(_strXML, 1, InStr(_strXML, "</reversegeocode>"))

                '<hamlet>Payatas Village</hamlet>
                If InStrRev(strPhrase, "</hamlet>") > 0 Then
                    ' InStrRev picks the last hamlet. The three Mid calls work like this: cut just
                    ' past that closing tag, start after the matching opening tag (8 characters),
                    ' then stop before the first closing tag. So "<hamlet>Payatas
                    ' Village</hamlet>" yields "Payatas Village".
                    stringPlaceFound = Mid(strPhrase, 1, InStrRev(strPhrase, "</hamlet>") + 10)
                    stringPlaceFound = Mid(stringPlaceFound, InStrRev(stringPlaceFound, "<hamlet>") + 8)
                    stringPlaceFound = Mid(stringPlaceFound, 1, InStr(stringPlaceFound, "</hamlet>") - 1)
                End If
                strBarangay = stringPlaceFound

                '<village>Don Antonio</village>
                stringPlaceFound = ""
                ' Each later tag overwrites strBarangay only when it gives a non-empty value, so
                ' priority rises in this order: hamlet, village, residential, suburb, then
                ' neighbourhood.
                If InStrRev(strPhrase, "</village>") > 0 Then
                    stringPlaceFound = Mid(strPhrase, 1, InStrRev(strPhrase, "</village>") + 10)
                    stringPlaceFound = Mid(stringPlaceFound, InStrRev(stringPlaceFound, "<village>") + 9)
                    stringPlaceFound = Mid(stringPlaceFound, 1, InStr(stringPlaceFound, "</village>") - 1)
                End If
                If stringPlaceFound <> "" Then
                    strBarangay = stringPlaceFound
                End If

                '<residential>Pasong Tamo</residential>
                stringPlaceFound = ""
                ' The "</residential>" tag is 14 characters, so +13 ends the cut exactly on its
                ' ">". The other tags take one or two extra characters, which the final InStr cut
                ' drops.
                If InStrRev(strPhrase, "</residential>") > 0 Then
                    stringPlaceFound = Mid(strPhrase, 1, InStrRev(strPhrase, "</residential>") + 13)
                    stringPlaceFound = Mid(stringPlaceFound, InStrRev(stringPlaceFound, "<residential>") + 13)
                    stringPlaceFound = Mid(stringPlaceFound, 1, InStr(stringPlaceFound, "</residential>") - 1)
                End If
                If stringPlaceFound <> "" Then
                    strBarangay = stringPlaceFound
                End If

                '<suburb>Helinaland</suburb>
                stringPlaceFound = ""
                If InStrRev(strPhrase, "</suburb>") > 0 Then
                    stringPlaceFound = Mid(strPhrase, 1, InStrRev(strPhrase, "</suburb>") + 9)
                    stringPlaceFound = Mid(stringPlaceFound, InStrRev(stringPlaceFound, "<suburb>") + 8)
                    stringPlaceFound = Mid(stringPlaceFound, 1, InStr(stringPlaceFound, "</suburb>") - 1)
                End If
                If stringPlaceFound <> "" Then
                    strBarangay = stringPlaceFound
                End If

                '<neighbourhood>Halang</neighbourhood>
                stringPlaceFound = ""
                ' A neighbourhood, when present, always wins because it is checked last.
                If InStrRev(strPhrase, "</neighbourhood>") > 0 Then
                    stringPlaceFound = Mid(strPhrase, 1, InStrRev(strPhrase, "</neighbourhood>") + 16)
                    stringPlaceFound = Mid(stringPlaceFound, InStrRev(stringPlaceFound, "<neighbourhood>") + 15)
                    stringPlaceFound = Mid(stringPlaceFound, 1, InStr(stringPlaceFound, "</neighbourhood>") - 1)
                End If
                If stringPlaceFound <> "" Then
                    strBarangay = stringPlaceFound
                End If

                ' Apostrophes become spaces in both the returned name and the text placed into the
                ' SQL below.
                strBarangay = strBarangay.Replace("'", " ")
                strWhole(0) = strBarangay

                strNewPlace = strBarangay
                strStreet = ""

                strNewPlace = strNewPlace.Replace("'", "")

                ' The inner query looks the name up either as a known wrong spelling that maps to
                ' a barangay or as a barangay name itself. The UNION adds a direct match on
                ' libBarangay.
                sqlCmd = " SELECT * FROM ("
                sqlCmd &= "      SELECT TOP 1 BarangayID = B.id FROM mapPlaceName A"
                sqlCmd &= " RIGHT OUTER JOIN libBarangay B ON B.Barangay = A.CorrectPlaceName "
                ' AND binds tighter than OR, so this reads as (PlaceType 2 and wrong name matches)
                ' or barangay name matches.
                sqlCmd &= " WHERE  A.PlaceType = 2 AND A.WrongPlaceName = '" & strNewPlace & "' OR B.Barangay = '" & strNewPlace & "'"
                sqlCmd &= "  UNION"
                sqlCmd &= " SELECT id FROM libBarangay WHERE Barangay = '" & strNewPlace & "' "
                sqlCmd &= " ) AS TMP"
                ' ISNULL pushes a NULL id from the outer join behind every real id in the
                ' ordering.
                sqlCmd &= " ORDER BY ISNULL(BarangayID,32767)"
                strWhole(1) = QFunctions.GetScalar(sqlCmd, ConnectionStringMSQL)

                ' In Visual Basic, Nothing compares equal to "", so a lookup with no result also
                ' lands here. The 2 passed to the upload is the same barangay place type used in
                ' the query.
                If strWhole(1) = "" And strNewPlace.Length > 0 Then '' Create New Place here
                    Dim intLibraryRetValue As Integer
                    intLibraryRetValue = ModGPS.CreateCommand_SProc_libPlaces(ConnectionStringMSQL, strNewPlace, "Barangay", "Nominatim")
                    Call UploadPlace2WebServer(intLibraryRetValue, strNewPlace, 2)
                    ' The lookup runs again after creation, so slot 1 holds the ID as the table
                    ' now returns it.
                    strWhole(1) = QFunctions.GetScalar(sqlCmd, ConnectionStringMSQL)
                End If

            Catch ex As Exception
                ' Errors are written as pipe-separated text into dgErrorLogs, in the same way as
                ' the other handlers, and slot 1 keeps whatever it held when the error came.
                Dim strExString As String = Now.ToShortTimeString & "| GetPlaceByNominatimBarangay -  " & strNewPlace
                strExString = strExString & "|" & intErrorSection.ToString & "  " & ex.Message
                AddRow2Grid(strExString & "|" & Now.ToString("yyyyMMddHHmmss"), dgErrorLogs)
            End Try

            ' Both the normal path and the error path return the same array, filled as far as
            ' parsing got.
            GetPlaceByNominatimBarangay = strWhole
        End If ''End If on No Internet


    End Function
    ''' <summary>
    ''' Downloads the Nominatim reverse-geocode reply for one coordinate as raw XML text for the
    ''' GetPlaceByNominatim parsers.
    ''' </summary>
    Private Function GetNominatimXML(strLat, strLon) As String
        Dim xmlDoc As String
        Try
            ' addressdetails=1 asks Nominatim for the address breakdown whose hamlet, village,
            ' suburb, city and county tags the parsers read.
            Dim strURL As String = "http://nominatim.openstreetmap.org/reverse?format=xml&lat=" + strLat + "&lon=" + strLon + "&zoom=18&addressdetails=1"
            ' With the offline box ticked, the function exits before downloading and returns
            ' Nothing.
            If chkDontUseInternet.Checked = True Then
                dontUseInternetRowLine("Nominatim")
                Exit Function
            End If
            xmlDoc = ModGPS.GetPageAsString(New Uri(strURL))

        Catch ex As Exception
            Dim strExString As String = Now.ToShortTimeString
            strExString += "| GetNominatimXML - Lat=" + strLat
            strExString = strExString & "|" & intErrorSection.ToString & "  " & ex.Message
            AddRow2Grid(strExString & "|" & Now.ToString("yyyyMMddHHmmss"), dgErrorLogs)

        End Try

        ' If the download throws, the error is logged and xmlDoc is returned still unset.
        GetNominatimXML = xmlDoc

    End Function

    ''' <summary>
    ''' Works like GetPlaceByNominatimBarangay but for the city. One difference: when the label
    ''' already reads NO INTERNET, it returns Nothing instead of an empty array.
    ''' </summary>
    Public Function GetPlaceByNominatimCity(_strXML As String)
        Dim strWhole(1) As String
        Dim stringPlaceFound As String, strPhrase As String, strNewPlace As String
        Dim strLocationType As String


        GetPlaceByNominatimCity = ""
        If lblNoInternet.Text.ToUpper = "NO INTERNET" Then
            '' NO INTERNET if there is no internet like during testing
            GetPlaceByNominatimCity = Nothing
        Else
            Dim sqlCmd As String
            Dim strStreet As String, strCity As String

            stringPlaceFound = ""

            strCity = ""
            strNewPlace = ""
            Try
                If _strXML = "0" Then
                    '' // no Net should skip
                    lblNoInternet.Text = "NO INTERNET"
                    Exit Try

                End If
                stringPlaceFound = ""
                strPhrase = Mid(_strXML, 1, InStr(_strXML, "</reversegeocode>"))

                '<county>Caloocan City</county>
                strLocationType = "county"
                If InStrRev(strPhrase, "</" & strLocationType & ">") > 0 Then
                    ' The closing tag is the name length plus 3 characters, and the opening tag is
                    ' the name length plus 2. For "city", the cut starts 6 characters after
                    ' "<city>", so "<city>Caloocan City</city>" yields "Caloocan City".
                    stringPlaceFound = Mid(strPhrase, 1, InStrRev(strPhrase, "</" & strLocationType & ">") + strLocationType.Length + 3 + 1)
                    stringPlaceFound = Mid(stringPlaceFound, InStrRev(stringPlaceFound, "<" & strLocationType & ">") + strLocationType.Length + 2)
                    stringPlaceFound = Mid(stringPlaceFound, 1, InStr(stringPlaceFound, "</" & strLocationType & ">") - 1)

                End If
                ' The county is kept only as a fallback, because any non-empty city found next
                ' replaces it.
                strCity = stringPlaceFound


                '<city>Caloocan City</city>
                stringPlaceFound = ""
                strLocationType = "city"
                If InStrRev(strPhrase, "</" & strLocationType & ">") > 0 Then
                    stringPlaceFound = Mid(strPhrase, 1, InStrRev(strPhrase, "</" & strLocationType & ">") + strLocationType.Length + 3 + 1)
                    stringPlaceFound = Mid(stringPlaceFound, InStrRev(stringPlaceFound, "<" & strLocationType & ">") + strLocationType.Length + 2)
                    stringPlaceFound = Mid(stringPlaceFound, 1, InStr(stringPlaceFound, "</" & strLocationType & ">") - 1)
                Else
                    ' Without a city tag, the phrase is searched for "QUEZON CITY" ignoring case,
                    ' and that name is used if found.
                    If InStrRev(strPhrase.ToUpper, "QUEZON CITY") > 0 Then
                        'special case when there is no City Name on XML
                        stringPlaceFound = "Quezon City"
                    Else
                        stringPlaceFound = ""
                    End If

                End If

                If stringPlaceFound <> "" Then
                    strCity = stringPlaceFound
                End If


                strCity = strCity.Replace("'", " ")
                strWhole(0) = strCity
                strNewPlace = strCity
                strStreet = ""

                strNewPlace = strNewPlace.Replace("'", "")

                sqlCmd = " SELECT * FROM ("
                sqlCmd &= "      SELECT TOP 1 CityID = B.id FROM mapPlaceName A"
                sqlCmd &= " RIGHT OUTER JOIN libCity B ON B.City = A.CorrectPlaceName "
                ' Place type 3 is the city type and matches the 3 passed to UploadPlace2WebServer
                ' below.
                sqlCmd &= " WHERE  A.PlaceType = 3 AND A.WrongPlaceName = '" & strNewPlace & "' OR B.City = '" & strNewPlace & "'"
                sqlCmd &= "  UNION"
                sqlCmd &= " SELECT id FROM libCity WHERE City = '" & strNewPlace & "' "
                sqlCmd &= " ) AS TMP"
                sqlCmd &= " ORDER BY ISNULL(CityID,32767)"
                strWhole(1) = QFunctions.GetScalar(sqlCmd, ConnectionStringMSQL)

                ' As with barangays, a missing or empty lookup result creates the city, uploads it
                ' and looks it up again, but only when a city name was found.
                If strWhole(1) = "" And strNewPlace.Length > 0 Then '' Create New Place here
                    Dim intLibraryRetValue As Integer
                    intLibraryRetValue = ModGPS.CreateCommand_SProc_libPlaces(ConnectionStringMSQL, strNewPlace, "City", "Nominatim")
                    Call UploadPlace2WebServer(intLibraryRetValue, strNewPlace, 3)
                    strWhole(1) = QFunctions.GetScalar(sqlCmd, ConnectionStringMSQL)
                End If

            Catch ex As Exception
                Dim strExString As String = Now.ToShortTimeString & "| GetPlaceByNominatimCity - " & strNewPlace
                strExString = strExString & "|" & intErrorSection.ToString & "  " & ex.Message
                AddRow2Grid(strExString & "|" & Now.ToString("yyyyMMddHHmmss"), dgErrorLogs)

            End Try

            GetPlaceByNominatimCity = strWhole
        End If ''End If on No Internet

    End Function


    ''' <summary>
    ''' Reverse-geocodes through GeoCodeFarm. When returnType is 0 it returns an eight-slot array of
    ''' names and IDs; any other value returns the raw XML. Each reply it parses raises
    ''' intGeoCodeFarmCounter and this server's slot in GeoCodeServerTransactionCounter, which
    ''' GeoCodeTransaction later adds to the database and clears.
    ''' </summary>
    Public Function GetPlaceByGeoCodeFarm(strLat, strLon, returnType)


        Dim xmlDoc As String
        ' Requests go ahead while the counter is 200 or less. At 200 a request still runs and the
        ' counter becomes 201, so the next call is refused and returns Nothing.
        If intGeoCodeFarmCounter > (200) Then
            lblGeoCodeFarmCounter.Text = "Exceeded @ " & Now.ToLongDateString & " " & Now.ToLongTimeString & "  ; " & intGeoCodeFarmCounter.ToString '' after 200/day update counter
            GetPlaceByGeoCodeFarm = Nothing
            ' The counter is reset only when the date label differs from today. The resetting call
            ' itself still returns Nothing, and only the next call reaches the server.
            If lblGeoCodeFarmDate.Text <> Now.ToString("yyyy-MM-dd") Then
                intGeoCodeFarmCounter = 0
            End If

            Exit Function
        End If

        GetPlaceByGeoCodeFarm = Nothing
        ' Returning here, and at the offline and ACCESS_DENIED exits below, leaves the array
        ' unset, so these calls are not counted.
        If lblNoInternet.Text.ToUpper = "NO INTERNET" Then
            '' NO INTERNET if there is no internet like during testing
            Exit Function
        End If

        Dim strStreet As String = ""
        Dim strBarangay As String = ""
        Dim strCompleteAddress As String = ""
        Dim strCity As String = ""
        Dim strAddress() As String

        Dim GeoCodeFarmPlace() As String
        Try
            ' count=1 asks for a single result, which is the one parsed below.
            Dim strURL As String = "https://www.geocode.farm/v3/xml/reverse/?lat=" + strLat + "&lon=" + strLon + "&country=us&lang=en&count=1"
            If chkDontUseInternet.Checked = True Then
                dontUseInternetRowLine("GeoCodeFarm")
                Exit Function
            End If

            xmlDoc = ModGPS.GetPageAsString(New Uri(strURL))

            ' An ACCESS_DENIED reply exits before the array exists, so the caller gets Nothing
            ' whatever returnType is, and neither counter moves.
            If xmlDoc.Contains("ACCESS_DENIED") Then
                '' Exceed ACCESS of 200 per day
                '<message>ACCESS_DENIED</message>
                lblGeoCodeFarmCounter.Text = "Exceeded @ " & Now.ToLongDateString & " " & Now.ToLongTimeString & " on " & intGeoCodeFarmCounter.ToString & " queries "
                Exit Function
            End If

            ' strAddress starts with one element, so the tag-reading branch below runs unless a
            ' formatted address splits into at least three parts.
            ReDim strAddress(0)
            '' didn't get internete so just pick the first place name on the pending list
            If xmlDoc = "0" Then lblNoInternet.Text = "NO INTERNET" : Exit Try

            '' this function will always reply with a 7 slot array names, this is the single Updated Array produced by THIS function 
            '' 0 = Street Name
            '' 1 = Barangay Name
            '' 2 = City Name
            '' 3 = WebServer Name (either Google, Nominatim, Bnntech, GeoCodeFarm) Mainly this is used to Load the Server's Response Counters
            '' 4 = City  ID
            '' 5 = Barangay ID
            '' 6 = Street ID

            ReDim GeoCodeFarmPlace(7)
            ' Upper bound 7 gives eight slots, 0 to 7. Names and IDs default to "0", and slot 3
            ' names the server, which is later used to find its counter.
            GeoCodeFarmPlace(0) = "0" : GeoCodeFarmPlace(1) = "0" : GeoCodeFarmPlace(2) = "0" : GeoCodeFarmPlace(3) = "GeoCodeFarm"
            GeoCodeFarmPlace(4) = "0" : GeoCodeFarmPlace(5) = "0" : GeoCodeFarmPlace(6) = "0"

            ' On ZERO_RESULTS the names and IDs stay "0" and only slot 2 is changed, yet the reply
            ' is still counted.
            If InStr(xmlDoc, "<status>ZERO_RESULTS</status>") = 0 Then ''<type>administrative_area_level_1</type> <type>administrative_area_level_2</type> <type>locality</type>

                ''  2 Types of Answers
                '' First Type --------------------------------------------------------------
                '' <formatted_address></formatted_address>
                '' Second Type --------------------------------------------------------------
                '' <countries> <country> <regions> <region> <districts> <district> with <code> and <name>
                Dim strPhrase As String
                Dim strFormattedAddress As String
                ' If "</ADDRESS>" is missing, this phrase is empty, so neither the formatted
                ' address nor the tags are found and the database fallbacks supply street and
                ' barangay.
                strPhrase = Mid(xmlDoc, 1, InStr(xmlDoc, "</ADDRESS>"))
                If InStrRev(strPhrase, "<formatted_address>") > 0 Then

                    ' The text between the last formatted_address tags (the opening tag is 19
                    ' characters) is split on commas. For "A St, B, C City, Region", street is "A
                    ' St", barangay "B" and city "C City"; parts after the third are ignored.
                    strFormattedAddress = Mid(strPhrase, 1, InStrRev(strPhrase, "</formatted_address>") - 1)
                    strFormattedAddress = Mid(strFormattedAddress, InStrRev(strFormattedAddress, "<formatted_address>") + 19)
                    strAddress = Split(strFormattedAddress, ",")
                    ' A shorter address is read from its tags below.
                    If strAddress.Length >= 3 Then
                        strStreet = strAddress(0).TrimStart
                        strBarangay = strAddress(1).TrimStart
                        strCity = strAddress(2).TrimStart
                    End If

                End If
                Dim varResult(1) As String
                ' This branch runs only when the formatted address gave fewer than three parts or
                ' was absent.
                If strAddress.Length < 3 Then
                    '' the format V3 of GeocodeFarm has TWO formats
                    '' The first format is the ABOVE V3 format
                    '' but sometime, GeoCodeFarm gives a BAD XML Format / a slightly different XML date format

                    If InStrRev(strPhrase, "<street_name>") > 0 Then
                        strStreet = Mid(strPhrase, 1, InStrRev(strPhrase, "</street_name>") - 1)
                        strStreet = Mid(strStreet, InStrRev(strStreet, "<street_name>") + 13)
                    Else
                        ' With no street tag, the first element of the database lookup near this
                        ' coordinate becomes the street name.
                        varResult = PlaceLookUpinDB("Street", strLat, strLon)
                        strStreet = varResult(0)
                    End If
                    If InStrRev(strPhrase, "<neighborhood>") > 0 Then
                        strBarangay = Mid(strPhrase, 1, InStrRev(strPhrase, "</neighborhood>") - 1)
                        strBarangay = Mid(strBarangay, InStrRev(strBarangay, "<neighborhood>") + 14)
                    Else
                        varResult = PlaceLookUpinDB("Barangay", strLat, strLon)
                        strBarangay = varResult(0)
                    End If
                    ' A barangay value equal to one of these names, or containing "City", is
                    ' treated as the city and the barangay is cleared.
                    If strBarangay = "Quezon City" Or strBarangay = "Makati" Or strBarangay = "Manila" Or strBarangay = "Pasig" _
                    Or strBarangay = "Malabon City" Or strBarangay = "Navotas City" Or strBarangay.Contains("City") Or strBarangay = "Caloocan City" Then
                        strCity = strBarangay
                        strBarangay = ""
                    End If
                    ' InStr finds the "admin_2" name inside its opening tag, and +8 skips
                    ' "admin_2>", so the value runs up to "</admin_2". The whole reply is
                    ' searched, not just the phrase.
                    If xmlDoc.Contains("admin_2") Then
                        '<type>administrative_area_level_2</type> 
                        'The County is included in here
                        strCity = Mid(xmlDoc, InStr(xmlDoc, "admin_2") + 8)
                        strCity = Mid(strCity, 1, InStr(strCity, "</admin_2") - 1)
                    End If
                    ' Because it is read second, a locality replaces an admin_2 value whenever
                    ' both are present.
                    If xmlDoc.Contains("locality") Then
                        strCity = Mid(xmlDoc, InStr(xmlDoc, "locality") + 9)
                        strCity = Mid(strCity, 1, InStr(strCity, "</locality") - 1)
                    End If
                End If ''< END if strAddress.Length < 3

                ' The city name is escaped by doubling apostrophes, while barangay and street
                ' names have their apostrophes replaced instead.
                Dim strSqlCmd__ As String = ""
                strSqlCmd__ += "      SELECT TOP 1 cityID = B.id, * FROM mapPlaceName A"
                strSqlCmd__ += " RIGHT OUTER JOIN libCity B ON B.City = A.CorrectPlaceName "
                strSqlCmd__ += " WHERE  A.PlaceType = 3 AND A.WrongPlaceName = '" & strCity.Replace("'", "''") & "' OR B.City = '" & strCity.Replace("'", "''") & "'"
                ' Rows matched through a mapPlaceName alias carry a non-null A.id, so they sort
                ' ahead of direct matches with no alias row.
                strSqlCmd__ += " ORDER BY ISNULL(A.id,32767)"

                ' The replacement must happen before the barangay query below, which puts
                ' strBarangay into the SQL without escaping.
                strBarangay = strBarangay.Replace("'", " ")
                strStreet = strStreet.Replace("'", " ")
                GeoCodeFarmPlace(0) = strStreet
                GeoCodeFarmPlace(1) = strBarangay.Replace("'", " ")
                GeoCodeFarmPlace(2) = strCity
                GeoCodeFarmPlace(4) = QFunctions.GetScalar(strSqlCmd__, ConnectionStringMSQL)
                ' A new city is created and looked up again before it is uploaded.
                If GeoCodeFarmPlace(4) = "" And strCity.Length > 0 Then
                    Dim intLibraryRetValue As Integer
                    intLibraryRetValue = ModGPS.CreateCommand_SProc_libPlaces(ConnectionStringMSQL, strCity, "City", "GeoCodeFarm")
                    GeoCodeFarmPlace(4) = QFunctions.GetScalar(strSqlCmd__, ConnectionStringMSQL)
                    Call UploadPlace2WebServer(intLibraryRetValue, strCity, 3)
                End If
                strSqlCmd__ = " SELECT * FROM ("
                strSqlCmd__ += "      SELECT TOP 1 BarangayID = B.id FROM mapPlaceName A"
                strSqlCmd__ += " RIGHT OUTER JOIN libBarangay B ON B.Barangay = A.CorrectPlaceName "
                strSqlCmd__ += " WHERE  A.PlaceType = 2 AND A.WrongPlaceName = '" & strBarangay & "' OR B.Barangay = '" & strBarangay & "'"
                strSqlCmd__ += "  UNION"
                strSqlCmd__ += " SELECT id FROM libBarangay WHERE Barangay = '" & strBarangay & "' "
                strSqlCmd__ += " ) AS TMP"
                strSqlCmd__ += " ORDER BY ISNULL(BarangayID,32767)"
                GeoCodeFarmPlace(5) = QFunctions.GetScalar(strSqlCmd__, ConnectionStringMSQL)
                ' For a new barangay, the value returned by the creating procedure goes straight
                ' into slot 5, with no second lookup and no upload.
                If GeoCodeFarmPlace(5) = "" And strBarangay.Length > 0 Then
                    Dim intLibraryRetValue As Integer
                    intLibraryRetValue = ModGPS.CreateCommand_SProc_libPlaces(ConnectionStringMSQL, strBarangay, "Barangay", "GeoCodeFarm")
                    GeoCodeFarmPlace(5) = intLibraryRetValue.ToString
                End If
                strStreet = strStreet.Replace("'", "")
                strSqlCmd__ = " SELECT * FROM ("
                strSqlCmd__ += "      SELECT TOP 1 StreetID = B.id FROM mapPlaceName A"
                strSqlCmd__ += " RIGHT OUTER JOIN libStreet B ON B.Street = A.CorrectPlaceName "
                strSqlCmd__ += " WHERE  A.PlaceType = 1 AND A.WrongPlaceName = '" & strStreet & "' OR B.Street = '" & strStreet & "'"
                strSqlCmd__ += "  UNION"
                strSqlCmd__ += " SELECT id FROM libStreet WHERE Street = '" & strStreet & "' "
                strSqlCmd__ += " ) AS TMP"
                strSqlCmd__ += " ORDER BY ISNULL(TMP.StreetID,32767)"
                GeoCodeFarmPlace(6) = QFunctions.GetScalar(strSqlCmd__, ConnectionStringMSQL)
                ' Unlike the city and barangay cases, this has no length check, so it also runs
                ' when the street name is empty.
                If GeoCodeFarmPlace(6) = "" Then
                    Dim intLibraryRetValue As Integer
                    intLibraryRetValue = ModGPS.CreateCommand_SProc_libPlaces(ConnectionStringMSQL, strStreet, "Street", "GeoCodeFarm")
                    Call UploadPlace2WebServer(intLibraryRetValue, strStreet, 1)
                    GeoCodeFarmPlace(6) = QFunctions.GetScalar(strSqlCmd__, ConnectionStringMSQL)
                End If

                ' The Integer 0 is stored as the text "0" in the String array.
                GeoCodeFarmPlace(7) = 0

            Else ''InStr(xmlDoc, "<status>ZERO_RESULTS</status> 
                GeoCodeFarmPlace(2) = "Google Error"
            End If '' InStr(xmlDoc, "<status>ZERO_RESULTS</status> = 0

        Catch ex As Exception
            Dim strExString As String = Now.ToShortTimeString
            strExString += "|  getplacebyGeoCodeFarm - Lat=" + strLat + " lon=" + strLon
            strExString = strExString & "|" & intErrorSection.ToString & "  " & ex.Message
            AddRow2Grid(strExString & "|" & Now.ToString("yyyyMMddHHmmss"), dgErrorLogs)
        End Try
        ' The array exists only when the reply got past the offline, ACCESS_DENIED and "0" exits,
        ' so only those replies are counted, including ZERO_RESULTS replies and ones that failed
        ' after the array was created.
        If IsNothing(GeoCodeFarmPlace) Then
        Else
            ' The upper-cased slot 3, "GEOCODEFARM", must be in GeoCodeServerAllServerName.
            ' Otherwise IndexOf gives -1, and indexing with it throws here, outside the Try.
            GeoCodeServerTransactionCounter(Array.IndexOf(GeoCodeServerAllServerName, GeoCodeFarmPlace(3).ToUpper)) += 1
            intGeoCodeFarmCounter += 1
            lblGeoCodeFarmCounter.Text = intGeoCodeFarmCounter
        End If
        ' Any non-zero returnType returns the downloaded XML, even when the array was never built.
        If returnType = 0 Then
            GetPlaceByGeoCodeFarm = GeoCodeFarmPlace
        Else
            GetPlaceByGeoCodeFarm = xmlDoc
        End If

    End Function



End Class
