' Shared helpers for a Windows Forms MDI application: properties that open fresh database
' connections, a form launcher that keeps one child per form name, and an age formatter. LoadForm
' uses IsLoaded to look for an existing child by its Tag and otherwise calls MakeForm, which sets
' that Tag. CalculateAge stands alone and reads the current clock.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Module Module1
    Public qFunctions As New qlib.QClass
    Public ConnectionString = "PROVIDER=Microsoft.ACE.OLEDB.12.0;Data Source=D:\gmap2\seer.mdb.accdb"

    ''' <summary>
    ''' Each read creates and opens a new OleDb connection, so the caller owns it and must close it.
    ''' If opening fails, the user sees the error and the application is asked to exit.
    ''' </summary>
    Public ReadOnly Property myConnection_() As OleDbConnection
        Get
            Dim con As New OleDbConnection(ConnectionString)
            Try
                con.Open()
            Catch ex As Exception
                MsgBox("Access Denied/DB Problem" & vbCr & ex.Message.ToString, , "gps")
                Application.Exit()
            End Try
            Return con
        End Get
    End Property

    Public ConnectionStringLocalDB As String = "Data Source=(localdb)\v11.0;Initial Catalog=LocalGalvelio;Integrated Security=true;AttachDbFileName=D:\LOCALDB\LocalGalvelio.mdf"
    Public ConnectionStringMSQL As String = "Server=sqlhost.example\GPSSQL;Database=GPS;Integrated Security=SSPI;Connect Timeout=180"

    ''' <summary>
    ''' Works like myConnection_ but for SQL Server. Every access yields a separate connection, so
    ''' two reads in one method give two connections to close.
    ''' </summary>
    Public ReadOnly Property myConnection() As SqlConnection
        Get
            Dim con As New SqlConnection(ConnectionStringMSQL)
            Try
                con.Open()
            Catch ex As Exception
                MsgBox("Access Denied/DB Problem" & vbCr & ex.Message.ToString, , "gps")
                Application.Exit()
            End Try
            Return con
        End Get
    End Property
    ''' <summary>
    ''' Opens the named child form under sender, or focuses the existing child whose Tag matches
    ''' strForm.
    ''' </summary>
    Public Sub LoadForm(ByVal sender As System.Windows.Forms.Form, ByVal strForm As String)
        If sender.MdiChildren.Length = 0 Then
            MakeForm(sender, strForm)
        Else
            If Not IsLoaded(sender, strForm) Then
                MakeForm(sender, strForm)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Matches on Tag, not on form type, so only forms created through MakeForm are found. The
    ''' first match receives focus.
    ''' </summary>
    Private Function IsLoaded(ByVal sender As System.Windows.Forms.Form, ByVal strForm As String) As Boolean
        Dim intCount As Integer = 0
        For intCount = 0 To sender.MdiChildren.Length - 1
            If sender.MdiChildren(intCount).Tag = strForm Then
                sender.MdiChildren(intCount).Focus()
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub MakeForm(ByVal sender As System.Windows.Forms.Form, ByVal strForm As String)
        ' Any name not listed in the Select falls through to this default, so an unknown strForm
        ' opens a transport form tagged with that unknown name.
        Dim frm As Form = New frmTransport()
        Select Case strForm
            Case "frmTransport"
                frm = New frmTransport()
            Case "frmGPSFrequency"
                frm = New frmGPSFrequency()
            Case "frmGeoCodeServerManager"
                frm = New frmGeoCodeServerManager()
            Case "frmPending"
                frm = New frmPending()
        End Select

        frm.MdiParent = sender
        frm.Show()
        ' IsLoaded later compares against this Tag, so changing it breaks the one-instance check.
        frm.Tag = strForm
    End Sub

    ''' <summary>
    ''' Builds text such as " 3yr 2mo 10d" with a leading space. Each Byte flag must equal 1 for its
    ''' part to appear, and zero parts are left out. A Dob in the future gives negative ticks, so
    ''' the Date constructor throws and an empty string is returned.
    ''' </summary>
    Public Function CalculateAge(ByVal Dob As Date, ByVal y As Byte, ByVal mo As Byte, ByVal d As Byte, ByVal h As Byte, ByVal m As Byte, ByVal s As Byte) As String
        Dim strAge As String = ""
        Dim dt As DateTime, _
        ldt As DateTime, _
        ys, mos, dys, hrs, mins, secs As Integer
        Try
            dt = Date.Now
            Dim ts As TimeSpan = DateTime.Now.Subtract(Dob)
            ' The elapsed ticks are treated as a date counted from year 1, so Year minus 1 gives
            ' whole years. This is approximate because it ignores where leap days fall relative to
            ' Dob.
            Dim testDate As New Date(ts.Ticks)
            ys = testDate.Year - 1
            ldt = Dob.AddYears(ys)
            mos = 0
            ' Finds the last month step not past now. For a Dob 3 years, 2 months and 10 days ago,
            ' ldt is the latest anniversary. Steps 1 and 2 are still before now and step 3 is
            ' after, so mos is 2 and dys becomes 10.
            For i As Integer = 1 To 12
                If ldt.AddMonths(i) = dt Then : mos = i : Exit For
                ElseIf ldt.AddMonths(i) >= dt Then : mos = i - 1 : Exit For
                End If
            Next
            dys = dt.Subtract(ldt.AddMonths(mos)).Days
            ' Hours, minutes and seconds are the sub-day parts of the span since ldt, so whole
            ' days are not counted here.
            hrs = dt.Subtract(ldt).Hours
            mins = dt.Subtract(ldt).Minutes
            secs = dt.Subtract(ldt).Seconds

            If ys > 0 And y = 1 Then
                strAge += String.Format(" {0}yr", ys)
                If ys = 1 Then
                    strAge = strAge.Replace("Years", "Year")
                End If
            End If

            If mos > 0 And mo = 1 Then
                strAge += String.Format(" {0}mo", mos)
                If mos = 1 Then
                    strAge = strAge.Replace("Months", "Month")
                End If
            End If

            If dys > 0 And d = 1 Then
                strAge += String.Format(" {0}d", dys)
                If dys = 1 Then
                    strAge = strAge.Replace("Days", "Day")
                End If
            End If

            If hrs > 0 And h = 1 Then
                strAge += String.Format(" {0}h", hrs)
                If hrs = 1 Then
                    strAge = strAge.Replace("Hours", "Hour")
                End If
            End If

            If mins > 0 And m = 1 Then
                strAge += String.Format(" {0}m", mins)
                If mins = 1 Then
                    strAge = strAge.Replace("Minutes", "Minute")
                End If
            End If

            If secs > 0 And s = 1 Then
                strAge += String.Format(" {0}s", secs)
                If secs = 1 Then
                    strAge = strAge.Replace("Seconds", "Second")
                End If
            End If


        Catch ex As Exception

            strAge = ""
        End Try
        Return strAge
    End Function

End Module
