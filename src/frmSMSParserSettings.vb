' Loads the saved geocode-lookup database settings into the form, then counts down once per second
' and, unless the user clicks the countdown label, applies them automatically as if Proceed were
' pressed. Proceed writes the controls back to My.Settings and saves them. It also copies the
' connection string into ConnectionStringLocalDB for the session, updates the main window's status
' label and closes the form. The attach-file and rebuild buttons only edit the text boxes, and
' nothing is stored until Proceed runs.
Imports System.Data.SqlClient

Public Class frmSMSParserSettings
    Private Sub frmSMSParserSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txtDBAttachFile.Text = My.Settings.dbAttachFile
        txtInitialCatalog.Text = My.Settings.InitialCatalog
        chkLocalDB.Checked = My.Settings.LocalDBGeoCodeTables
        chkDispersedGeoCodeTables.Checked = My.Settings.DispersedGeoCodeTables
        txtLocalDBConnectionString.Text = My.Settings.LocalDBConnectionsString

        ' start the timer
        Timer1.Interval = 1000
        Timer1.Start()

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' decrement the label value
        lblCountDown.Text -= 1
        lblCountDown.Refresh()

        ' timer reached zero, perform some action
        If lblCountDown.Text = 0 Then
            ' Passing Nothing is harmless because the handler does not use sender or e.
            btnProceed_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub lblCountDown_Click(sender As Object, e As EventArgs) Handles lblCountDown.Click
        ' stop the timer by pressing or tapping the label
        lblCountDown.ForeColor = Color.Red
        Timer1.Stop()
    End Sub

    Private Sub btnProceed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProceed.Click

        My.Settings.LocalDBGeoCodeTables = chkLocalDB.Checked
        My.Settings.DispersedGeoCodeTables = chkDispersedGeoCodeTables.Checked

        My.Settings.LocalDBConnectionsString = txtLocalDBConnectionString.Text
        My.Settings.InitialCatalog = txtInitialCatalog.Text
        My.Settings.dbAttachFile = txtDBAttachFile.Text

        ' keep the connection string for the rest of the session
        ConnectionStringLocalDB = txtLocalDBConnectionString.Text

        ' Saving here makes the next load of this form show the values just entered.
        My.Settings.Save()

        Dim strLocalDB As String

        If chkLocalDB.Checked Then
            strLocalDB = "LocalDB:GeoCodeLookup: " & txtInitialCatalog.Text
        Else
            strLocalDB = "Server:GeoCodeLookup "
        End If


        ' The status item is looked up by its key in the main form's StatusStrip, and its text is
        ' replaced rather than appended to.
        mdiForm.StatusStrip1.Items.Item("ToolStripStatusLabel1").Text = strLocalDB
        ' With LocalDB checked and catalog "Geo", the label reads "LocalDB:GeoCodeLookup: Geo | "
        ' followed by the running executable's full path.
        mdiForm.StatusStrip1.Items.Item("ToolStripStatusLabel1").Text &= " | " & Application.ExecutablePath.ToString

        Me.Close()

    End Sub


    Private Sub btnAttachFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAttachFile.Click

        ' Turning off name validation lets the dialog return names it would otherwise reject.
        OpenFileDialog1.ValidateNames = False

        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            txtDBAttachFile.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnRecreateConnectionString_Click(sender As Object, e As EventArgs) Handles btnRecreateConnectionString.Click

        ' Rebuilds the LocalDB string from the other two boxes; catalog "Geo" and file "geo.mdf"
        ' give "... Initial Catalog=Geo;Integrated Security=true;AttachDbFileName=geo.mdf".
        txtLocalDBConnectionString.Text = " Data Source=(localdb)\v11.0;Initial Catalog="
        txtLocalDBConnectionString.Text &= txtInitialCatalog.Text
        txtLocalDBConnectionString.Text &= ";Integrated Security=true;AttachDbFileName=" & txtDBAttachFile.Text

    End Sub
End Class
