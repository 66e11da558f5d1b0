Imports System.Data.SqlClient
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers: the GPS database that the started stand-ins serve, the Transporter as the main
''' window opens it, its private steps, and answers to the program's modal boxes.
''' </summary>
Public Module TestDb
    Public Const ConnectionString As String = "Server=127.0.0.1;Database=GPS;User Id=gps;Password=gps"

    Public Sub Exec(ByVal sql As String, ParamArray values() As Object)
        Run(sql, values, Function(cmd) cmd.ExecuteNonQuery())
    End Sub

    Public Function Scalar(ByVal sql As String, ParamArray values() As Object) As Object
        Return Run(sql, values, Function(cmd) cmd.ExecuteScalar())
    End Function

    ''' <summary>
    ''' Runs sql with values as @p0, @p1 ... on the test database.
    ''' </summary>
    Private Function Run(ByVal sql As String, ByVal values() As Object, ByVal execute As Func(Of SqlCommand, Object)) As Object
        Using cn As New SqlConnection(ConnectionString)
            Using cmd As New SqlCommand(sql, cn)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                cn.Open()
                Return execute(cmd)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Closes the forms that an earlier test left open, empties what the jobs write, puts back the
    ''' geocoder list that the database ships with and points the program at the database.
    ''' </summary>
    Public Sub Reset()
        For Each f In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
            f.Close()
        Next
        smsParser.Module1.ConnectionStringMSQL = ConnectionString
        smsParser.Module1.ConnectionStringLocalDB = ConnectionString
        For Each table In {"Messages", "GPS", "CARS", "libStreet", "libBarangay", "libCity", "GeoCodeTransaction", "GoogleGeocodeRequest", "mapPlaceName"}
            Exec("TRUNCATE TABLE " & table)
        Next
        Exec("TRUNCATE TABLE GeoCodeServer")
        Exec("INSERT INTO GeoCodeServer (Server, Proportion, Activate, SortOrder, ServerBackup) VALUES ('DB05', 2, 1, 1, 'DB10, GOOGLE'), " &
             "('DB10', 0, 0, 2, ''), ('DB15', 0, 0, 3, ''), ('DB20', 0, 0, 4, ''), ('DB25', 0, 0, 5, ''), ('GOOGLE', 1, 1, 6, 'DB25'), " &
             "('YAHOO', 1, 1, 7, 'GOOGLE'), ('BING', 1, 1, 8, 'GOOGLE'), ('GEOCODEFARM', 1, 1, 9, 'GOOGLE')")
    End Sub

    ''' <summary>
    ''' The lines ("id|name") that the web stand-in has recorded for the places sent to it.
    ''' </summary>
    Public Function Uploads() As String()
        Dim path As String = IO.Path.Combine(If(Environment.GetEnvironmentVariable("STUBS_STATE"), "/tmp/smsparser-stubs"), "uploads.txt")
        Return If(IO.File.Exists(path), IO.File.ReadAllLines(path), New String() {})
    End Function

    ''' <summary>
    ''' Only the named servers take turns, each with its proportion.
    ''' </summary>
    Public Sub Rotation(ParamArray serverProportion() As Object)
        Exec("UPDATE GeoCodeServer SET Activate = 0, Proportion = 0")
        For i As Integer = 0 To serverProportion.Length - 1 Step 2
            Exec("UPDATE GeoCodeServer SET Activate = 1, Proportion = @p0, SortOrder = @p1 WHERE Server = @p2", serverProportion(i + 1), i, serverProportion(i))
        Next
    End Sub

    Public Function AddCar(ByVal plate As String, ByVal phone As String, Optional ByVal model As Integer = 1) As Integer
        Exec("INSERT INTO CARS (PlateNumber, PhoneNumber, GPSModel, ValidTo, Interval, CurrentInterval) VALUES (@p0, @p1, @p2, '2099-12-31', 60, 60)", plate, phone, model)
        Return CInt(Scalar("SELECT ID FROM CARS WHERE PlateNumber = @p0", plate))
    End Function

    Public Function AddMessage(ByVal phone As String, ByVal body As String) As Integer
        Exec("INSERT INTO Messages (sysCreator, DirectionID, SendReceiveDateTime, PhoneNumber, Body, ReceivedBy, Parsed) VALUES (300, 1, GETDATE(), @p0, @p1, '+639000000001', 0)", phone, body)
        Return CInt(Scalar("SELECT MAX(ID) FROM Messages"))
    End Function

    ''' <summary>
    ''' A tracker's position message, in the form that the device view reads.
    ''' </summary>
    Public Function DeviceBody(ByVal lat As String, ByVal lon As String, ByVal gpsTime As Date) As String
        Return "lat:" & lat & " long:" & lon & " speed:20.00" & vbLf & "T:" & gpsTime.ToString("yy/MM/dd HH:mm:ss") & " http:// Pwr:ON Door:OFF ACC:ON"
    End Function

    ''' <summary>
    ''' Starts the program's main window as My.Application does: its Load shows the connection and
    ''' settings dialogs, answered here with the test database and Proceed, and its Shown opens the
    ''' Transporter.
    ''' </summary>
    Public Function StartMainWindow() As smsParser.mdiForm
        Dim mdi As smsParser.mdiForm = smsParser.My.MyProject.Forms.mdiForm
        Answering(Sub() mdi.Show(),
                  Sub(f)
                      If TypeOf f Is smsParser.frmConnectionString Then
                          CType(f, smsParser.frmConnectionString).txtConnectionString.Text = ConnectionString
                          CType(f, smsParser.frmConnectionString).btnProceed.PerformClick()
                      ElseIf TypeOf f Is smsParser.frmSMSParserSettings Then
                          CType(f, smsParser.frmSMSParserSettings).txtLocalDBConnectionString.Text = ConnectionString
                          CType(f, smsParser.frmSMSParserSettings).btnProceed.PerformClick()
                      End If
                  End Sub)
        Pump(Function() mdi.MdiChildren.OfType(Of smsParser.frmTransport)().Any())
        Dim frm As smsParser.frmTransport = mdi.MdiChildren.OfType(Of smsParser.frmTransport)().First()
        frm.Timer1.Stop()
        frm.Timer2.Stop()
        Return mdi
    End Function

    ''' <summary>
    ''' The Transporter as the program opens it at start, its timers stopped so that each test starts
    ''' the parse itself.
    ''' </summary>
    Public Function OpenTransporter() As smsParser.frmTransport
        Dim frm As smsParser.frmTransport = StartMainWindow().MdiChildren.OfType(Of smsParser.frmTransport)().First()
        frm.chkDontUseInternet.Checked = False
        frm.chkDisableGoogleGeocode.Checked = False
        frm.chkYesUseNominatim.Checked = True
        frm.chkActivateAPIkey.Checked = True
        Return frm
    End Function

    ''' <summary>
    ''' Handles the window messages until done is true (60 seconds at most).
    ''' </summary>
    Public Sub Pump(ByVal done As Func(Of Boolean))
        Dim until As Date = Now.AddSeconds(60)
        Do Until done() OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' One poll, as a tick of Timer1 starts it: the parse runs on BackgroundWorker1.
    ''' </summary>
    Public Sub Poll(ByVal frm As smsParser.frmTransport)
        CallPrivate(frm, "Timer1_Tick", frm.Timer1, EventArgs.Empty)
        Pump(Function() Not frm.BackgroundWorker1.IsBusy)
    End Sub

    ''' <summary>
    ''' The rows of the Error Logs tab, one line each.
    ''' </summary>
    Public Function ErrorLog(ByVal frm As smsParser.frmTransport) As String
        Return String.Join(vbLf, frm.dgErrorLogs.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join(" | ", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) Convert.ToString(c.Value)))))
    End Function

    ''' <summary>
    ''' A click on a control, wherever it is shown (a button on a tab that isn't open takes no
    ''' PerformClick).
    ''' </summary>
    Public Sub Click(ByVal control As Control)
        CallPrivate(control, "OnClick", EventArgs.Empty)
    End Sub

    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Dim method As MethodInfo = target.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).
            First(Function(m) m.Name = name AndAlso m.GetParameters().Length = args.Length)
        Try
            Return method.Invoke(target, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    Public Function GetField(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(target)
    End Function

    Public Sub SetField(ByVal target As Object, ByVal name As String, ByVal value As Object)
        target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(target, value)
    End Sub

    ''' <summary>
    ''' Runs action; while it runs (a modal form's loop included), answer is given each open form every
    ''' 50 ms. A failure in answer is thrown when action returns.
    ''' </summary>
    Public Sub Answering(ByVal action As Action, ByVal answer As Action(Of Form))
        Dim failure As Exception = Nothing
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                                           Try
                                               answer(f)
                                           Catch ex As Exception
                                               If failure Is Nothing Then failure = ex
                                               If Not f.IsDisposed AndAlso f.Modal Then f.Close()
                                           End Try
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        If failure IsNot Nothing Then Throw failure
    End Sub

    ''' <summary>
    ''' Runs action, which opens a modal form of type T; look is given the form, which is then
    ''' closed. Returns whether the form was seen.
    ''' </summary>
    Public Function WhileOpen(Of T As Form)(ByVal action As Action, ByVal look As Action(Of T)) As Boolean
        Dim seen As Boolean = False
        Answering(action, Sub(f)
                              If seen OrElse Not TypeOf f Is T Then Exit Sub
                              seen = True
                              Try
                                  look(CType(f, T))
                              Finally
                                  If Not f.IsDisposed Then f.Close()
                              End Try
                          End Sub)
        Return seen
    End Function

    ''' <summary>
    ''' Runs action, answering each message box it shows with its default button; returns their
    ''' texts.
    ''' </summary>
    Public Function AnsweringMessageBoxes(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Answering(action, Sub(f)
                              If Not f.GetType().Name.Contains("MessageBox") Then Exit Sub
                              texts.Add(CStr(GetField(f, "msgbox_text")))
                              f.Close()
                          End Sub)
        Return texts
    End Function
End Module
