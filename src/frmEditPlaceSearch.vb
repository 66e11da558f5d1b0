''' <summary>
''' Builds a LIKE query over street names in libStreet whenever the search box text changes; the
''' load handler does nothing.
''' </summary>
Public Class frmEditPlaceSearch

    Private Sub frmEditPlaceSearch_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub txtSearchBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSearchBox.TextChanged

        Dim strSQL As String = " SELECT * FROM libStreet WHERE Street LIKE '%" & txtSearchBox.Text.Trim

    End Sub
End Class
