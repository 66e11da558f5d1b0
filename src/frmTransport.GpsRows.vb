' Reads recent, unparsed GPS messages from SQL Server, turns each into a position, and records it
' while showing progress on the form. MDBSourceParser drives the batch. It filters message bodies
' with VerifyGPSBodyField, gets signal fields from device or app views, passes them to
' NormalParsing, then writes the result through SaveParse2GPSTable and shows it with AddRow2Grid.
' Each step records its stage in the shared intErrorSection, so the error grid shows where a
' failure happened. Handled messages get Parsed set to 1, or to 4 when rejected, and place data is
' read from the shared strCurrentPlaces array rather than passed as parameters.
Imports System.Data.SqlClient

Partial Public Class frmTransport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the current time in lblClock and calls Refresh so the form repaints at once, even
    ''' while a long batch runs on the UI thread.
    ''' </summary>
    Public Sub UIUpdate(ByVal strPlace01 As String, ByVal strPlace02 As String, ByVal strPlace03 As String, ByVal strCounter As String)

        lblClock.Text = Now.ToLongTimeString
        Me.Refresh()
    End Sub

#Region "Create GPS nad UPDATE GPS"
    ''' <summary>
    ''' Processes at most ten matching messages per call, newest first; a later call picks up the
    ''' rest because handled rows get Parsed set and drop out of the filter.
    ''' </summary>
    Private Sub MDBSourceParser()
        Dim intMessageCounter As Integer = 0
        Dim strFinalParsed As String = "0"
        Dim strPhonefiller As String

        strFinalParsed = 0

        Dim strQuery As String
        Dim strTagRowAs5 As String
        Dim strRejectReason As String = 0

        strQuery = " SELECT TOP 10 carID = C.ID, B.MessageID, A.ID, A.PhoneNumber,Body, C.LastKnownLatitude, C.LastKnownLongitude, C.LastKnownID, D.vwSQL,C.PlateNumber, B.[Power] "
        strQuery = strQuery & "   , ActualSignalInterval = DATEDIFF(SECOND,(C.LastKnownLatLonDate),GETDATE()) , C.UserType  "
        strQuery = strQuery & "   , SendReceiveDateTime   , A.ReceivedBy, GPSid = B.ID "
        strQuery = strQuery & " FROM [Messages] A "

        ' The LEFT JOIN keeps messages that have no GPS row from the last two days; B.MessageID is
        ' then NULL, which SaveParse2GPSTable treats as a new message needing an insert.
        strQuery = strQuery & " LEFT OUTER JOIN GPS B ON A.ID = B.MessageID AND B.GPSTime >  DATEADD(DAY,-2,GETDATE()) "

        ' Only messages whose phone number belongs to a car with ValidTo still in the future are
        ' read, and gpsDevice supplies vwSQL, the view name used to decode the body.
        strQuery = strQuery & " INNER JOIN CARS C ON A.PhoneNumber = C.PhoneNumber AND C.ValidTo > GETDATE() "
        strQuery = strQuery & " INNER JOIN gpsDevice D ON C.GPSModel = d.ID "

        strQuery = strQuery & " WHERE "


        ' B.City is also NULL when the join found no GPS row, so both new messages and rows still
        ' lacking city or street data qualify; the FORMAT comparison limits the batch to messages
        ' received on the current calendar day.
        strTagRowAs5 = " sysCreator = 300 And (B.City is null OR B.Street = '0')"
        strTagRowAs5 = strTagRowAs5 & " AND  FORMAT( SendReceiveDateTime,'yyyyMMdd') =  FORMAT( GETDATE(),'yyyyMMdd')"
        strTagRowAs5 = strTagRowAs5 & " AND (A.Parsed = 0 OR A.Parsed IS Null) "
        ' Bodies starting with 'lat:lon' are excluded here and are also rejected later by
        ' VerifyGPSBodyField.
        strTagRowAs5 = strTagRowAs5 & " AND LEFT(Body,7) <> 'lat:lon' "
        strQuery = strQuery & strTagRowAs5
        strQuery = strQuery & "   ORDER BY SendReceiveDateTime DESC "

        Using connection As SqlConnection = New SqlConnection(ConnectionStringMSQL)

            Try
                ' intErrorSection carries the stage, and from here on the message ID, into any
                ' error row logged by the Catch below.
                intErrorSection = "0"
                Using lcmd As SqlCommand = New SqlCommand(strQuery, connection)
                    lcmd.Connection.Open()
                    Using lrd As SqlDataReader = lcmd.ExecuteReader
                        ' Exit Sub inside the Using blocks still disposes the reader and the
                        ' connection.
                        If lrd.HasRows = False Then
                            Exit Sub
                        End If

                        Dim strParsed3LATITUDE As String = 0
                        Dim strParsed4LONGITUDE As String = 0
                        While lrd.Read()

                            'do processing here
                            intErrorSection = "1 -  " & lrd("ID").ToString
                            ' Each new log line is prepended, so the text box reads from the
                            ' latest entry downward.
                            txtTransportLog.Text = "verify if the Messages Body field is a valid GPS message  " & Now.ToLongTimeString & vbNewLine & txtTransportLog.Text

                            ' An empty result means the body has no usable LAT: marker; rows whose
                            ' view is APP are still let through because they are decoded from
                            ' other views.
                            strPhonefiller = VerifyGPSBodyField(lrd("body").Replace(Chr(34), ""))
                            If strPhonefiller = "" And lrd("vwSQL") <> "APP" Then
                                Dim strUpdateMessageStatus As String
                                strUpdateMessageStatus = " update messages set parsed = 1 where id =" & lrd("id").ToString
                                QFunctions.CreateCommand(strUpdateMessageStatus, ConnectionStringMSQL)
                                Continue While
                            End If
                            Dim strWhichDBShouldUSElat As String
                            strWhichDBShouldUSElat = ""
                            ' The suffix selects a variant decoding view. When a body contains
                            ' both words, _Help wins because it is assigned last; for example,
                            ' vwSQL 'vw_x' with body 'HELP ME' decodes from 'vw_x_Help'.
                            If lrd("body").toupper.Contains("POWER") = True Then strWhichDBShouldUSElat = "_Power"
                            If lrd("body").TOUPPER.Contains("HELP ME") = True Then strWhichDBShouldUSElat = "_Help"
                            intErrorSection = " 101 -  " & lrd("ID").ToString
                            ' GPS_Signal(8) has nine slots, 0 to 8, read below as latitude,
                            ' longitude, speed, direction, GPS time, power, door, altitude and ACC
                            ' state.
                            Dim GPS_Signal(8) As String
                            If lrd("vwSQL") = "APP" Then

                                ' Contains is case-sensitive here, so only a lowercase 'lat' sends
                                ' an app message through the TK103A view; the message is marked
                                ' parsed before processing goes on.
                                If lrd("Body").contains("lat") = True Then
                                    GPS_Signal = GetGPSSignalDataFromDEVICE(lrd("id"), "vw_signalTK103A")

                                    intErrorSection = " 101APP -  " & lrd("ID").ToString
                                    Dim strquery_UpdateMessageStatus = "UPDATE Messages SET Parsed =1 WHERE ID = " & lrd("ID").ToString
                                    QFunctions.CreateCommand(strquery_UpdateMessageStatus, ConnectionStringMSQL)

                                Else
                                    ' Other app messages go to GetGPSSignalDataFromAPP and are
                                    ' marked parsed; the loop then skips GPS saving and grid
                                    ' display for them.
                                    GPS_Signal = GetGPSSignalDataFromAPP(lrd("id"), lrd("PhoneNumber"), lrd("ReceivedBy"))
                                    Dim strquery_UpdateMessageStatus = "UPDATE Messages SET Parsed =1 WHERE ID = " & lrd("ID").ToString
                                    QFunctions.CreateCommand(strquery_UpdateMessageStatus, ConnectionStringMSQL)
                                    Continue While
                                End If
                            Else
                                GPS_Signal = GetGPSSignalDataFromDEVICE(lrd("id"), lrd("vwSQL") + strWhichDBShouldUSElat)
                            End If

                            intErrorSection = "102"
                            ' A Nothing result marks the message rejected (Parsed = 4) instead of
                            ' parsed.
                            If GPS_Signal Is Nothing Then
                                TagMessageAsReject(lrd("ID"))
                                Continue While 'skip the rest of the code below
                            End If
                            ' A missing ACC value marks the message parsed without saving a
                            ' position, so it is not read again.
                            If GPS_Signal(8) Is Nothing Then
                                Dim strquery_UpdateMessageStatus As String
                                strquery_UpdateMessageStatus = " update messages set parsed = 1 where id =" & lrd("id").ToString

                                QFunctions.CreateCommand(strquery_UpdateMessageStatus, ConnectionStringMSQL)
                                Continue While 'skip the rest of the code below
                            End If

                            intErrorSection = 2
                            strParsed3LATITUDE = GPS_Signal(0)
                            strParsed4LONGITUDE = GPS_Signal(1)
                            Dim strSpeed As String = GPS_Signal(2)
                            Dim strTK103Direction As String = GPS_Signal(3)
                            Dim strGPSTime As String = GPS_Signal(4)
                            Dim strTK103Power As String = GPS_Signal(5)
                            Dim strTK103DOORState As String = GPS_Signal(6)
                            Dim strParsed7Altitude As String
                            ' A non-numeric altitude is stored as 0, and a message box naming the
                            ' message ID and view blocks the loop until it is dismissed.
                            If IsNumeric(GPS_Signal(7)) = True Then
                                strParsed7Altitude = GPS_Signal(7)
                            Else
                                strParsed7Altitude = "0"
                                MsgBox(lrd("id").ToString + "  " + lrd("vwSQL") + "  " + strWhichDBShouldUSElat)
                            End If

                            Dim strTK103ACCState = GPS_Signal(8)


                            If chkDontUseInternet.Checked = True Then
                                Dim SearchListPlaces = True
                            End If

                            intErrorSection = 3
                            Dim intNewCounter As Integer = 0
                            ' logNotMoving is a form-level flag reset for each row, so a value
                            ' left from an earlier row never adds ' - Not Moving' to this one.
                            logNotMoving = False
                            Dim _bolRowAdded As Integer

                            ' When NormalParsing returns False the row is skipped with no save, no
                            ' display and no heartbeat update.
                            If NormalParsing(strParsed3LATITUDE, strParsed4LONGITUDE, intNewCounter, strGPSTime, _bolRowAdded, lrd) = False Then
                                Continue While 'skip the rest of the code below
                            End If

                            intErrorSection = 4
                            Dim strNewGPSTable_RowID As String
                            strNewGPSTable_RowID = SaveParse2GPSTable(lrd, strGPSTime, strParsed3LATITUDE, strParsed4LONGITUDE, strSpeed, strTK103Power, strParsed7Altitude, strTK103DOORState, strTK103Direction)

                            intErrorSection = 6
                            Dim strParse2Console As String
                            ' AddRow2Grid splits this string on '|', so the field order here must
                            ' match the dgTransaction column order; strGPSTime must be parseable
                            ' by CDate or the Catch ends the batch.
                            strParse2Console = Now.ToShortTimeString _
                                              & "|" & CDate(strGPSTime).ToString("HH:mm") _
                                              & "|" & lrd("ID").ToString
                            ' Power shows blank when the trimmed value is '1' and 'OFF' otherwise.
                            strParse2Console = strParse2Console + ("|" + IIf(strTK103Power.Trim = "1", "", "OFF") + "|" + lrd("PlateNumber").ToString)
                            strParse2Console = strParse2Console & "|" & strWhichDBShouldUSElat.ToUpper.Replace("_", "") & strCurrentPlaces(0) & ","

                            strParse2Console = strParse2Console & strCurrentPlaces(1) & ", " & strCurrentPlaces(2) & "|" & strCurrentPlaces(3)

                            If logNotMoving = True Then strParse2Console = strParse2Console & " - Not Moving "

                            intErrorSection = 61
                            ' Elapsed minutes: an ActualSignalInterval of 150 seconds shows 2.5.
                            ' The next field scales strCurrentPlaces(7) by 1000, so 0.0123 shows
                            ' as 12.3, in line with the PointProximity(m) header.
                            strParse2Console = strParse2Console & "|" & Math.Round((lrd("ActualSignalInterval") / 60), 2).ToString
                            strParse2Console = strParse2Console & "|" & Math.Round(strCurrentPlaces(7) * 1000, 1).ToString
                            strParse2Console = strParse2Console & "|" & Now.ToString("yyyyMMddHHmmss")
                            strParse2Console = strParse2Console & "|" & strNewGPSTable_RowID
                            strParse2Console = strParse2Console & "|" & strCurrentPlaces(4)
                            strParse2Console = strParse2Console & "|" & strCurrentPlaces(5)
                            strParse2Console = strParse2Console & "|" & strCurrentPlaces(6)

                            strParse2Console = strParse2Console & "|" & strParsed3LATITUDE
                            strParse2Console = strParse2Console & "|" & strParsed4LONGITUDE

                            AddRow2Grid(strParse2Console, dgTransaction)

                            ' Once more than 60 seconds have passed since dteStartSpeedGauge, the
                            ' count is shown and reset to 0; the row that triggers the reset is
                            ' not counted.
                            If DateDiff(DateInterval.Second, dteStartSpeedGauge, Now) > 60 Then

                                lblParseSpeed.Text = intParsedSpeedCounter.ToString & " /minute"
                                dteStartSpeedGauge = Now
                                intParsedSpeedCounter = 0
                            Else
                                intParsedSpeedCounter += 1
                            End If

                            intMessageCounter += 1

                            Dim strUpdateLogTime As String
                            ' Each saved row refreshes the SMSPARSER logDate, a heartbeat showing
                            ' the parser is running.
                            strUpdateLogTime = " UPDATE logSystem SET logDate = GETDATE() WHERE logName = 'SMSPARSER' "
                            QFunctions.CreateCommand(strUpdateLogTime, ConnectionStringMSQL)

                            intErrorSection = 7

                        End While

                    End Using
                End Using
            Catch ex As Exception
                ' A timeout ends the batch without logging. Any other exception adds an error row
                ' and also abandons the remaining rows until the next call.
                If InStr(ex.Message, "Timeout expired") > 0 Then
                    Exit Sub
                End If
                Dim strBuilderx As String
                strBuilderx = Now.ToShortTimeString & "| MDBSourceParser   " & intErrorSection.ToString
                strBuilderx = strBuilderx & "|" & intErrorSection.ToString & "  " & ex.Message
                strBuilderx = strBuilderx & "|" & Now.ToString("yyyyMMddHHmmss")
                AddRow2Grid(strBuilderx, dgErrorLogs)

                Exit Sub
            End Try

        End Using
    End Sub
    ''' <summary>
    ''' Parsed = 4 marks a message whose signal could not be decoded; the batch query reads only
    ''' Parsed 0 or NULL, so it is not picked up again.
    ''' </summary>
    Private Sub TagMessageAsReject(ByVal _id As Integer)
        Dim strsql As String
        strsql = " UPDATE [Messages] SET Parsed = 4 WHERE id = " & _id.ToString
        QFunctions.CreateCommand(strsql, ConnectionStringMSQL)
    End Sub
    ''' <summary>
    ''' Adds one row whose cells are the '|' pieces in order, trims the grid to the nudRows limit,
    ''' re-sorts it and scrolls to the top.
    ''' </summary>
    Private Sub AddRow2Grid(ByVal _strRowDetails As String, ByVal dgv As DataGridView)
        Dim rowArray As String() = Split(_strRowDetails, "|")
        dgv.Rows.Add(rowArray)  'add the new row array

        dgv.ClearSelection()      'deselect all items
        Dim _intCounter As Integer = dgv.Rows.Count - 2

        ' check if the number of rows property is higher than the current count, 
        ' remove the last item from the list
        If dgv.Rows.Count > nudRows.Value Then
            ' At most one row is removed per call: with nudRows.Value at 100, a count of 101 drops
            ' back to 100. Removal works through selection and CurrentCell, and the sort below
            ' restores order afterward.
            dgv.Rows.Item(_intCounter).Selected = True    'select the last row, if not it will be impossible to program the delete feature
            dgv.CurrentCell = dgv.Rows(_intCounter).Cells(0)
            dgv.Rows.Remove(dgv.SelectedRows(0))      'set the focus of the grid to maintain one row at all time
        End If
        ' The grid must contain a column named SortColumn. After sorting, row 0 is made current
        ' and scrolled into view so the top of the list stays visible.
        dgv.Sort(dgv.Columns("SortColumn"), System.ComponentModel.ListSortDirection.Descending)

        If dgv.Rows.Count > 0 Then
            dgv.CurrentCell = dgv.Rows(0).Cells(0)
            dgv.FirstDisplayedScrollingRowIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Sets headers to bold white on navy and sets widths and captions by column name, so the grid
    ''' must already contain columns named Time, GPSRow, gpsTime, Power, PlateNumber, Elapsed,
    ''' Transaction and PointProximity.
    ''' </summary>
    Private Sub SetupDataGridView(ByVal _dgv As DataGridView)
        ' master datagrid master page settings
        With _dgv.ColumnHeadersDefaultCellStyle
            .BackColor = Color.Navy
            .ForeColor = Color.White
            .Font = New Font(_dgv.Font, FontStyle.Bold)
        End With

        '' setup the format in which the grid nddi wo be populated
        With _dgv
            .Columns("Time").Width = 71
            .Columns("Time").HeaderText = "Time_Parsed"
            .Columns("GPSRow").Width = 51
            .Columns("GPSRow").HeaderText = "Row"
            .Columns("gpsTime").HeaderText = "GPS"
            .Columns("gpsTime").Width = 51
            .Columns("Power").Width = 51
            .Columns("PlateNumber").Width = 57
            .Columns("PlateNumber").HeaderText = "Plate"
            .Columns("Elapsed").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Elapsed").Width = 58
            .Columns("Transaction").Width = 291
            .Columns("PointProximity").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("PointProximity").HeaderText = "PointProximity(m)"
            .Columns("PointProximity").Width = 110
        End With
    End Sub

    ''' <summary>
    ''' Returns the body from the first 'LAT' onward, or an empty string when the body is unusable
    ''' or an exception occurs.
    ''' </summary>
    Private Function VerifyGPSBodyField(_strBody As String)
        ''
        ''TK103 sample
        '' "lat:lon,14.6011,121.4212,time:2014/11/14 10:29:57,speed:0.00,H05|4000|00003e80,power:5.660V,door:OFF,status:011c,sat:09"
        Dim strBody As String = ""
        Try
            Dim strNewBody As String = _strBody.Replace(Chr(34), "")
            ' Bodies containing the lowercase 'lat:lon' header are rejected outright, even though
            ' their upper-cased form also contains 'LAT:'.
            If InStr(strNewBody, "lat:lon") > 0 Then
                strBody = ""
                Return strBody
            End If
            If InStr(strNewBody.ToUpper, "LAT:") = 0 Then
                strBody = ""
                Return strBody
            End If
            ' InStr and Mid are 1-based: for 'Pos lat:14.6,lon:121.4', InStr finds 'LAT' at 5 and
            ' Mid returns 'lat:14.6,lon:121.4' with its original casing.
            strNewBody = Mid(strNewBody, InStr(strNewBody.ToUpper, "LAT"))
            strBody = strNewBody
        Catch ex As Exception
            Dim strBuilder As String
            ' The error row uses the caller's intErrorSection; strBody is still empty here, so the
            ' function returns an empty string.
            strBuilder = Now.ToShortTimeString & "| VerifyGPSBodyField   " & intErrorSection.ToString
            strBuilder = strBuilder & "|" & intErrorSection.ToString & "  " & ex.Message
            strBuilder = strBuilder & "|" & Now.ToString("yyyyMMddHHmmss")
            AddRow2Grid(strBuilder, dgErrorLogs)
        End Try
        Return strBody
    End Function

    ''' <summary>
    ''' Writes the parsed position in one of three ways. It inserts a GPS row for a new message,
    ''' re-times the car's last GPS row for a duplicate, or fills in place names on an existing row,
    ''' and it returns the GPS row ID as text.
    ''' </summary>
    Private Function SaveParse2GPSTable(_lrd As SqlDataReader, _strGPSTime As String, _strParsedLatitude As String, _strParsedLongitude As String,
                                        _strSpeed As String, _strPower As String, _strAcc As String, _strDoor As String, _strDirection As String) As String
        Dim strQuery As String
        Dim intGPSGeneratedRowID As Integer
        Dim strParsedSource As Integer
        Dim strStreet As String
        Dim strBrgy As String
        Dim strPhoneNumber As String
        Dim strGPSRow As String
        '' create a new row on the GPS table, this wil operate like a transaction log

        Try
            ' Both branches below store the source: a null one gives 999, and a non-null name
            ' not listed below leaves the default of 0.
            If strCurrentPlaces(3) Is Nothing Then strParsedSource = 999
            ' The source name is upper-cased, so it matches the cases below whatever its casing.
            Dim strGeoSource As String = If(strCurrentPlaces(3) Is Nothing, "", strCurrentPlaces(3).ToString.ToUpper)
            Select Case strGeoSource
                Case "GOOGLE"
                    strParsedSource = 4
                Case "NOMINATIMSTREET"
                    strParsedSource = 45
                Case "NOMINATIMBARANGAY"
                    strParsedSource = 47
                Case "NOMINATIMSTREETBARANGAY"
                    strParsedSource = 49
                Case "NOMINATIMCITY"
                    strParsedSource = 50
                Case "DB05"
                    strParsedSource = 5
                Case "DB10"
                    strParsedSource = 10
                Case "DB15"
                    strParsedSource = 15
                Case "DB20"
                    strParsedSource = 20
                Case "DB25"
                    strParsedSource = 25
            End Select
            '' if message is a new message
            If IsDBNull(_lrd("MessageID")) Then
                ' intDuplicateCounter is shared form state; at 1 or less a new row is inserted,
                ' and above that only the GPS time of the car's LastKnownID row is updated.
                If intDuplicateCounter <= 1 Then
                    ' Phone numbers are stored with a leading '+', so '12345' becomes '+12345'.
                    If Strings.Left(_lrd("PhoneNumber"), 1) <> "+" Then
                        strPhoneNumber = "+" + _lrd("PhoneNumber")
                    Else
                        strPhoneNumber = _lrd("PhoneNumber")
                    End If
                    '' if user type is FREE only close the streets automatically
                    ''
                    strGPSRow = "0"
                    ' When every place slot is empty, the function returns Nothing before
                    ' inserting, and the message is not marked parsed.
                    If strCurrentPlaces(0) Is Nothing And strCurrentPlaces(1) Is Nothing And strCurrentPlaces(2) Is Nothing And strCurrentPlaces(3) Is Nothing And
                        strCurrentPlaces(4) Is Nothing And strCurrentPlaces(5) Is Nothing And strCurrentPlaces(6) Is Nothing And strCurrentPlaces(7) Is Nothing And
                        strCurrentPlaces(0) Is Nothing Then
                        strParsedSource = 999
                        Exit Function
                    Else

                        If strCurrentPlaces(4) IsNot Nothing Then strGPSRow = strCurrentPlaces(4).ToString
                        If strCurrentPlaces(5) Is Nothing Then strStreet = "0" Else strStreet = strCurrentPlaces(5).ToString
                        If strCurrentPlaces(6) Is Nothing Then strBrgy = "0" Else strBrgy = strCurrentPlaces(6).ToString

                        ' In VB a Nothing string equals "", so a missing proximity is also set to
                        ' 0 before it goes to the stored procedure.
                        If strCurrentPlaces(7) = "" Then
                            strCurrentPlaces(7) = 0
                        End If

                    End If
                    ' The stored procedure returns the new GPS row ID; CInt throws on a
                    ' non-numeric result, which is handled by the Catch.
                    intGPSGeneratedRowID = CInt(CreateCommand_SProc_New_gps_row(ConnectionStringMSQL, _lrd("CarID").ToString, strPhoneNumber, _strGPSTime.Trim,
                                                                         _strParsedLatitude.Trim, _strParsedLongitude.Trim, _strSpeed, _strPower, _strAcc,
                                                                         _strDoor, _strDirection.Trim, _lrd("ID").ToString, strGPSRow, strStreet, strBrgy, strCurrentPlaces(7), strParsedSource.ToString))

                    If intGPSGeneratedRowID = 0 Then
                        MsgBox("zero id generated on GPS table ID field from sproc call")
                    End If
                    intErrorSection = 410 '' insert new row on Gps table
                Else
                    intErrorSection = 420  '' update the same GPs time
                    ' Single quotes are doubled so the time text stays inside its SQL literal.
                    strQuery = "UPDATE gps SET gpstime = '" & _strGPSTime.Trim.Replace("'", "''") & "' WHERE id = " & _lrd("LastKnownID").ToString
                    QFunctions.CreateCommand(strQuery, ConnectionStringMSQL)
                    ' In this path the returned ID is the car's existing LastKnownID.
                    intGPSGeneratedRowID = CInt(_lrd("LastKnownID"))
                End If
                '' update message record as being parsed
                intErrorSection = 430
                ' Both the insert path and the duplicate path mark the message parsed before the
                ' car record is updated.
                strQuery = " UPDATE [Messages] SET Parsed = 1 WHERE id = " & _lrd("ID").ToString
                QFunctions.CreateCommand(strQuery, ConnectionStringMSQL)

                '' get the messag eparameters
                intErrorSection = 432

                ' UpdateCARStable receives the same position, the new or reused GPS row ID and the
                ' place array.
                UpdateCARStable(_strGPSTime, _strParsedLatitude, _strParsedLongitude, intGPSGeneratedRowID, strCurrentPlaces, _strSpeed, _strAcc, _strPower, _strDoor, _lrd("CarID").ToString, _lrd("ReceivedBy"))
                intErrorSection = 435
                intErrorSection = 440
            Else '' message is duplicte or a free message, data is on MESSAGES table
                '' their MESSAGEID field should have a reference In the MESSAGES table
                intErrorSection = 450
                ' Refreshes Street, Barangay and City from place slots 0 to 2, plus the source
                ' code, on the GPS row already tied to this message. This path returns '0' and
                ' leaves Messages.Parsed unchanged, and an empty slot makes Replace throw into the
                ' Catch.
                strQuery = " UPDATE GPS SET Street = '" & strCurrentPlaces(0).Replace("'", "''") & "' , Barangay = '" & strCurrentPlaces(1).Replace("'", "''") & "' , City = '" & strCurrentPlaces(2).Replace("'", "''") & "'  , GeolocationSource = " & strParsedSource.ToString
                strQuery = strQuery & "  WHERE MessageID = " & _lrd("MessageID").ToString
                QFunctions.CreateCommand(strQuery, ConnectionStringMSQL)
            End If
            Return intGPSGeneratedRowID.ToString
        Catch ex As Exception
            Dim strBuilderx As String
            strBuilderx = Now.ToShortTimeString & "|SaveParse2GPSTable "
            strBuilderx = strBuilderx & "|" & intErrorSection.ToString & "  " & ex.Message
            strBuilderx = strBuilderx & "|" & Now.ToString("yyyyMMddHHmmss")
            ' On failure the error is logged and Nothing is returned, so the caller's grid row
            ' shows an empty row ID.
            AddRow2Grid(strBuilderx, dgErrorLogs)
            Exit Function
        End Try
    End Function

#End Region

End Class
