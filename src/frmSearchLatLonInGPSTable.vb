' Lists up to 50 rows from the geocode lookup view, each with a great-circle distance computed
' from the coordinates passed in. Load calls refreshdgHaversine, which turns the stored strings
' into invariant-culture numbers and embeds them in a haversine expression. It then binds the
' result from getDataGridRows and styles the grid when columns came back.
Imports qData
Imports System.Globalization
Public Class frmSearchLatLonInGPSTable
    Dim STRLon, STRLat As String
    Sub New(ByVal _strLat As String, ByVal _strLon As String)
        InitializeComponent()
        STRLon = _strLon
        STRLat = _strLat
    End Sub

    Private Sub frmSearchLatLonInGPSTable_Load(sender As Object, e As EventArgs) Handles Me.Load
        refreshdgHaversine()
    End Sub

    Private Sub refreshdgHaversine()

        Dim strNMeters As String = (nudMetersNear.Value / 1000).ToString 'convert to kilometers

        'only numeric coordinates go into the query
        Dim dblLat, dblLon As Double
        ' A failed parse leaves 0, so non-numeric input puts 0 into the query; the invariant
        ' culture reads "14.5995" with a dot on any locale.
        Double.TryParse(STRLat, NumberStyles.Float, CultureInfo.InvariantCulture, dblLat)
        Double.TryParse(STRLon, NumberStyles.Float, CultureInfo.InvariantCulture, dblLon)
        ' "R" round-trips the double, and the invariant culture keeps "14.5995" from becoming
        ' "14,5995", which SQL would split.
        Dim strSqlLat As String = dblLat.ToString("R", CultureInfo.InvariantCulture)
        Dim strSqlLon As String = dblLon.ToString("R", CultureInfo.InvariantCulture)

        'find nearest singles
        Dim strSQL2 As String = " "
        ' Haversine: 2·R·asin(sqrt(sin²(Δlat/2) + cos(lat1)·cos(lat2)·sin²(Δlon/2))), with degrees
        ' times pi()/180 giving radians.
        strSQL2 &= " SELECT TOP 50 " & _
                " StreetID,Street,BarangayID,Barangay,CityID,City, " & _
                            " 3956 * 2 * ASIN(SQRT("
        strSQL2 &= " POWER(SIN(( " & strSqlLat & "  - abs(dest.latitude)) * pi()/180 / 2), "
        strSQL2 &= " 2) + COS( " & strSqlLat & " * pi()/180 ) * COS(abs(dest.latitude) * "
        strSQL2 &= " pi()/180) * POWER(SIN(( " & strSqlLon & "  - dest.longitude) * "
        strSQL2 &= " pi()/180 / 2), 2) )) as distance"
        strSQL2 &= " FROM vw_gpsGeoCodeLookup dest "
        ' Rows are kept by the view's own column; the computed distance only orders them.
        strSQL2 &= " WHERE GeocodeLocationDistance < 0.005  " 'within 5 meters
        strSQL2 &= " ORDER BY Distance "
        dgHaversine.DataSource = qFunctions.getDataGridRows(strSQL2, ConnectionStringMSQL)

        ' With no columns nothing is styled, since the styling sets Columns(0).
        If dgHaversine.Columns.Count = 0 Then
        Else
            DatagridCellStyles_dgStash()
        End If

    End Sub


    ''' <summary>
    ''' Blanks the first column's header, selects whole rows and renames the grid control.
    ''' </summary>
    Private Sub DatagridCellStyles_dgStash()
        With dgHaversine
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
End Class
