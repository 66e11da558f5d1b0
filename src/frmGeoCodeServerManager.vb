' Windows Forms screen that lists GeoCodeServer rows in one grid and, for the clicked server, that
' server's GeoCodeTransaction rows, newest first, in a second grid. Both grids load through
' qFunctions.getDataGridRows with ConnectionStringMSQL, and writes go through
' qFunctions.CreateCommand. Changing a cell on a server row that has an ID commits the edit at
' once, runs an UPDATE built from that row's cells, and paints the row yellow. A user-added row or
' a double-click opens frmAddNewGeoCodeServer for the current row, and the server grid reloads
' only when that dialog returns OK.
Imports System.Windows.Forms
Public Class frmGeoCodeServerManager

    Sub refreshdgGeoCodeServer()
        Dim strSQL As String
        strSQL = " SELECT * FROM GeoCodeServer "
        dgGeoCodeServer.DataSource = qFunctions.getDataGridRows(strSQL, ConnectionStringMSQL)
        ' Stops when nothing was bound, since the ID column lookup and styling below need columns
        ' to exist.
        If dgGeoCodeServer.Columns.Count = 0 Then Exit Sub
        dgGeoCodeServer.Columns("ID").Visible = False
        DatagridCellStyles_dgStash()
    End Sub


    Private Sub DatagridCellStyles_dgStash()
        With dgGeoCodeServer
            ' EditOnEnter starts editing on the first click, so toggling a checkbox marks the cell
            ' dirty right away and raises CurrentCellDirtyStateChanged.
            .EditMode = DataGridViewEditMode.EditOnEnter
            .Name = "dataGridView1"
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Raised
            .CellBorderStyle = DataGridViewCellBorderStyle.Single
            .GridColor = SystemColors.ActiveBorder
            .RowHeadersVisible = False
            .ReadOnly = False
            .Columns(0).HeaderText = ""
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect


        End With
    End Sub

    Private Sub dgGeoCodeServer_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgGeoCodeServer.CellClick
        refreshdgGeoCodeTransaction()
    End Sub

    Private Sub dgGeoCodeServer_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgGeoCodeServer.CurrentCellDirtyStateChanged

        ' Convert.ToString turns Nothing or DBNull into "", so a row without an ID, such as the
        ' blank new row, runs no SQL.
        If Convert.ToString(dgGeoCodeServer.CurrentRow.Cells("ID").Value) = "" Then Exit Sub

        Dim strSQL = ""
        If dgGeoCodeServer.IsCurrentCellDirty Then
            ' Commits the pending edit first, so the cell values read below hold the new checkbox
            ' state or text.
            dgGeoCodeServer.CommitEdit(DataGridViewDataErrorContexts.Commit)
            ' Activate is stored as a number: a checked box reads "True", which gives 1; unchecked
            ' gives 0.
            Dim ActivateData As Integer = CInt(IIf(CBool(dgGeoCodeServer.CurrentRow.Cells("Activate").Value.ToString), 1, 0))

            'Insert
            If dgGeoCodeServer.CurrentRow.Cells("ID").Value.ToString = "" Then

                strSQL = " INSERT INTO  GeoCodeServer (Server,Proportion,Activate,SortOrder,ServerBackup)"
                strSQL = strSQL & " VALUES ('NEWSERVER2',0,0,0,'') "

            Else

                strSQL = " UPDATE GeoCodeServer SET "
                strSQL = strSQL & " Activate = " & ActivateData.ToString
                ' Proportion and SortOrder are added without quotes as numbers; a cleared cell gives 0.
                strSQL = strSQL & " ,Proportion = " & Val(dgGeoCodeServer.CurrentRow.Cells("Proportion").Value.ToString)
                ' Val reads only the leading number, so "3.5x" becomes 3.5.
                strSQL = strSQL & " ,SortOrder = " & Val(dgGeoCodeServer.CurrentRow.Cells("SortOrder").Value.ToString)
                ' Doubling single quotes keeps a backup name that contains ' inside the SQL string
                ' literal.
                strSQL = strSQL & " ,ServerBackup = '" & Replace(dgGeoCodeServer.CurrentRow.Cells("ServerBackup").Value.ToString, "'", "''") & "' "
                ' The ID is appended unquoted, as a number.
                strSQL = strSQL & " WHERE ID = " & dgGeoCodeServer.CurrentRow.Cells("ID").Value.ToString

            End If

            qFunctions.CreateCommand(strSQL, ConnectionStringMSQL)
            dgGeoCodeServer.CurrentRow.Selected = True
            ' The yellow colour marks rows saved since the last load and lasts until the grid is
            ' rebound.
            dgGeoCodeServer.CurrentRow.DefaultCellStyle.BackColor = Color.Yellow
        End If

    End Sub

    Private Sub btnRefresh_Click(sender As System.Object, e As System.EventArgs) Handles btnRefresh.Click
        refreshdgGeoCodeServer()
    End Sub

    Private Sub refreshdgGeoCodeTransaction()
        Dim strSQL As String
        ' Filters on the clicked row's Server text, with quotes doubled, and orders by
        ' TransactionDate newest first.
        strSQL = " SELECT * FROM GeoCodeTransaction WHERE Server ='" & Replace(Convert.ToString(dgGeoCodeServer.CurrentRow.Cells("Server").Value), "'", "''") & "' ORDER BY TransactionDate DESC"
        dgGeoCodeTransaction.DataSource = qFunctions.getDataGridRows(strSQL, ConnectionStringMSQL)
        If dgGeoCodeTransaction.Columns.Count = 0 Then Exit Sub
        dgGeoCodeTransaction.Columns("ID").Visible = False
        DatagridCellStyles_dgStash()
    End Sub

    Private Sub frmGeoCodeServerManager_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        refreshdgGeoCodeServer()
    End Sub

    Private Sub dgGeoCodeServer_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgGeoCodeServer.CellContentClick

    End Sub


    Private Sub dgGeoCodeServer_UserAddedRow(sender As System.Object, e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgGeoCodeServer.UserAddedRow
        NewRowDialogBox()
    End Sub

    Private Sub dgGeoCodeServer_RowsAdded(sender As System.Object, e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgGeoCodeServer.RowsAdded

    End Sub


    Sub NewRowDialogBox()
        ' The dialog receives the current grid row to work from.
        Dim myform = New frmAddNewGeoCodeServer(dgGeoCodeServer.CurrentRow)
        ' Maps Enter and Esc to the dialog's Save and Cancel buttons.
        myform.AcceptButton = myform.btnSave
        myform.CancelButton = myform.btnCancel
        If myform.ShowDialog(Me) = DialogResult.OK Then
            refreshdgGeoCodeServer()
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        myform.Dispose()

    End Sub

    Private Sub dgGeoCodeServer_DoubleClick(sender As Object, e As System.EventArgs) Handles dgGeoCodeServer.DoubleClick
        ' Double-clicking opens the same dialog as adding a row does, using the current row.
        NewRowDialogBox()

    End Sub
End Class
