' Stand-in for SQL Server, which can't be had on these machines: a small TDS listener on
' 127.0.0.1 that speaks as much of TDS as Mono's SqlClient uses and hands every statement,
' translated from T-SQL, to MariaDB. MariaDB does the real work; this program carries.
' Usage: sqlserver [--port 1433] [--mariadb "Server=127.0.0.1;Port=3307"]
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program
    Sub Main(args As String())
        Dim port As Integer = 1433
        Dim mariaDb As String = "Server=127.0.0.1;Port=3307"
        For i As Integer = 0 To args.Length - 2
            If args(i) = "--port" Then port = CInt(args(i + 1))
            If args(i) = "--mariadb" Then mariaDb = args(i + 1)
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("sqlserver stand-in listening on 127.0.0.1:" & port)
        Do
            Dim session As New TdsSession(listener.AcceptTcpClient(), mariaDb)
            Dim t As New Thread(AddressOf session.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub
End Module
