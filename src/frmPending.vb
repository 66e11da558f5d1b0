''' <summary>
''' Builds a query for today's unparsed messages from active cars and shows its results in a grid;
''' the text box holds the query, so Refresh re-runs whatever it contains.
''' </summary>
Public Class frmPending

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click

        refreshdgPendingParser()
    End Sub

    Public Sub refreshdgPendingParser()
        ' Reads the query back from the text box, so any edit made there changes what Refresh
        ' shows.
        Dim s As String = txtSQL.Text
        Me.dgPendingParser.DataSource = qFunctions.getDataGridRows(s, ConnectionStringMSQL)
    End Sub

    Private Sub frmPending_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim s As String
        s = " SELECT carID = C.ID, B.MessageID, A.ID, A.PhoneNumber,Body, C.LastKnownLatitude, C.LastKnownLongitude, C.LastKnownID, D.vwSQL,C.PlateNumber, B.[Power] "
        s += "   , ActualSignalInterval = DATEDIFF(SECOND,(C.LastKnownLatLonDate),GETDATE()) , C.UserType  "
        s += "   , SendReceiveDateTime   , A.ReceivedBy FROM [Messages] A "
        ' The left join keeps messages that have no GPS row, and their null B.City lets them pass
        ' the filter.
        s += " LEFT OUTER JOIN GPS B ON A.ID = B.MessageID "
        s += " INNER JOIN CARS C ON A.PhoneNumber = C.PhoneNumber AND C.ValidTo > GETDATE() "
        s += " INNER JOIN gpsDevice D ON C.GPSModel = d.ID "

        s += " WHERE "
        Dim w As String
        w = " sysCreator = 300 And (B.City is null OR B.Street = '0')"
        ' Comparing yyyyMMdd strings limits rows to the server's current calendar day.
        w += " AND  FORMAT( SendReceiveDateTime,'yyyyMMdd') =  FORMAT( GETDATE(),'yyyyMMdd')"
        w += " AND (A.Parsed = 0 OR A.Parsed IS Null) "
        w += " AND LEFT(Body,7) <> 'lat:lon' "

        s += w


        txtSQL.Text = s


        refreshdgPendingParser()

    End Sub

End Class
