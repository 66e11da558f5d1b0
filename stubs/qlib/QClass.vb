' Stand-in for the maker's data-helper library qlib, which can't be had: a working replacement
' with only the members that smsParser calls, doing real System.Data.SqlClient work over the
' connection string that each call is given.
Imports System.Data
Imports System.Data.SqlClient

Namespace qlib
    Public Class QClass
        Public ConnectionStringMSQL As String

        ''' <summary>
        ''' Runs one statement.
        ''' </summary>
        Public Shared Sub CreateCommand(ByVal strSQL As String, ByVal strConnectionString As String)
            Using cn As New SqlConnection(strConnectionString)
                Using cmd As New SqlCommand(strSQL, cn)
                    cn.Open()
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' The first column of the first row, as ExecuteScalar gives it: Nothing when there is no row.
        ''' </summary>
        Public Shared Function GetScalar(ByVal strSQL As String, ByVal strConnectionString As String) As Object
            Using cn As New SqlConnection(strConnectionString)
                Using cmd As New SqlCommand(strSQL, cn)
                    cn.Open()
                    Return cmd.ExecuteScalar()
                End Using
            End Using
        End Function

        ''' <summary>
        ''' The rows of a query, for a grid to bind to.
        ''' </summary>
        Public Shared Function getDataGridRows(ByVal strSQL As String, ByVal strConnectionString As String) As DataTable
            Dim dt As New DataTable
            Using da As New SqlDataAdapter(strSQL, strConnectionString)
                da.Fill(dt)
            End Using
            Return dt
        End Function
    End Class
End Namespace
