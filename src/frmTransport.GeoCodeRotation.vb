' Picks a reverse-geocoding source for each GPS fix by weighted rotation, fills gaps from
' Nominatim, and stores the resulting place on the car's row. GetNewListofGeoCodeServer loads the
' server table into class-level arrays. ChooseGeoCodeServer spends those countdowns one per call
' and reloads the list when the total reaches zero. A primary that returns nothing falls through
' to RunOnBackupServer and then to FillBlankPlacesWithNominatim. NormalParsing reuses the last
' known place when a car repeats its coordinates and otherwise calls ChooseGeoCodeServer, while
' UpdateCARStable writes a place array to Cars. All place arrays share one layout: 0 street, 1
' barangay, 2 city, 3 source tag, 4 city ID, 5 barangay ID, 6 street ID, 7 distance.
Partial Public Class frmTransport
    Inherits System.Windows.Forms.Form

    'Used for geolocating. SMS Coder helper

    'Geocode Server array data
    'Geocode server statistics

    Private Sub GetNewListofGeoCodeServer()
        'Get list of all geocode server and proportion in an array
        '================================================================================
        Dim i As Integer
        Dim intRowCounter As Integer

        ' GeoCodeTransaction is called while the arrays still hold the previous list; the ReDims
        ' below discard those values.
        GeoCodeTransaction()
        ' ReDim to (0) leaves one empty element rather than none, so if no row is activated
        ' GeoCodeServerName still has length 1 and GeoCodeServerTotalCount stays 0.
        ReDim GeoCodeServerName(0)
        ReDim GeoCodeServerBackupName(0)
        ReDim GeoCodeServerProportion(0)
        ReDim GeoCodeServerProportionCountDown(0)

        ' The all-servers list and its transaction counters cover every row, activated or not, and
        ' every counter restarts at zero on each reload.
        ReDim GeoCodeServerTransactionCounter(0)
        ReDim GeoCodeServerAllServerName(0)

        ' Becomes the sum of active proportions; ChooseGeoCodeServer reloads this list whenever it
        ' drops below 1.
        GeoCodeServerTotalCount = 0
        Try

            Dim sSQL As String
            sSQL = " SELECT * FROM GeoCodeServer ORDER BY SortOrder "
            Using mycon As New SqlClient.SqlConnection(ConnectionStringMSQL)
                Using mycom As New SqlClient.SqlCommand(sSQL, mycon)
                    mycom.Connection.Open()
                    Using lrd = mycom.ExecuteReader
                        ' Application.Exit does not end this method, so the timers are stopped to
                        ' prevent further ticks, and the empty reader simply skips the loop.
                        If lrd.HasRows = False Then
                            MsgBox("There is no Geocode Server set!" & Chr(13) & "This application will exit.", MsgBoxStyle.Information)
                            Timer1.Stop()
                            Timer1.Enabled = False
                            Timer2.Stop()
                            Timer2.Enabled = False
                            Application.Exit()
                        End If
                        Do While lrd.Read
                            ' ReDim Preserve (i) grows the arrays to i + 1 elements, one per row
                            ' in SortOrder.
                            ReDim Preserve GeoCodeServerTransactionCounter(i)
                            ReDim Preserve GeoCodeServerAllServerName(i)

                            GeoCodeServerAllServerName(i) = lrd("Server")
                            GeoCodeServerTransactionCounter(i) = 0
                            i += 1
                            ' Only rows with Activate other than 0 enter the rotation, and their
                            ' order here decides which is tried first.
                            If lrd("Activate") = 0 Then
                                'Skip if not activated
                            Else
                                ReDim Preserve GeoCodeServerName(intRowCounter)
                                ReDim Preserve GeoCodeServerBackupName(intRowCounter)
                                ReDim Preserve GeoCodeServerProportion(intRowCounter)
                                ReDim Preserve GeoCodeServerProportionCountDown(intRowCounter)

                                GeoCodeServerName(intRowCounter) = lrd("Server")
                                GeoCodeServerBackupName(intRowCounter) = lrd("ServerBackup").ToString
                                ' Countdown and proportion start equal and only the countdown is
                                ' spent. Example: proportions 3 and 1 give a total of 4, so four
                                ' calls are served before the list reloads.
                                GeoCodeServerProportionCountDown(intRowCounter) = lrd("Proportion")
                                GeoCodeServerProportion(intRowCounter) = lrd("Proportion")

                                GeoCodeServerTotalCount += GeoCodeServerProportionCountDown(intRowCounter)
                                intRowCounter += 1
                            End If
                        Loop
                    End Using
                End Using
            End Using

        Catch ex As Exception
            ' Errors go to dgErrorLogs as time|method|section and message|timestamp, and the
            ' arrays keep whatever rows were read before the failure.
            Dim strTime As String
            Dim strError As String

            strTime = Now.ToShortTimeString
            strError = strTime & "|" & "GetNewListofGeoCodeServer " & _
                "|" & intErrorSection.ToString & "  " & ex.Message

            'Add to Error log data grid
            AddRow2Grid(strError & "|" & Now.ToString("yyyyMMddHHmmss"), dgErrorLogs)
        End Try
    End Sub

    ''' <summary>
    ''' Weighted round-robin: each call uses the first active server whose countdown is not 0,
    ''' spends one unit and stops. Example with DB=3 then GOOGLE=1: calls 1 to 3 use DB (countdown 3
    ''' down to 0), call 4 skips DB and uses GOOGLE, and call 5 sees a total of 0 and reloads. The
    ''' message ID is used only to flag the message when nothing is found.
    ''' </summary>
    Private Function ChooseGeoCodeServer(ByVal _strLat As Object, ByVal _strLon As Object, ByVal _returnType As Object, ByVal _MessageID As Object) As Object
        Dim strCurrentPlaces() As String = Nothing
        Dim strErrorSection As String = ""
        Dim i As Integer

        Try
            strErrorSection = "1"
            ' A reload refills every countdown; lblNoInternet is set to INTERNET at the same
            ' moment.
            If GeoCodeServerTotalCount < 1 Then
                lblNoInternet.Text = "INTERNET"

                GetNewListofGeoCodeServer()
            End If

            Dim sSQL As String
            ' strErrorSection records how far the method got and is written into the error log
            ' line.
            strErrorSection = "-"

            For i = 0 To GeoCodeServerName.Length - 1
                'Skip if out of proportion
                If GeoCodeServerProportionCountDown(i) = 0 Then
                Else
                    strErrorSection = "3"

                    ' Names are compared uppercased. A name matching no case leaves the result
                    ' Nothing, yet its countdown is still spent and the backup list runs; DB25 is
                    ' accepted only as a backup name.
                    Select Case GeoCodeServerName(i).ToUpper
                        Case "DB05", "DB"
                            strCurrentPlaces = GetPlaceinDB(_strLat, _strLon, 5)
                        Case "DB10"
                            strCurrentPlaces = GetPlaceinDB(_strLat, _strLon, 10)
                        Case "DB15"
                            strCurrentPlaces = GetPlaceinDB(_strLat, _strLon, 15)
                        Case "DB20"
                            strCurrentPlaces = GetPlaceinDB(_strLat, _strLon, 20)
                        Case "GOOGLE"

                            ' With Google disabled the result is Nothing, so the backup servers
                            ' decide.
                            If chkDisableGoogleGeocode.Checked = True Then
                                strCurrentPlaces = Nothing
                            Else
                                strCurrentPlaces = GetPlaceByGoogle(_strLat, _strLon, 0)
                            End If

                        Case "YAHOO"
                            strCurrentPlaces = GetPlacebyYahoo(_strLat, _strLon, 0)
                        Case "BING"
                            strCurrentPlaces = GetPlaceByBing(_strLat, _strLon, 0)
                        Case "GEOCODEFARM"
                            strCurrentPlaces = GetPlaceByGeoCodeFarm(_strLat, _strLon, 0)
                    End Select
                    ' Spent even when the server returned nothing, so a failing primary still
                    ' hands over to the next server once its share is used.
                    GeoCodeServerProportionCountDown(i) -= 1
                    GeoCodeServerTotalCount -= 1
                    strErrorSection = "3.51"
                    'Check if Backup server is set if no result is found.
                    If strCurrentPlaces Is Nothing Then
                        strCurrentPlaces = RunOnBackupServer(GeoCodeServerBackupName(i), _strLat, _strLon)
                    End If
                    strErrorSection = "3.61"
                    'Fill blank values with Nominatim SMS Coder
                    If strCurrentPlaces Is Nothing = False Then
                        If chkYesUseNominatim.Checked = True Then
                            If chkDontUseInternet.Checked = False Then
                                strCurrentPlaces = FillBlankPlacesWithNominatim(strCurrentPlaces, _strLat, _strLon)
                            End If

                            strErrorSection = "3.71"
                        End If
                    End If

                    ' Only one primary server is tried per call.
                    Exit For
                End If

            Next

            strErrorSection = "4"

            ' Parsed = 2 flags the row in Messages when every source tried returned Nothing.
            If IsNothing(strCurrentPlaces) Then
                sSQL = "UPDATE Messages SET Parsed = 2 WHERE id = @id"
                Using mycon As New SqlClient.SqlConnection(ConnectionStringMSQL)
                    Using mycom As New SqlClient.SqlCommand(sSQL, mycon)
                        mycom.Parameters.AddWithValue("@id", _MessageID)
                        mycom.Connection.Open()
                        mycom.ExecuteNonQuery()
                    End Using
                End Using
            End If

        Catch ex As Exception
            ' On an exception the method still returns whatever strCurrentPlaces held at that
            ' point.
            Dim strTime As String
            Dim strError As String

            strTime = Now.ToShortTimeString
            strError = strTime & "|" & "ChooseGeoCodeServer " & strErrorSection & _
                "|" & intErrorSection.ToString & "  " & ex.Message

            'Add to Error log data grid
            AddRow2Grid(strError & "|" & Now.ToString("yyyyMMddHHmmss"), dgErrorLogs)
        End Try

        Return strCurrentPlaces
    End Function

    ''' <summary>
    ''' Fills a missing street, barangay and city from one Nominatim response, which is fetched at
    ''' most once and only when a field needs it. The returned array may be a new one. The tag at
    ''' index 3 becomes NOMINATIM followed by what was found, e.g. street and city give
    ''' NOMINATIMSTREETCITY.
    ''' </summary>
    Private Function FillBlankPlacesWithNominatim(ByVal _strPlaces() As String, ByVal _strLat As String, ByVal _strLon As String)
        Dim logIsBlank As Boolean
        Dim strNominatimXML As String = ""
        Dim strResult As String = ""
        Dim strPlace() As String

        Try
            logIsBlank = False
            strNominatimXML = ""
            strResult = ""
            ' ReDim (7) makes eight elements; 0 to 6 become empty strings and 7 stays Nothing.
            ' logIsBlank forces the city lookup below.
            If _strPlaces Is Nothing Then
                ReDim _strPlaces(7)
                _strPlaces(0) = ""
                _strPlaces(1) = ""
                _strPlaces(2) = ""
                _strPlaces(3) = ""
                _strPlaces(4) = ""
                _strPlaces(5) = ""
                _strPlaces(6) = ""
                logIsBlank = True
            End If
            ' An array whose street, barangay, city and tag are all Nothing is replaced outright,
            ' so any IDs or distance in 4 to 7 are dropped. And evaluates all four terms, so the
            ' array needs at least four elements.
            If _strPlaces(0) Is Nothing And _strPlaces(1) Is Nothing And _strPlaces(2) Is Nothing And _strPlaces(3) Is Nothing Then
                ReDim _strPlaces(7)
                _strPlaces(0) = ""
                _strPlaces(1) = ""
                _strPlaces(2) = ""
                _strPlaces(3) = ""
                _strPlaces(4) = ""
                _strPlaces(5) = ""
                _strPlaces(6) = ""
                logIsBlank = True
            End If
            'Street
            If If(_strPlaces(0), "").ToUpper.Contains("UNNAMED") Or If(_strPlaces(0), "").Length = 0 Then
                ' A street is looked up when it is missing, empty or contains UNNAMED in any case.
                ReDim strPlace(1)
                strNominatimXML = GetNominatimXML(_strLat, _strLon)
                ' Each Nominatim helper result is read as name in 0 and ID in 1; the ID goes to 6
                ' for a street, 5 for a barangay and 4 for a city.
                strPlace = GetPlaceByNominatimStreet(strNominatimXML)
                If strPlace Is Nothing = False Then
                    _strPlaces(0) = strPlace(0)
                    _strPlaces(6) = strPlace(1)
                    _strPlaces(3) = "NOMINATIMSTREET"
                    strResult = "STREET"
                End If
            End If

            'Barangay
            If If(_strPlaces(1), "").Length = 0 Then
                ' A barangay is looked up only when it is missing or empty.
                ReDim strPlace(1)
                ' The response fetched for the street is reused here; it is fetched only if still
                ' empty.
                If strNominatimXML = "" Then
                    strNominatimXML = GetNominatimXML(_strLat, _strLon)
                End If
                strPlace = GetPlaceByNominatimBarangay(strNominatimXML)
                If strPlace Is Nothing = False Then
                    _strPlaces(1) = strPlace(0)
                    _strPlaces(5) = strPlace(1)
                    _strPlaces(3) = "NOMINATIMBARANGAY"
                    strResult = strResult & "BARANGAY"
                End If
            End If
            'City
            If If(_strPlaces(2), "").ToUpper = "MANILA" Or If(_strPlaces(2), "").ToUpper = "GOOGLE ERROR" _
                Or logIsBlank = True Then
                ' The city is replaced when it is MANILA or GOOGLE ERROR in any case, or when the
                ' array was blank on entry; an empty city alone does not trigger a lookup.
                ReDim strPlace(1)
                If strNominatimXML = "" Then
                    strNominatimXML = GetNominatimXML(_strLat, _strLon)
                End If
                strPlace = GetPlaceByNominatimCity(strNominatimXML)
                If strPlace Is Nothing = False Then
                    _strPlaces(2) = strPlace(0)
                    _strPlaces(4) = strPlace(1)
                    _strPlaces(3) = "NOMINATIMCITY"
                    strResult = strResult & "CITY"
                End If
            End If
            ' Overrides the per-step tags. Example: only a barangay found gives NOMINATIMBARANGAY,
            ' and if nothing is found the tag is left as it came in.
            If strResult.Length > 0 Then
                _strPlaces(3) = "NOMINATIM" & strResult
            End If
        Catch ex As Exception

            ' On error the array is returned with the fields filled so far.
            Dim strTime As String
            Dim strError As String

            strTime = Now.ToShortTimeString
            strError = strTime & "|" & "FillBlankPlacesWithNominatim " & _
                "|" & intErrorSection.ToString & "  " & ex.Message

            'Add to Error log data grid
            AddRow2Grid(strError & "|" & Now.ToString("yyyyMMddHHmmss"), dgErrorLogs)
        End Try

        Return _strPlaces
    End Function

    ''' <summary>
    ''' Tries a comma-separated list of backup names in order and returns the first non-Nothing
    ''' result, or Nothing. Names are trimmed but matched case-sensitively: " DB10, GOOGLE" tries
    ''' DB10 then GOOGLE, while "google" matches nothing. An empty string splits into one empty
    ''' name, which matches no case.
    ''' </summary>
    Private Function RunOnBackupServer(ByVal _strServerBackup As String, ByVal _strLat As String,
                                        ByVal _strLon As String)
        Dim strServerBackup() As String
        Dim strCurrentPlaces() As String = Nothing
        Dim i As Integer
        Dim strServer As String

        strServerBackup = Split(_strServerBackup, ",")

        For i = 0 To strServerBackup.Length - 1
            strServer = strServerBackup(i).Trim
            Select Case strServer
                Case "DB05", "DB"
                    strCurrentPlaces = GetPlaceinDB(_strLat, _strLon, 5)
                Case "DB10"
                    strCurrentPlaces = GetPlaceinDB(_strLat, _strLon, 10)
                Case "DB15"
                    strCurrentPlaces = GetPlaceinDB(_strLat, _strLon, 15)
                Case "DB20"
                    strCurrentPlaces = GetPlaceinDB(_strLat, _strLon, 20)
                Case "DB25"
                    strCurrentPlaces = GetPlaceinDB(_strLat, _strLon, 25)
                Case "GOOGLE"
                    Dim _useGoogle As Boolean
                    ' Google is used only if no exceed message is shown, the internet label is not
                    ' NO INTERNET in any case, and Google is not disabled; otherwise the DB lookup
                    ' runs with 225 as its third argument.
                    _useGoogle = (lblGoogleExceed.Text.Trim.Length = 0) And _
                            Not lblNoInternet.Text.ToUpper = "NO INTERNET" And _
                            chkDisableGoogleGeocode.Checked = False
                    If _useGoogle Then
                        strCurrentPlaces = GetPlaceByGoogle(_strLat, _strLon, 0)
                    Else
                        strCurrentPlaces = GetPlaceinDB(_strLat, _strLon, 225)
                    End If

            End Select
            ' Any result ends the loop, so strCurrentPlaces is still Nothing at the start of each
            ' pass.
            If Not IsNothing(strCurrentPlaces) Then
                Exit For
            End If
        Next


        Return strCurrentPlaces
    End Function

    ''' <summary>
    ''' Finds a place for one GPS row using the class-level strCurrentPlaces, logNotMoving and
    ''' intDuplicateCounter. A repeat of the car's last known coordinates with a cached tag or ID
    ''' reuses the last known place; otherwise ChooseGeoCodeServer runs, then Google directly.
    ''' Returns False only when no place was found, after logging the row as SKIPPED.
    ''' </summary>
    Private Function NormalParsing(ByVal _strParsedLatitude As String,
                                   ByVal _strParsedLongitude As String,
                                   ByVal _intLocationSource As Integer, ByVal _strGPSTime As String,
                                   ByVal _intCurrentgpsRow As Integer, ByVal _lrd As SqlClient.SqlDataReader)

        Dim blnContinue As Boolean = True
        Try
            ' intErrorSection values 4321 to 4324 mark the stage reached and appear in the error
            ' log line.
            intErrorSection = 4321
            If _strParsedLatitude = _lrd("LastKnownLatitude") And _
                           _strParsedLongitude = _lrd("LastKnownLongitude") Then

                'check 2 or more records with same GPS

                If IsNothing(strCurrentPlaces) Then
                    logNotMoving = False
                Else
                    If strCurrentPlaces(3) Is Nothing And strCurrentPlaces(4) Is Nothing And strCurrentPlaces(5) Is Nothing Then
                        'Do nothing since it will go deeper to get place
                    Else

                        ' The same position with a known place reuses the car's last known place
                        ' instead of geocoding. A street containing UNNAMED clears logNotMoving,
                        ' so the next step geocodes anew.
                        strCurrentPlaces = GetPlaceLastKnown(_lrd("carID"), strCurrentPlaces)
                        logNotMoving = True
                        If Not strCurrentPlaces Is Nothing Then
                            If strCurrentPlaces(0).ToUpper.Contains("UNNAMED") Then
                                logNotMoving = False
                            End If
                        End If

                        ' Counts consecutive repeats of the same position; it resets to 0 whenever
                        ' a fresh geocode runs.
                        intDuplicateCounter += 1

                    End If
                End If
            End If

            intErrorSection = 4322
            If logNotMoving Then

            Else
                intDuplicateCounter = 0
                'Tracking 
                strCurrentPlaces = ChooseGeoCodeServer(_strParsedLatitude.Trim, _strParsedLongitude.Trim, 0, _lrd("id"))
                intErrorSection = 4323
                'if still no records use Google
                If strCurrentPlaces Is Nothing Then
                    ' This direct Google call does not check the disable-Google box.
                    strCurrentPlaces = GetPlaceByGoogle(_strParsedLatitude, _strParsedLongitude, 0)
                End If
                If strCurrentPlaces Is Nothing Then
                    ' The newest entry goes at the top of the log text.
                    txtTransportLog.Text = _lrd("PlateNumber") + "  MessageID = " + _lrd("ID").ToString + "  SKIPPED" + vbNewLine + txtTransportLog.Text
                    blnContinue = False
                Else

                    intErrorSection = 4324

                    'Check if not the same date
                    If lblDate.Text <> Now.ToShortDateString Then
                        ' Changes only on the first row geocoded after the date rolls over.
                        lblDate.Text = Now.ToShortDateString
                    End If


                End If
            End If
        Catch ex As Exception
            Dim strTime As String
            Dim strError As String

            strTime = Now.ToShortTimeString
            strError = strTime & "|" & "NormalParsing " & _
                "|" & intErrorSection.ToString & "  " & ex.Message

            'Add to Error log data grid
            AddRow2Grid(strError & "|" & Now.ToString("yyyyMMddHHmmss"), dgErrorLogs)
        End Try

        Return blnContinue
    End Function
    ''' <summary>
    ''' Writes the place array and vehicle readings to the car's row in Cars. The array needs at
    ''' least eight elements. Nothing entries are filled in place, so the caller's array also holds
    ''' these defaults afterwards.
    ''' </summary>
    Private Sub UpdateCARStable(ByVal _strGPSTime As String,
                                ByVal _strParsedLatitude As String,
                                ByVal _strParsedLongitude As String,
                                ByVal _intCurrentgpsRow As Integer,
                                ByVal _strCurrentPlaces() As String,
                                ByVal _strSpeed As String,
                                ByVal _strAcc As String,
                                ByVal _strPower As String,
                                ByVal _strDoor As String,
                                ByVal _strCarID As String,
                                ByVal _strReceivedBy As String)

        Dim strSQL As String
        Try

            ' Text fields 1 to 3 default to empty, and the ID and distance fields 4 to 7 default
            ' to "0".
            If IsNothing(_strCurrentPlaces(1)) Then
                _strCurrentPlaces(1) = ""
            End If

            If IsNothing(_strCurrentPlaces(2)) Then
                _strCurrentPlaces(2) = ""
            End If

            If IsNothing(_strCurrentPlaces(3)) Then
                _strCurrentPlaces(3) = ""
            End If

            If IsNothing(_strCurrentPlaces(4)) Then
                _strCurrentPlaces(4) = "0"
            End If

            If IsNothing(_strCurrentPlaces(5)) Then
                _strCurrentPlaces(5) = "0"
            End If

            If IsNothing(_strCurrentPlaces(6)) Then
                _strCurrentPlaces(6) = "0"
            End If

            If IsNothing(_strCurrentPlaces(7)) Then
                _strCurrentPlaces(7) = "0"
            End If

            strSQL = " UPDATE [Cars] SET LastKnownLatLonDate = @GPSTime "
            strSQL += " , LastKnownLatitude = @Latitude "
            strSQL += " , LastKnownLongitude = @Longitude "
            strSQL += " , LastKnownID = @LastKnownID "
            strSQL += " , LastKnownStreet = @Street "
            strSQL += " , LastKnownBarangay = @Barangay "
            strSQL += " , LastKnownCity = @City "
            strSQL += " , LastKnownCityID = @CityID "
            strSQL += " , LastKnownBarangayID = @BarangayID "
            strSQL += " , LastKnownStreetID = @StreetID "
            strSQL += " , LastKnownSpeed = @Speed "
            strSQL += " , LastKnownACC = @Acc "
            strSQL += " , LastKnownPower = @Power "
            strSQL += " , LastKnownDoor = @Door "
            strSQL += " , ReceivedBy = @ReceivedBy "
            strSQL += " , LastKnownGeoCodeLocationDistance = @Distance "
            strSQL += " WHERE id = @CarID "
            ' The update applies only when the new GPS time is later than the stored one, so a
            ' late older message cannot overwrite a newer position; a NULL stored date matches no
            ' row either.
            strSQL += " AND LastKnownLatLonDate < @GPSTime "
            Using mycon As New SqlClient.SqlConnection(ConnectionStringMSQL)
                Using mycom As New SqlClient.SqlCommand(strSQL, mycon)
                    mycom.Parameters.AddWithValue("@GPSTime", _strGPSTime.Trim)
                    ' With the invariant culture, "14.5995" parses with a dot on any machine
                    ' locale. A value that does not parse raises an exception, which is logged and
                    ' leaves the row unchanged.
                    mycom.Parameters.AddWithValue("@Latitude", Double.Parse(_strParsedLatitude.Trim, Globalization.CultureInfo.InvariantCulture))
                    mycom.Parameters.AddWithValue("@Longitude", Double.Parse(_strParsedLongitude.Trim, Globalization.CultureInfo.InvariantCulture))
                    mycom.Parameters.AddWithValue("@LastKnownID", _intCurrentgpsRow)
                    If _strCurrentPlaces(0) Is Nothing Then
                        mycom.Parameters.AddWithValue("@Street", "")
                    Else
                        mycom.Parameters.AddWithValue("@Street", _strCurrentPlaces(0).ToString)
                    End If

                    mycom.Parameters.AddWithValue("@Barangay", _strCurrentPlaces(1).ToString)
                    mycom.Parameters.AddWithValue("@City", _strCurrentPlaces(2).ToString)
                    ' Empty ID strings are stored as "0", the same as Nothing above.
                    mycom.Parameters.AddWithValue("@CityID", IIf(_strCurrentPlaces(4) = "", "0", _strCurrentPlaces(4)))
                    mycom.Parameters.AddWithValue("@BarangayID", IIf(_strCurrentPlaces(5) = "", "0", _strCurrentPlaces(5)))
                    mycom.Parameters.AddWithValue("@StreetID", IIf(_strCurrentPlaces(6) = "", "0", _strCurrentPlaces(6)))
                    mycom.Parameters.AddWithValue("@Speed", Double.Parse(_strSpeed.Trim, Globalization.CultureInfo.InvariantCulture))
                    mycom.Parameters.AddWithValue("@Acc", Double.Parse(_strAcc.Trim, Globalization.CultureInfo.InvariantCulture))
                    mycom.Parameters.AddWithValue("@Power", Double.Parse(_strPower.Trim, Globalization.CultureInfo.InvariantCulture))
                    mycom.Parameters.AddWithValue("@Door", Double.Parse(_strDoor.Trim, Globalization.CultureInfo.InvariantCulture))
                    ' Mid keeps at most the first 13 characters.
                    mycom.Parameters.AddWithValue("@ReceivedBy", Mid(_strReceivedBy, 1, 13))
                    mycom.Parameters.AddWithValue("@Distance", _strCurrentPlaces(7).ToString)
                    mycom.Parameters.AddWithValue("@CarID", _strCarID)
                    mycom.Connection.Open()
                    mycom.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            Dim strTime As String
            Dim strError As String

            strTime = Now.ToShortTimeString
            strError = strTime & "|" & "UpdateCarsTable " & _
                "|" & intErrorSection.ToString & "  " & ex.Message

            'Add to Error log data grid
            AddRow2Grid(strError & "|" & Now.ToString("yyyyMMddHHmmss"), dgErrorLogs)
        End Try

    End Sub

End Class
