''' <summary>
''' Acts as the main window, opening other forms from its menu items by passing itself and a form
''' name to LoadForm. During Load it sets the icon, then shows the connection-string dialog and the
''' SMS parser settings dialog modally, one after the other, so both are closed before the window
''' first appears. Once shown, it appends the current long date and time to its title and opens
''' frmTransport, the same form the transporter menu item opens.
''' </summary>
Public Class mdiForm

    Private Sub TransporterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransporterToolStripMenuItem.Click
        Call LoadForm(Me, "frmTransport")
    End Sub

    Private Sub GPSFrequencyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GPSFrequencyToolStripMenuItem.Click
        Call LoadForm(Me, "frmGPSFrequency")
    End Sub

    Private Sub mdiForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.paintbrush2
        Dim frmConnectionString As New frmConnectionString
        Call frmConnectionString.ShowDialog()

        Dim frmSetting As New frmSMSParserSettings
        Call frmSetting.ShowDialog()

    End Sub

    Private Sub mdiForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Text = Me.Text & Now.ToLongDateString & " - " & Now.ToLongTimeString
        LoadForm(Me, "frmTransport")
    End Sub


    Private Sub GeoCodeServerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeoCodeServerToolStripMenuItem.Click
        LoadForm(Me, "frmGeoCodeServerManager")
    End Sub

    Private Sub PendingTransactionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PendingTransactionsToolStripMenuItem.Click
        LoadForm(Me, "frmPending")
    End Sub
End Class
