''' <summary>
''' Edits the server connection string before the program starts and saves it when Proceed is
''' clicked.
''' </summary>
Public Class frmConnectionString
    Private Sub frmConnectionString_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The saved string, or Module1's default when none is saved yet.
        If My.Settings.ConnectionString = "" Then
            txtConnectionString.Text = ConnectionStringMSQL
        Else
            txtConnectionString.Text = My.Settings.ConnectionString
        End If
    End Sub

    Private Sub btnProceed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProceed.Click
        My.Settings.ConnectionString = txtConnectionString.Text
        My.Settings.Save()

        ' every query of the session uses this string
        ConnectionStringMSQL = txtConnectionString.Text

        Me.Close()
    End Sub
End Class
