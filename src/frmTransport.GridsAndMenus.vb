' Sets up the column layouts of the transaction, places and error-log grids, and handles the
' form's right-click menu, timer, buttons and setting checkboxes. It also does database work. It
' adds per-server geocode counters into a daily tally table, inserts a GPS row through a stored
' procedure, and expands a stored message of packed 15-character records into readable position
' messages. It also loads a latitude-to-table lookup into shared arrays. Most database routines
' report a failure as a pipe-separated line added to the error-log grid through AddRow2Grid
' instead of throwing it. The context-menu handlers read the transaction grid's current row by
' column name, so they depend on the names created in Createdgv_Transaction and on the right-click
' handler selecting the clicked row first.
Partial Public Class frmTransport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Columns.Add takes the column name first and the header text second. The menu handlers look
    ''' cells up by the names StreetID, BarangayID, CityID, Latitude and Longitude, so renaming any
    ''' of those columns breaks them, while headers can change freely.
    ''' </summary>
    Private Sub Createdgv_Transaction()

        dgTransaction.Columns.Add("Time", "Time_Parsed")
        dgTransaction.Columns.Add("gpsTime", "GPSTime")
        dgTransaction.Columns.Add("GPSRow", "GPSRow")
        dgTransaction.Columns.Add("Power", "Power")
        dgTransaction.Columns.Add("PlateNumber", "PlateNumber")
        dgTransaction.Columns.Add("Transaction", "Transaction")
        dgTransaction.Columns.Add("GeoCode", "GeoCode")
        dgTransaction.Columns.Add("Elapsed", "Elapsed")

        dgTransaction.Columns.Add("PointProximity", "PointProximity")

        ' The column named SortColumn is shown under the header Sort, and the places and error-log
        ' grids use the same name and header.
        dgTransaction.Columns.Add("SortColumn", "Sort")
        dgTransaction.Columns.Add("GPSid", "GPSid")
        dgTransaction.Columns.Add("CityID", "CityID")
        dgTransaction.Columns.Add("BarangayID", "BarangayID")
        dgTransaction.Columns.Add("StreetID", "StreetID")
        dgTransaction.Columns.Add("Latitude", "Latitude")
        dgTransaction.Columns.Add("Longitude", "Longitude")

        ' SetupDataGridView runs only after all columns exist; in this file only the transaction
        ' grid goes through it.
        SetupDataGridView(Me.dgTransaction)
    End Sub

    Private Sub Createdgv_Places()
        dgPlaces.Columns.Add("id", "id")
        dgPlaces.Columns.Add("PlaceType", "PlaceType")
        dgPlaces.Columns.Add("PlaceName", "PlaceName")

        dgPlaces.Columns.Add("SortColumn", "Sort")

    End Sub

    ''' <summary>
    ''' Adds the in-memory per-server geocode counters into one row per server per day. For each
    ''' server with a nonzero counter it reads today's stored count. A result of zero leads to an
    ''' insert that starts the row at the counter, and any other result adds the counter to the
    ''' stored count: a counter of 12 against a stored 40 gives 52.
    ''' </summary>
    Private Sub GeoCodeTransaction()

        ' Nothing to add when the server list has not been loaded, and this also guards the Length
        ' call in the loop.
        If IsNothing(GeoCodeServerAllServerName) Then
            Exit Sub
        End If

        Dim strSQL As String
        Dim intCount As Integer
        Dim intTransactionCounter As Integer
        Dim x As Integer
        For x = 0 To GeoCodeServerAllServerName.Length - 1
            ' Servers with nothing to record are skipped, so no empty daily rows are created for
            ' them.
            If GeoCodeServerTransactionCounter(x) = 0 Then
                Continue For
            End If


            intTransactionCounter = GeoCodeServerTransactionCounter(x)


            Try
                ' Today's date is matched by formatting SYSDATETIME as yyyy-MM-dd text, and the
                ' server name has its single quotes doubled so it stays inside the SQL literal.
                strSQL = "Select  GeocodeCount FROM GeoCodeTransaction " & _
                    "WHERE  TransactionDate = FORMAT(SYSDATETIME(),'yyyy-MM-dd') AND Server = '" & Replace(GeoCodeServerAllServerName(x), "'", "''") & "' "


                intCount = QFunctions.GetScalar(strSQL, ConnectionStringMSQL)
                If intCount = 0 Then
                    ' A new row gets the fixed limit 2500, and the device count is copied from the
                    ' label text straight into the statement.
                    strSQL = " INSERT INTO GeoCodeTransaction ([TransactionDate],[GeocodeCount],[GeoCodeLimit],[Devicecount],[Server]) " & _
                            " VALUES (GETDATE()," & intTransactionCounter.ToString & ", 2500, " & Me.lblDeviceCount.Text & ", '" & Replace(GeoCodeServerAllServerName(x), "'", "''") & "' ) "

                    QFunctions.CreateCommand(strSQL, ConnectionStringMSQL)
                Else
                    strSQL = " UPDATE GeoCodeTransaction SET GeocodeCount = GeocodeCount + " & intTransactionCounter.ToString & _
                            " WHERE TransactionDate = FORMAT(SYSDATETIME(),'yyyy-MM-dd') AND Server = '" & Replace(GeoCodeServerAllServerName(x), "'", "''") & "' "

                    QFunctions.CreateCommand(strSQL, ConnectionStringMSQL)

                End If


            Catch ex As Exception
                Dim indErrorMessage As String

                indErrorMessage = Now.ToShortTimeString
                indErrorMessage += "| GeoCodeTransaction   "
                indErrorMessage += "|" & intErrorSection.ToString & "  " & ex.Message

                AddRow2Grid(indErrorMessage & "|" & Now.ToString("yyyyMMddHHmmss"), dgErrorLogs)
            End Try
            ' This sits after the Try block, so the counter is reset even when the write failed;
            ' those counts then appear only in the error-log line.
            GeoCodeServerTransactionCounter(x) = 0
        Next

    End Sub
    ''' <summary>
    ''' Inserts one GPS row through sp_Insert_gps_Row and returns the procedure's RETURN value. The
    ''' string arguments are converted before binding. A non-numeric latitude, longitude, speed,
    ''' power, acc, door, message ID, source or distance makes its conversion throw, and the catch
    ''' logs that failure.
    ''' </summary>
    Public Function CreateCommand_SProc_New_gps_row(ByVal connectionString As String, _
                                        ByVal strCarID As Integer, _
                                        ByVal strPhoneNumber As String, _
                                        ByVal strgpsTime As String, _
                                        ByVal strLatitude As String, _
                                        ByVal strLongitude As String, _
                                        ByVal strSpeed As String, _
                                        ByVal strPower As String, _
                                        ByVal strAcc As String, _
                                        ByVal strDoor As String, _
                                        ByVal strDirection As String, _
                                        ByVal strMessageID As String, _
                                        ByVal strCityID As String, _
                                        ByVal strBarangayID As String, _
                                        ByVal strStreetID As String, _
                                        ByVal strGeoCodeLocationDistance As String, _
                                        ByVal strGeoLocationSource As String)

        Try
            Dim ReturnValue As Integer

            Using connection As New SqlClient.SqlConnection(connectionString)

                Using command As New SqlClient.SqlCommand

                    command.CommandText = "sp_Insert_gps_Row"
                    command.CommandType = CommandType.StoredProcedure
                    command.Connection = connection

                    command.Parameters.AddWithValue("CarID", strCarID)
                    command.Parameters.AddWithValue("PhoneNumber", strPhoneNumber)
                    command.Parameters.AddWithValue("gpsTime", strgpsTime)
                    command.Parameters.AddWithValue("Latitude", CDbl(strLatitude))
                    command.Parameters.AddWithValue("Longitude", CDbl(strLongitude))
                    command.Parameters.AddWithValue("Speed", CInt(strSpeed))
                    command.Parameters.AddWithValue("Power", CInt(strPower))
                    command.Parameters.AddWithValue("Acc", CInt(strAcc))
                    command.Parameters.AddWithValue("Door", CInt(strDoor))
                    ' An empty direction is sent as 0, but a non-empty, non-numeric direction
                    ' still throws in CInt.
                    If strDirection.Length > 0 Then
                        command.Parameters.AddWithValue("Direction", CInt(strDirection))
                    Else
                        command.Parameters.AddWithValue("Direction", 0)
                    End If

                    command.Parameters.AddWithValue("MessageID", CInt(strMessageID))

                    ' City, barangay and street IDs that are not numeric, empty included, are sent
                    ' as 0 instead of failing the insert.
                    If IsNumeric(strCityID) Then
                        command.Parameters.AddWithValue("CityID", CInt(strCityID))
                    Else
                        command.Parameters.AddWithValue("CityID", 0)
                    End If

                    If IsNumeric(strBarangayID) Then
                        command.Parameters.AddWithValue("BarangayID", CInt(strBarangayID))
                    Else
                        command.Parameters.AddWithValue("BarangayID", 0)
                    End If

                    If IsNumeric(strStreetID) Then
                        command.Parameters.AddWithValue("StreetID", CInt(strStreetID))
                    Else
                        command.Parameters.AddWithValue("StreetID", 0)
                    End If
                    command.Parameters.AddWithValue("GeoLocationSource", CInt(strGeoLocationSource))

                    command.Parameters.AddWithValue("GeoCodeLocationDistance", CDbl(strGeoCodeLocationDistance))

                    ' A ReturnValue-direction parameter captures the integer from the procedure's
                    ' RETURN statement, and its value can be read only after ExecuteNonQuery
                    ' completes.
                    Dim p As New SqlClient.SqlParameter("ReturnValue", SqlDbType.Int)

                    p.Direction = ParameterDirection.ReturnValue
                    command.Parameters.Add(p)

                    command.Connection.Open()
                    command.ExecuteNonQuery()


                    ReturnValue = Convert.ToInt32(p.Value)

                    If ReturnValue = 0 Then
                        MsgBox(ReturnValue)
                    End If

                End Using
            End Using

            Return ReturnValue

        Catch ex As Exception
            Dim indErrorMessage As String

            indErrorMessage = Now.ToShortTimeString
            indErrorMessage += "| CreateCommand_Sproc_New_GPS_Row   "
            indErrorMessage += "|" & intErrorSection.ToString & "  " & ex.Message

            AddRow2Grid(indErrorMessage & "|" & Now.ToString("yyyyMMddHHmmss"), dgErrorLogs)

        End Try
    End Function
    ''' <summary>
    ''' Each tick refreshes the clock label and replaces the window title with the text CalculateAge
    ''' builds from dteTimeStarted.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        lblTime.Text = Now.ToLongTimeString
        Text = CalculateAge(dteTimeStarted, 0, 1, 1, 1, 1, 0)
    End Sub

    Private Sub btnRefreshGeoCodeServerList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshGeoCodeServerList.Click
        Call GetNewListofGeoCodeServer()
    End Sub

    ''' <summary>
    ''' Every change is saved to the user settings at once, so the value survives a restart without
    ''' a separate save step.
    ''' </summary>
    Private Sub nudMetersNear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudMetersNear.ValueChanged
        My.Settings.MetersNear = Convert.ToInt32(Me.nudMetersNear.Value)
        My.Settings.Save()
    End Sub

    Private Sub btnCheckGoogleGeocode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckGoogleGeocode.Click
        lblGoogleExceed.Text = ""
    End Sub


    ''' <summary>
    ''' A right-click moves the current cell to the clicked cell. The menu handlers read CurrentRow,
    ''' so they then act on the row under the mouse and not on the row selected before.
    ''' </summary>
    Private Sub dgTransaction_CellMouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgTransaction.CellMouseUp
        If Me.dgTransaction.CurrentCell Is Nothing Then
            Exit Sub
        End If

        ' Clicks on the row or column headers carry index -1 and are ignored.
        If e.ColumnIndex < 0 Or e.RowIndex < 0 Then
            Exit Sub
        End If


        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' The context menu is attached only while a current row exists, so the menu items can
            ' assume CurrentRow is set.
            If Me.dgTransaction.CurrentRow IsNot Nothing Then
                Me.dgTransaction.ContextMenuStrip = Me.ContextMenuStrip1
            Else
                Me.dgTransaction.ContextMenuStrip = Nothing
            End If

            Me.dgTransaction.CurrentCell = Me.dgTransaction.Rows(e.RowIndex).Cells(e.ColumnIndex)
            Me.dgTransaction.CurrentRow.Selected = True
        End If
    End Sub

    Private Sub EditPlaceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditPlaceToolStripMenuItem.Click
        ' The raw cell values of the current row are passed as they are. Each dialog is built on
        ' every click and shown modally, so the grid cannot change while it is open.
        Dim frmEditPlace As New frmEditPlace(Me.dgTransaction.CurrentRow.Cells("StreetID").Value, Me.dgTransaction.CurrentRow.Cells("BarangayID").Value, Me.dgTransaction.CurrentRow.Cells("CityID").Value)
        frmEditPlace.ShowDialog()
    End Sub

    Private Sub HaversineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HaversineToolStripMenuItem.Click
        ' The same pattern serves the three lookup dialogs below: each receives the latitude and
        ' longitude cells of the clicked row.
        Dim frmSearchLatLonInGPSTable As New frmSearchLatLonInGPSTable(Me.dgTransaction.CurrentRow.Cells("Latitude").Value, Me.dgTransaction.CurrentRow.Cells("Longitude").Value)
        frmSearchLatLonInGPSTable.ShowDialog()
    End Sub

    Private Sub NominatimToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NominatimToolStripMenuItem.Click
        Dim frmSearchNominatimGeocode As New frmSearchNominatimGeocode(Me.dgTransaction.CurrentRow.Cells("Latitude").Value, Me.dgTransaction.CurrentRow.Cells("Longitude").Value)
        frmSearchNominatimGeocode.ShowDialog()
    End Sub

    Private Sub GoogleGeocodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GoogleGeocodeToolStripMenuItem.Click

        Dim frmSearchGoogleGeocode As New frmSearchGoogleGeocode(Me.dgTransaction.CurrentRow.Cells("Latitude").Value, Me.dgTransaction.CurrentRow.Cells("Longitude").Value)
        frmSearchGoogleGeocode.ShowDialog()
    End Sub

    ''' <summary>
    ''' Reads one Messages row by id and splits its body into 15-character records. For each record
    ''' it inserts a new Messages row holding a readable latitude, longitude and time line.
    ''' </summary>
    Private Function GetGPSSignalDataFromAPP(ByVal intID As Integer, ByVal _strPhoneNumber As String, ByVal _strReceivedBy As String)
        Dim strReturnString(9) As String
        Try

            Dim strSQL As String
            strSQL = " "
            strSQL += " SELECT * FROM Messages WHERE id = " & intID.ToString

            Using sqlconn As New SqlClient.SqlConnection(ConnectionStringMSQL)
                Using sqlcomm As New SqlClient.SqlCommand(strSQL, sqlconn)

                    sqlcomm.Connection.Open()

                    Using sqlread As SqlClient.SqlDataReader = sqlcomm.ExecuteReader
                        Dim strMsgBody As String
                        Dim strDateTime As String
                        Dim arrString() As String
                        Dim intCounter As Integer
                        Dim strDeviceData As String
                        Dim strLatitude As String
                        Dim strLongitude As String
                        Dim x As Integer
                        Dim y As Integer
                        Dim strTransactionDateTime As String
                        Dim strConverted As String
                        Dim strFinalConverted As String

                        Do While sqlread.Read
                            strMsgBody = sqlread("Body")
                            ' Removing spaces keeps each record boundary 15 characters apart, and
                            ' the appended line feed marks where the body ends.
                            strMsgBody = strMsgBody.Replace(" ", "")
                            strMsgBody += vbLf
                            ReDim arrString(-1)
                            intCounter = 1
                            ' Takes 15 characters at a time and stops at the first chunk that
                            ' contains the line feed. A 30-character body becomes 31 characters,
                            ' so chunks 1 to 15 and 16 to 30 are kept and the third chunk, only
                            ' the line feed, ends the loop. With a 20-character body the second
                            ' chunk holds the line feed, so the 5 trailing characters are dropped.
                            ' An empty body yields no records.
                            For x = 0 To strMsgBody.Length - 1
                                strDeviceData = Mid(strMsgBody, intCounter, 15)
                                If strDeviceData.Contains(vbLf) Then
                                    Exit For
                                End If
                                strDeviceData = Mid(strMsgBody, intCounter, 15)

                                ReDim Preserve arrString(x)
                                arrString(x) = strDeviceData
                                intCounter += 15

                            Next

                            strFinalConverted = ""

                            For y = 0 To arrString.Length - 1  'convert latitude to signal and send it
                                ' The first 12 characters of a record are decoded as a geohash
                                ' into latitude and longitude, and the last 3 characters carry the
                                ' time.
                                Dim arrsplit() As String = GeoHash.DecodeGeoHash(Mid(arrString(y), 1, 12))
                                strLatitude = arrsplit(0)
                                strLongitude = arrsplit(1)
                                strTransactionDateTime = DecodeTime(Microsoft.VisualBasic.Right(arrString(y), 3)) ' convert time to signal
                                ' The date always comes from the current day, not from the
                                ' message. Mid from position 3 drops the century and the dashes
                                ' become slashes, giving yy/MM/dd in the text line.
                                strDateTime = Now.ToString("yyyy-MM-dd")

                                ' Speed, power, door and ACC are written as fixed values, and only
                                ' position and time come from the record.
                                strConverted = "lat:" & strLatitude & " long:" & strLongitude & " speed:0.00" & vbLf & "T:" & Mid(strDateTime, 3).Replace("-", "/") & " " & strTransactionDateTime & " http:// Pwr:ON Door:OFF ACC:ON"
                                strFinalConverted += strConverted

                                ' Each record is inserted as its own row straight away. The catch
                                ' is outside both loops, so a failure part-way leaves the earlier
                                ' records inserted and skips the rest.
                                strSQL = " INSERT INTO Messages (sysCreator,DirectionID,SendReceiveDateTime,PhoneNumber,Body,ReceivedBy)"
                                strSQL += " VALUES ( 300,1, '" & strDateTime & " " & strTransactionDateTime & "', '" & Replace(_strPhoneNumber, "'", "''") & "' "
                                strSQL += ", '" & strConverted.Trim.Replace("'", "''") & "', '" & _strReceivedBy.Trim.Replace("'", "''") & "' )"
                                QFunctions.CreateCommand(strSQL, ConnectionStringMSQL)

                            Next  'convert latitude to signal and send it

                        Loop
                    End Using

                End Using
            End Using

        Catch ex As Exception
            Dim indErrorMessage As String

            indErrorMessage = Now.ToShortTimeString
            indErrorMessage += "| GetGPSSignalDataFromApp   "
            indErrorMessage += "|" & intErrorSection.ToString & "  " & ex.Message

            AddRow2Grid(indErrorMessage & "|" & Now.ToString("yyyyMMddHHmmss"), dgErrorLogs)

        End Try
        Return strReturnString
    End Function
    ''' <summary>
    ''' Maps each of the three characters to its zero-based position in the alphabet string and pads
    ''' it to two digits to form hh:mm:ss. For example, "cF5" gives c at position 12, F at position
    ''' 41 and 5 at position 5, which reads "12:41:05".
    ''' </summary>
    Private Function DecodeTime(ByVal _strAlphaTime As String) As String
        Dim strAlphaString = "0123456789abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWX"
        Dim strDecodedTimeHr As String = ""
        Dim strDecodedTimeMin As String = ""
        Dim strDecodedTimeSec As String = ""

        Dim x As Integer


        For x = 0 To 2
            Select Case x
                Case 0
                    strDecodedTimeHr = InStr(strAlphaString, Mid(_strAlphaTime, 1, 1)) - 1
                    strDecodedTimeHr = Microsoft.VisualBasic.Right("0" & strDecodedTimeHr.Trim, 2)
                Case 1
                    strDecodedTimeMin = InStr(strAlphaString, Mid(_strAlphaTime, 2, 1)) - 1
                    strDecodedTimeMin = Microsoft.VisualBasic.Right("0" & strDecodedTimeMin.Trim, 2)
                Case 2
                    strDecodedTimeSec = InStr(strAlphaString, Mid(_strAlphaTime, 3, 1)) - 1
                    strDecodedTimeSec = Microsoft.VisualBasic.Right("0" & strDecodedTimeSec.Trim, 2)
            End Select



        Next


        Return strDecodedTimeHr & ":" & strDecodedTimeMin & ":" & strDecodedTimeSec


    End Function

    ''' <summary>
    ''' These column names define the error-log grid that AddRow2Grid writes the pipe-separated
    ''' error lines into.
    ''' </summary>
    Private Sub Createdgv_ErrorLogs()
        dgErrorLogs.Columns.Add("Time", "Time")
        dgErrorLogs.Columns.Add("Function", "Function")
        dgErrorLogs.Columns.Add("ErrorMessage", "ErrorMessage")
        dgErrorLogs.Columns.Add("ErrorNumber", "ErrorNumber")
        dgErrorLogs.Columns.Add("SortColumn", "Sort")

    End Sub

    ''' <summary>
    ''' Loads the rows whose ValidTo lies in the future from the local database into three parallel
    ''' arrays that share one index, and mirrors each row in the list box. intCounter starts at 0,
    ''' so the first ReDim Preserve trims each array to one element. After the loop every array
    ''' holds exactly one entry per row read.
    ''' </summary>
    Private Sub Save_GeoCodeLookupDisperse_TableList_TO_array()


        Dim strSQL As String
        Dim intCounter As Integer

        Try
            strSQL = "SELECT * FROM GeoCodeLookupDisperse_TableList"
            strSQL += "  WHERE ValidTo > GETDATE()"

            lbArray.Items.Clear()

            Using sqlconn As New SqlClient.SqlConnection(ConnectionStringLocalDB)

                Using sqlcomm As New SqlClient.SqlCommand(strSQL, sqlconn)
                    sqlcomm.Connection.Open()

                    Using sqlread As SqlClient.SqlDataReader = sqlcomm.ExecuteReader
                        ' When there are no rows the list box has already been cleared, but the
                        ' arrays keep whatever they held before.
                        If sqlread.HasRows = False Then
                            Exit Sub
                        End If

                        Do While sqlread.Read

                            ReDim Preserve arrDouble_Latitude(intCounter)
                            arrDouble_Latitude(intCounter) = sqlread("Latitude_Start")

                            ReDim Preserve arrStr_TableNumber(intCounter)
                            arrStr_TableNumber(intCounter) = sqlread("TableNumber")

                            ReDim Preserve arrStr_TableName(intCounter)
                            arrStr_TableName(intCounter) = sqlread("TableName")

                            intCounter += 1
                            lbArray.Items.Add(sqlread("TableNumber").ToString & " - " & sqlread("Latitude_Start").ToString & " - " & sqlread("TableName").ToString)
                        Loop
                    End Using
                End Using
            End Using

        Catch ex As SqlClient.SqlException
            ' Only SqlException is handled here, and it is shown in a message box instead of the
            ' error-log grid; any other exception reaches the caller.
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub Label13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label13.Click
        ' Clicking either this label or the count label itself recounts the devices and replaces
        ' the displayed number.
        lblDeviceCount.Text = CountCurrentDevices()
    End Sub

    Private Sub lblDeviceCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDeviceCount.Click
        lblDeviceCount.Text = CountCurrentDevices()
    End Sub

    ''' <summary>
    ''' Like the other setting handlers, this stores the checkbox state and saves the settings
    ''' immediately.
    ''' </summary>
    Private Sub chkYesUseNominatim_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkYesUseNominatim.CheckedChanged
        My.Settings.chkYesUseNominatim = Me.chkYesUseNominatim.Checked
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Toggles the API key box. While the box is hidden, a click asks for a password and shows the
    ''' box only when the upper-cased input matches a fixed value; a cancelled prompt returns empty
    ''' text and leaves it hidden. While the box is visible, a click hides it without asking.
    ''' </summary>
    Private Sub btnShowAPIkey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowAPIkey.Click
        Dim strpass As String

        If Not Me.txtAPIkey.Visible Then
            strpass = InputBox("password")

            If strpass.ToString.ToUpper = "PASSWORD_PLACEHOLDER" Then
                Me.txtAPIkey.Visible = True

            End If
            Exit Sub
        End If
        Me.txtAPIkey.Visible = False

    End Sub

    Private Sub chkActivateAPIkey_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActivateAPIkey.CheckedChanged
        My.Settings.chkActivateAPIkey = Me.chkActivateAPIkey.Checked
        My.Settings.Save()
    End Sub
End Class
