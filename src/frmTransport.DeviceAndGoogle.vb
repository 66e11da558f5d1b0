Imports System.Xml
Imports System.Xml.XPath
Imports System.Data.SqlClient

Partial Public Class frmTransport
    Inherits System.Windows.Forms.Form

#Region "Class Instances"
#End Region '//end class instances


#Region "declare public varables"

#End Region

    ''' <summary>
    ''' Reads the row whose id equals intID from the table or view named by vwTableSQL and copies
    ''' its GPS fields into a string array. When several rows match, each pass overwrites the last,
    ''' so the final row read wins. When none match, the array comes back with every element
    ''' Nothing. The three SQL errors listed in the handler make it return Nothing without logging.
    ''' Any other error is logged, and the array is returned as far as it was filled.
    ''' </summary>
    Private Function GetGPSSignalDataFromDEVICE(ByVal intID As Integer, ByVal vwTableSQL As String)

        ' New String(9) gives ten elements, 0 to 9. Only 0 to 8 are set, so index 9 stays Nothing.
        Dim row As String() = New String(9) {}
        Dim strSQL As String

        Try

            strSQL = " "

            strSQL &= " SELECT * FROM " & vwTableSQL & " WHERE id = " & intID.ToString

            Using cnX As New SqlConnection(ConnectionStringMSQL)
                Using cmd As New SqlCommand(strSQL, cnX)
                    cmd.Connection.Open()
                    Using reader As SqlDataReader = cmd.ExecuteReader()
                        While reader.Read()
                            row(0) = reader("Latitude")
                            row(1) = reader("Longitude")
                            row(2) = reader("Speed")
                            row(3) = reader("Direction")
                            ' gpsTime is reformatted as yyyy-MM-dd HH:mm:ss. A value CDate cannot
                            ' convert throws and ends up in the Catch.
                            row(4) = CDate(reader("gpsTime")).ToString("yyyy-MM-dd HH:mm:ss")
                            row(5) = reader("Power")
                            row(6) = reader("Door")
                            ' Trimmed ACC text longer than one character becomes 1, so "ON" gives
                            ' 1 while "0" passes through. IIf evaluates both branches before
                            ' choosing.
                            row(7) = IIf(reader("ACC").ToString.Trim.Length > 1, 1, reader("ACC"))
                            ' A value that is not numeric, such as "Y" or an empty string, is
                            ' stored as 0.
                            If Not IsNumeric(row(7)) Then row(7) = 0
                            row(8) = reader("PhoneNumber")
                        End While
                    End Using
                End Using
            End Using

        Catch ex As Exception

            ' These three server messages give Nothing with no error row, so callers must accept a
            ' Nothing result.
            If ex.Message.Contains("Invalid length parameter passed to the LEFT or SUBSTRING function.") Then
                row = Nothing
            ElseIf ex.Message.ToString.Contains("Conversion failed when converting the nvarchar value") Then
                row = Nothing
            ElseIf ex.Message.ToString.Contains("Cannot construct data type smalldatetime, some of the arguments have values which are not valid.") Then
                row = Nothing
            Else

                ' Error rows read "time|method|step  message|yyyyMMddHHmmss", the same layout the
                ' other handlers use.
                Dim strDateBuff As String = Now.ToShortTimeString

                strDateBuff &= "|GetGPSSignalDataFromDevice "
                strDateBuff &= "|" & intErrorSection.ToString & "  " & ex.Message
                strDateBuff &= "|" & Now.ToString("yyyyMMddHHmmss")

                AddRow2Grid(strDateBuff, dgErrorLogs)
            End If

        End Try
        Return row

    End Function


    ''' <summary>
    ''' Reads today's stored total from GoogleGeocodeRequest, keyed by yyyyMMdd. It shows that total
    ''' plus the pending in-memory count, then writes the pending count into today's row and resets
    ''' it. GetPlaceByGoogle calls it once the pending count passes 100, so counts are flushed in
    ''' batches of 101.
    ''' </summary>
    Private Sub CountGoogleRequest()

        Dim intBuffRequestCount As Integer
        Dim ObjGoogleRequestCount As Object
        Dim strSQL As String

        strSQL = "SELECT SUM(RequestCount) " & _
        " FROM GoogleGeocodeRequest" & _
        " WHERE EntryName ='" & Now.ToString("yyyyMMdd").ToString & "' "

        ObjGoogleRequestCount = QFunctions.GetScalar(strSQL, ConnectionStringLocalDB)

        ' SUM over no rows gives NULL, which is not numeric, so the stored count is 0 and an
        ' INSERT follows. With 250 stored and 101 pending, the label shows 351.
        If IsNumeric(ObjGoogleRequestCount) Then
            intBuffRequestCount = CInt(ObjGoogleRequestCount)
        Else
            intBuffRequestCount = 0
        End If
        lblCounterGoogleCount.Text = (intGoogleRequestCounter + intBuffRequestCount).ToString

        ' A day whose stored sum is 0 gets another INSERT. SUM still adds every row for that day.
        If intBuffRequestCount > 0 Then
            strSQL = " UPDATE GoogleGeoCodeRequest SET RequestCount =RequestCount + " & intGoogleRequestCounter.ToString & _
            " WHERE EntryName ='" & Now.ToString("yyyyMMdd").ToString & "' "
        Else
            strSQL = " INSERT INTO GoogleGeoCodeRequest (EntryName,DateSaved,RequestCount) VALUES ('" & Now.ToString("yyyyMMdd").ToString & "' "
            strSQL &= ", " & "GETDATE(), " & intGoogleRequestCounter.ToString & ") "
        End If

        QFunctions.CreateCommand(strSQL, ConnectionStringLocalDB)
        ' Reset only after the command is sent, so the next flush starts from zero.
        intGoogleRequestCounter = 0

    End Sub

    ' TRANSPORTS - google transport
    Public Function GetPlaceByGoogle(ByVal strLat As Object, ByVal strLon As Object, ByVal returnType As Object)

        Dim strXML As String
        Dim strkey As String
        Dim PlaceAdmin As String
        Dim PlaceTown As String

        Dim strBuffStreetMSQL As String
        Dim strBuffBarangayMSQL As String
        Dim strBuffCityMSQL As String
        Dim AttemptsData() As String = Nothing
        Dim intReturnID As Integer
        Dim intReturnID2 As Integer
        Dim intReturnID3 As Integer
        Dim strPlace As String
        Dim strAddress As String
        Dim latlon As String()
        Dim strTown As String

        ' While the quota label holds this text, every call returns Nothing at once. The label is
        ' set further down when the quota message is received.
        If lblGoogleExceed.Text = "Daily Limit Exceeded" Then

            AttemptsData = Nothing
            Return AttemptsData

        Else

            ' Makes Nothing the default result, so each jump to Jump2End returns Nothing.
            GetPlaceByGoogle = AttemptsData
        End If

        If lblNoInternet.Text.ToUpper = "NO INTERNET" Then
            GoTo Jump2End
        End If


        Try

            ' With the key box checked, the HTTPS URL carries the key from txtAPIkey. Otherwise
            ' the keyless sensor=false form is used.
            If chkActivateAPIkey.Checked Then
                strkey = "https://maps.googleapis.com/maps/api/geocode/xml?latlng=" + strLat + "," + _
                       strLon + "&key=" + txtAPIkey.Text
            Else
                strkey = "http://maps.googleapis.com/maps/api/geocode/xml?latlng=" + strLat + "," + _
                      strLon + "&sensor=false"
            End If


            ' Counts every request built, including one then skipped because chkDontUseInternet is
            ' checked.
            intGoogleRequestCounter = intGoogleRequestCounter + 1
            If intGoogleRequestCounter > 100 Then CountGoogleRequest()


            If chkDontUseInternet.Checked = True Then   '// No Internet
                dontUseInternetRowLine("Google")
                GoTo Jump2End
            End If


            strXML = GetPageAsString(New Uri(strkey))

            ' Setting this label makes the guard at the top turn away later calls.
            If strXML.Contains("You have exceeded your daily request quota for this API.") Then
                lblGoogleExceed.Text = "Daily Limit Exceeded"
                GoTo Jump2End
            Else
                lblGoogleExceed.Text = ""
            End If


            ' GetPageAsString returning "0" counts as no connection. This label also stops
            ' RunOnBackupServer from using Google until ChooseGeoCodeServer resets it on a reload.
            ' The jump skips parsing, and because AttemptsData is still Nothing, no transaction is
            ' counted.
            If strXML = "0" Then
                lblNoInternet.Text = "NO INTERNET"
                GoTo Jump2Try_GoogleMap
            End If


            ' Eight slots, with "0" defaults for the text and IDs. Index 3 is the source tag later
            ' used to count transactions per server.
            ReDim AttemptsData(7)
            AttemptsData(0) = "0"
            AttemptsData(1) = "0"
            AttemptsData(2) = "0"
            AttemptsData(3) = "Google"
            AttemptsData(4) = "0"
            AttemptsData(5) = "0"
            AttemptsData(6) = "0"

            ReDim latlon(1)

            ' InStr gives 0 when the status is absent, so parsing runs unless Google reported
            ' ZERO_RESULTS.
            If InStr(strXML, "<status>ZERO_RESULTS</status>") = "0" Then


                '//address location GOOGLE

                strAddress = Mid(strXML, 1, InStr(strXML, "<type>locality</type>"))

                ' strAddress is the XML before the first locality type marker. If that marker is
                ' missing, the cut is empty and every part falls back to the database lookup.
                If InStrRev(strAddress, ">route<") > 0 Then

                    ' Cuts at the last route marker, steps back to that component's <long_name>
                    ' (11 characters skipped), then stops at "</long". So "<long_name>Main
                    ' St</long_name>…>route<" gives "Main St".
                    strPlace = Mid(strAddress, 1, InStrRev(strAddress, ">route<") + 8)
                    strPlace = Mid(strPlace, InStrRev(strPlace, "<long_name>") + 11)
                    strPlace = Mid(strPlace, 1, InStr(strPlace, "</long") - 1)

                Else

                    '// Look up place

                    latlon = CType(PlaceLookUpinDB("Street", strLat, strLon), String())

                    ' Without a route component, the street is the first element of the array
                    ' returned for Street.
                    strPlace = latlon(0)
                End If

                If InStrRev(strAddress, ">political<") > 0 Then

                    ' The same cut on the last political component yields the barangay.
                    PlaceAdmin = Mid(strAddress, 1, InStrRev(strAddress, ">political<") + 9)
                    PlaceAdmin = Mid(PlaceAdmin, InStrRev(PlaceAdmin, "<long_name>") + 11)
                    PlaceAdmin = Mid(PlaceAdmin, 1, InStr(PlaceAdmin, "</long") - 1)

                Else

                    latlon = CType(PlaceLookUpinDB("Barangay", strLat, strLon), String())

                    PlaceAdmin = latlon(0)

                End If

                If InStr(Mid(strAddress, 1, InStr(strAddress, "<type>locality</type>")), ">sublocality<") > 0 Then

                    ' A sublocality before the locality is appended, so "A" and "B" give "A, B".
                    PlaceTown = Mid(strAddress, 1, InStr(strAddress, ">sublocality<") + 9)
                    PlaceTown = Mid(PlaceTown, InStrRev(PlaceTown, "<long_name>") + 11)
                    PlaceTown = Mid(PlaceTown, 1, InStr(PlaceTown, "</long") - 1)

                    PlaceAdmin &= ", " & PlaceTown

                End If

                ' The town is the last long_name before the first locality type after
                ' "formatted_address".
                strTown = Mid(strXML, InStr(strXML, "formatted_address"))

                strTown = Mid(strTown, 1, InStr(strTown, ">locality<") + 9)
                strTown = Mid(strTown, InStrRev(strTown, "<long_name>") + 11)

                If strTown.Length > 0 Then strTown = Mid(strTown, 1, InStr(strTown, "</long") - 1)

                ' When one of these names lands in the barangay slot, it becomes the city and the
                ' barangay is blanked. "Makati" gives city "Makati" and barangay "".
                If PlaceAdmin = "Quezon City" Or PlaceAdmin = "Makati" Or PlaceAdmin = "Manila" _
                    Or PlaceAdmin = "Pasig" Or PlaceAdmin = "Malabon City" Or PlaceAdmin = "Navotas City" _
                    Or PlaceAdmin = "Caloocan City" Then
                    strTown = PlaceAdmin
                    PlaceAdmin = ""
                End If


                strBuffCityMSQL = ""

                ' AND binds before OR, so a row matches by an alias in mapPlaceName (PlaceType 3)
                ' or by the libCity name itself. ISNULL(A.id,32767) sorts alias matches first, and
                ' TOP 1 keeps one city ID. Apostrophes are doubled to stay inside the literals.
                strBuffCityMSQL &= "      SELECT TOP 1 cityID = B.id, * FROM mapPlaceName A"
                strBuffCityMSQL &= " RIGHT OUTER JOIN libCity B ON B.City = A.CorrectPlaceName "
                strBuffCityMSQL &= " WHERE  A.PlaceType = 3 AND A.WrongPlaceName = '" & Replace(strTown, "'", "''") & "' OR B.City = '" & Replace(strTown, "'", "''") & "'"
                strBuffCityMSQL &= " ORDER BY ISNULL(A.id,32767)"

                If PlaceAdmin Is Nothing Then
                    PlaceAdmin = ""
                Else
                    ' The barangay and street queries embed names without doubling apostrophes, so
                    ' apostrophes are turned into spaces first.
                    PlaceAdmin = PlaceAdmin.Replace("'", " ")
                End If

                strPlace = strPlace.Replace("'", " ")

                AttemptsData(0) = strPlace
                AttemptsData(1) = PlaceAdmin.Replace("'", " ")
                AttemptsData(2) = strTown

                AttemptsData(4) = QFunctions.GetScalar(strBuffCityMSQL, ConnectionStringMSQL)

                ' An unknown, non-empty town is added through the procedure and looked up again.
                ' Its new ID is then uploaded with place type 3, matching the city PlaceType
                ' above.
                If AttemptsData(4) = "" And strTown.Length > 0 Then

                    intReturnID = CreateCommand_SProc_libPlaces(ConnectionStringMSQL, strTown, "City", "Google")

                    '//Reload
                    AttemptsData(4) = QFunctions.GetScalar(strBuffCityMSQL, ConnectionStringMSQL)

                    'upload town
                    UploadPlace2WebServer(intReturnID, strTown, 3)

                End If

                ' Alias or direct matches are unioned with a plain libBarangay lookup, and the
                ' ORDER BY puts the lowest ID first.
                strBuffBarangayMSQL = " SELECT * FROM ("
                strBuffBarangayMSQL &= "      SELECT TOP 1 BarangayID = B.id FROM mapPlaceName A"
                strBuffBarangayMSQL &= " RIGHT OUTER JOIN libBarangay B ON B.Barangay = A.CorrectPlaceName "
                strBuffBarangayMSQL &= " WHERE  A.PlaceType = 2 AND A.WrongPlaceName = '" & PlaceAdmin & "' OR B.Barangay = '" & PlaceAdmin & "'"
                strBuffBarangayMSQL &= "  UNION"
                strBuffBarangayMSQL &= " SELECT id FROM libBarangay WHERE Barangay = '" & PlaceAdmin & "' "
                strBuffBarangayMSQL &= " ) AS TMP"
                strBuffBarangayMSQL &= " ORDER BY ISNULL(BarangayID,32767)"

                AttemptsData(5) = QFunctions.GetScalar(strBuffBarangayMSQL, ConnectionStringMSQL)

                If AttemptsData(5) = "" Then
                    ' Unlike city and street, a missing barangay takes the procedure's return
                    ' value directly, with no second query and no upload.
                    AttemptsData(5) = CreateCommand_SProc_libPlaces(ConnectionStringMSQL, PlaceAdmin, "Barangay", "Google")
                End If

                strPlace = strPlace.Replace("'", "")

                strBuffStreetMSQL = " SELECT * FROM ("
                strBuffStreetMSQL &= "      SELECT TOP 1 StreetID = B.id FROM mapPlaceName A"
                strBuffStreetMSQL &= " RIGHT OUTER JOIN libStreet B ON B.Street = A.CorrectPlaceName "
                strBuffStreetMSQL &= " WHERE  A.PlaceType = 1 AND A.WrongPlaceName = '" & strPlace & "' OR B.Street = '" & strPlace & "'"
                strBuffStreetMSQL &= "  UNION"
                strBuffStreetMSQL &= " SELECT id FROM libStreet WHERE Street = '" & strPlace & "' "
                strBuffStreetMSQL &= " ) AS TMP"
                strBuffStreetMSQL &= " ORDER BY ISNULL(TMP.StreetID,32767)"

                AttemptsData(6) = QFunctions.GetScalar(strBuffStreetMSQL, ConnectionStringMSQL)

                If AttemptsData(6) = "" Then
                    ' A missing street is inserted, uploaded with type 1, and then queried again
                    ' for its ID.
                    intReturnID3 = CreateCommand_SProc_libPlaces(ConnectionStringMSQL, strPlace, "Street", "Google")

                    'upload place id of google
                    UploadPlace2WebServer(intReturnID3, strPlace, 1)

                    AttemptsData(6) = QFunctions.GetScalar(strBuffStreetMSQL, ConnectionStringMSQL)
                End If

                ' Google results carry a distance of 0.
                AttemptsData(7) = 0

            Else
                ' On ZERO_RESULTS only the city slot changes. FillBlankPlacesWithNominatim treats
                ' this text as a city to replace.
                AttemptsData(2) = "Google Error"
            End If



        Catch ex As Exception
            ' After logging, control falls through to the label below. An array filled before the
            ' failure is still counted and returned.
            Dim strDateBuff As String = Now.ToShortTimeString

            strDateBuff += "|getplacebygoogle - Lat=" + strLat + " lon=" + strLon
            strDateBuff &= "|" & intErrorSection.ToString & "  " & ex.Message
            strDateBuff &= "|" & Now.ToString("yyyyMMddHHmmss")

            AddRow2Grid(strDateBuff, dgErrorLogs)

        End Try

Jump2Try_GoogleMap:

        If Not IsNothing(AttemptsData) Then

            ' The tag is upper-cased and matched against the names GetNewListofGeoCodeServer
            ' loaded, so the counter matches a table entry stored as GOOGLE.
            GeoCodeServerTransactionCounter(Array.IndexOf(GeoCodeServerAllServerName, AttemptsData(3).ToUpper)) += 1
        End If

        ' returnType 0 returns the array, and any other value returns the raw XML text.
        If returnType = 0 Then
            GetPlaceByGoogle = AttemptsData
        Else
            GetPlaceByGoogle = strXML
        End If
' Jumps here skip the assignments above, so these paths return the Nothing set at the top.
Jump2End:

    End Function

    ''' <summary>
    ''' Builds a pipe-separated row marking a skipped online geocode for the named server. It
    ''' prepends the row to the transport log, newest first, and adds it to the transaction grid.
    ''' </summary>
    Private Sub dontUseInternetRowLine(ByVal _strGeoCodeServer As String)
        Dim strtransportLog As String
        Dim strBody As String

        strBody = Now.ToShortTimeString & "|" & Now.ToString("HH:mm") & "|" & "0"
        strBody &= "| "
        strBody &= "| "
        strBody &= "|SKIPPED GeoCode Internet,"
        strBody &= "|" & _strGeoCodeServer
        strBody &= "|0"
        strBody &= "|0"
        strBody &= "|" & Now.ToString("yyyyMMddHHmmss")
        strBody &= "| 0"
        strBody &= "| "
        strBody &= "| "
        strBody &= "| "
        strBody &= "| "
        strBody &= "| "

        strtransportLog = strBody & vbNewLine & txtTransportLog.Text

        txtTransportLog.Text = strtransportLog

        AddRow2Grid(strBody, dgTransaction)
    End Sub


    ''' <summary>
    ''' Parses reverse-geocode XML fetched by the caller, returning the road name in element 0 and
    ''' its libStreet ID in element 1. A road missing from libStreet is inserted, uploaded as type 1
    ''' and queried again.
    ''' </summary>
    Public Function GetPlaceByNominatimStreet(_strXML As String)


        Dim ListReturn() As String = New String(1) {}
        GetPlaceByNominatimStreet = ""
        Dim strBodyMessage As String
        Dim strBodyMessage2 As String
        Dim strSQL As String
        Dim intReturnID As Integer


        ' With NO INTERNET the function ends with the empty string set above, not an array.
        If lblNoInternet.Text.ToUpper = "NO INTERNET" Then
            Exit Function
        End If

        If lblNoInternet.Text.ToUpper = "NO INTERNET" Then
            Return ListReturn
        End If

        strBodyMessage2 = ""

        Try

            ' This jump also passes the final assignment, so the result is the empty string.
            If _strXML.Contains("Unable to geocode") Then
                GoTo Jump2Try_NominatimStreet
            End If
            ' The last road before </reversegeocode> is taken, so "<road>Rizal Ave</road>" gives
            ' "Rizal Ave". Without the closing tag, the cut is empty.
            strBodyMessage = Mid(_strXML, 1, InStr(_strXML, "</reversegeocode>"))
            If InStrRev(strBodyMessage, "</road>") > 0 Then
                strBodyMessage2 = Mid(strBodyMessage, 1, InStrRev(strBodyMessage, "</road>") + 8)
                strBodyMessage2 = Mid(strBodyMessage2, InStrRev(strBodyMessage2, "<road>") + 6)
                strBodyMessage2 = Mid(strBodyMessage2, 1, InStr(strBodyMessage2, "</road>") - 1)

            Else
                strBodyMessage2 = ""
            End If
            ' Element 0 keeps the name as parsed, while the query and any insert use it with
            ' apostrophes removed.
            ListReturn(0) = strBodyMessage2

            strSQL = ""
            strBodyMessage2 = strBodyMessage2.Replace("'", "")

            strSQL = " SELECT * FROM ("
            strSQL &= "      SELECT TOP 1 StreetID = B.id FROM mapPlaceName A"
            strSQL &= " RIGHT OUTER JOIN libStreet B ON B.Street = A.CorrectPlaceName "
            strSQL &= " WHERE  A.PlaceType = 1 AND A.WrongPlaceName = '" & strBodyMessage2 & "' OR B.Street = '" & strBodyMessage2 & "'"
            strSQL &= "  UNION"
            strSQL &= " SELECT id FROM libStreet WHERE Street = '" & strBodyMessage2 & "' "
            strSQL &= " ) AS TMP"
            strSQL &= " ORDER BY ISNULL(TMP.StreetID,32767)"

            ListReturn(1) = QFunctions.GetScalar(strSQL, ConnectionStringMSQL)

            ' A blank road is never inserted, so its ID stays as GetScalar returned it.
            If ListReturn(1) = "" And strBodyMessage2.Length > 0 Then
                intReturnID = CreateCommand_SProc_libPlaces(ConnectionStringMSQL, strBodyMessage2, "Street", "Nominatim")

                UploadPlace2WebServer(intReturnID, strBodyMessage2, 1)

                ListReturn(1) = QFunctions.GetScalar(strSQL, ConnectionStringMSQL)
            End If

        Catch ex As Exception
            ' The log row carries the road name parsed so far.
            Dim strDateBuff As String = Now.ToShortTimeString

            strDateBuff &= "| GetPlaceByNominatimStreet -  " & strBodyMessage2

            strDateBuff &= "|" & intErrorSection.ToString & "  " & ex.Message
            strDateBuff &= "|" & Now.ToString("yyyyMMddHHmmss")

            AddRow2Grid(strDateBuff, dgErrorLogs)
        End Try

        ' Also reached after a caught exception, returning elements as far as they were filled.
        GetPlaceByNominatimStreet = ListReturn

Jump2Try_NominatimStreet:

    End Function



End Class
