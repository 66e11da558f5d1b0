''' <summary>
''' Fills the grid on load with each car's plate number and its configured and current intervals
''' from the CARS table.
''' </summary>
Public Class frmGPSFrequency

    Private Sub frmGPSFrequency_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Refresh_dgGPSFrequency()
    End Sub

    Private Sub Refresh_dgGPSFrequency()
        Dim s As String
        s = " SELECT PlateNumber,Interval, CurrentInterval FROM CARS "
        dgGPSFrequency.DataSource = qFunctions.getDataGridRows(s, ConnectionStringMSQL)
    End Sub
End Class
