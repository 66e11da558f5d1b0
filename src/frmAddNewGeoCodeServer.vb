''' <summary>
''' Adds or edits one row of the GeoCodeServer table, starting from a grid row passed to the
''' constructor. The constructor stores that row and reads its id, treating a blank id as 0 to mean
''' a new record. On load the form copies the row's values into the controls and lists every server
''' as a possible backup, ticking those named in the row's ServerBackup text. Save runs an INSERT
''' when the id is 0 and an UPDATE by id otherwise, storing the ticked backups as one
''' comma-separated string, then closes the dialog with OK.
''' </summary>
Public Class frmAddNewGeoCodeServer

    Public QFunctions As New qlib.QClass
    Dim dgRow As DataGridViewRow
    Dim intID As Integer
    Private Sub frmAddNewGeoCodeServer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        btnSave.Enabled = False
        QFunctions.ConnectionStringMSQL = ConnectionStringMSQL
        fillForm()
        Refresh_lbBackupServer()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If intID = 0 Then
            AddNewRecord()
        Else
            SaveRecord()
        End If

        ' DialogResult is set before Dispose so that the caller's ShowDialog returns OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Dispose()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Dispose()
    End Sub

    Private Sub txtGeoCodeServer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGeoCodeServer.TextChanged
        ' Save is enabled only while the server name has non-blank text.
        btnSave.Enabled = txtGeoCodeServer.Text.Trim.Length > 0 And nudProportion.Text.Trim.Length > 0
    End Sub

    Private Sub AddNewRecord()

        Dim intActivate As Integer = IIf(chkActivate.Checked, 1, 0)

        Dim sql As String = " INSERT INTO  GeoCodeServer (Server,Proportion,Activate,SortOrder,ServerBackup)"
        ' Single quotes in the text values are doubled so the values stay inside their SQL string
        ' literals, e.g. O'Hare becomes 'O''Hare'. The numbers are concatenated directly.
        sql &= " VALUES ('" & txtGeoCodeServer.Text.Replace("'", "''") & "'," & nudProportion.Value.ToString & "," & intActivate.ToString & "," & nudSortOrder.Value.ToString & ",'" & ParseListbox().Replace("'", "''") & "') "

        QFunctions.CreateCommand(sql, ConnectionStringMSQL)

    End Sub

    Private Sub SaveRecord()

        Dim BackupServer As String = ParseListbox()
        Dim intActivate As Integer = IIf(chkActivate.Checked, 1, 0)

        Dim sql As String = " UPDATE  GeoCodeServer SET "
        sql &= "  Server = '" & txtGeoCodeServer.Text.Replace("'", "''") & "' "
        sql &= "  ,ServerBackup = '" & BackupServer.Replace("'", "''") & "' "
        sql &= "  ,Proportion =  " & nudProportion.Value.ToString
        sql &= "  ,Activate  = " & intActivate.ToString
        sql &= "  ,SortOrder   = " & nudSortOrder.Value.ToString
        ' intID comes from the constructor, so the UPDATE changes only the row that was opened.
        sql &= " WHERE id  = " & intID.ToString

        QFunctions.CreateCommand(sql, ConnectionStringMSQL)

    End Sub

    Private Sub Refresh_lbBackupServer()
        Try
            Dim sql = " "
            sql &= " SELECT Server FROM GeoCodeServer ORDER BY SortOrder "

            Using cn As New SqlClient.SqlConnection(ConnectionStringMSQL)
                Dim cmd As New SqlClient.SqlCommand(sql, cn)
                cmd.Connection.Open()
                Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader

                While dr.Read
                    clbBackupServer.Items.Add(dr("Server"))
                    ' The test is a substring match against the stored text, so any server whose
                    ' name appears anywhere in that text is ticked.
                    If Convert.ToString(dgRow.Cells("ServerBackup").Value).Contains(dr("Server").ToString) Then clbBackupServer.SetItemChecked(clbBackupServer.Items.Count - 1, True)
                End While
            End Using
        Catch ex As Exception
            ' On error the list keeps whatever items were added before the failure.
            MsgBox("Refresh_lbBackupServer " & ex.Message)
        End Try
    End Sub

    Private Sub fillForm()
        ' New records keep the control defaults from the designer.
        If intID = 0 Then Exit Sub

        txtGeoCodeServer.Text = dgRow.Cells("Server").Value.ToString
        ' A number cleared in the grid reads as 0.
        nudProportion.Value = Val(Convert.ToString(dgRow.Cells("Proportion").Value))
        chkActivate.Checked = dgRow.Cells("Activate").Value
        nudSortOrder.Value = Val(Convert.ToString(dgRow.Cells("SortOrder").Value))

    End Sub

    Private Function ParseListbox() As String
        Dim stemp As String = ""
        For i As Integer = 0 To Me.clbBackupServer.Items.Count - 1
            If Me.clbBackupServer.GetItemCheckState(i) = CheckState.Checked Then
                stemp += clbBackupServer.Items(i) + ", "
            End If
        Next
        ' Removes the trailing ", ". For example, "A, B, " becomes "A, B". The result is empty
        ' when nothing is ticked.
        If stemp.Length >= 2 Then stemp = Mid(stemp, 1, stemp.Length - 2)
        Return stemp
    End Function


    Public Sub New(ByVal _dgrow As DataGridViewRow)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        dgRow = _dgrow
        ' A blank id gives 0, which makes Save insert a new row.
        intID = IIf(Convert.ToString(dgRow.Cells("id").Value) = "", 0, dgRow.Cells("id").Value)
    End Sub
End Class
