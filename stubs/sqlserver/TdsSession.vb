' Part of the SQL Server stand-in: one client connection. Reads TDS messages (PRELOGIN, LOGIN7,
' SQL batches, RPC calls), runs them on MariaDB and writes the answer back as TDS tokens.
Imports System.Globalization
Imports System.IO
Imports System.Net.Sockets
Imports System.Numerics
Imports System.Text
Imports MySqlConnector

''' <summary>
''' Serves one client connection: Run loops reading whole TDS messages, which ReadMessage joins from
''' packets, and answers PRELOGIN and LOGIN7 itself, while SQL batches and RPC calls run on the
''' MySqlConnection that Login opens with the client's own user, password and database. Every answer
''' is built in a TokenWriter and split by Send into packets no larger than the packet size agreed
''' at login. The connection is closed, along with its MariaDB session, when the client disconnects,
''' a login fails or an unexpected exception ends the loop.
''' </summary>
Public Class TdsSession
    Private Const DONE_MORE As Integer = &H1
    Private Const DONE_ERROR As Integer = &H2
    Private Const DONE_COUNT As Integer = &H10
    Private Const DONE_ATTN As Integer = &H20

    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private ReadOnly mariaDbBase As String
    Private db As MySqlConnection
    Private packetSize As Integer = 4096

    Public Sub New(ByVal _client As TcpClient, ByVal _mariaDbBase As String)
        client = _client
        stream = client.GetStream()
        mariaDbBase = _mariaDbBase
    End Sub

    Public Sub Run()
        Try
            Do
                Dim msgType As Byte
                Dim msg As Byte() = ReadMessage(msgType)
                If msg Is Nothing Then Exit Do
                Select Case msgType
                    Case &H12
                        SendPrelogin()
                    Case &H10
                        If Not Login(msg) Then Exit Do
                    Case &H1
                        ' the SQL text follows the ALL_HEADERS block, whose first four bytes give its length
                        Dim headers As Integer = BitConverter.ToInt32(msg, 0)
                        RunBatch(Encoding.Unicode.GetString(msg, headers, msg.Length - headers))
                    Case &H3
                        RunRpc(msg)
                    Case &H6
                        Dim w As New TokenWriter
                        w.Done(DONE_ATTN, 0)
                        Send(w)
                    Case Else
                        Dim w As New TokenWriter
                        w.Done(0, 0)
                        Send(w)
                End Select
            Loop
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString())
        Finally
            If db IsNot Nothing Then db.Dispose()
            client.Close()
        End Try
    End Sub

#Region "Packets"
    Private Function ReadMessage(ByRef msgType As Byte) As Byte()
        Dim body As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadExactly(header, 8) Then Return Nothing
            msgType = header(0)
            Dim length As Integer = (CInt(header(2)) << 8) Or header(3)
            Dim payload(length - 9) As Byte
            If Not ReadExactly(payload, length - 8) Then Return Nothing
            body.Write(payload, 0, payload.Length)
            If (header(1) And 1) = 1 Then Return body.ToArray()
        Loop
    End Function

    Private Function ReadExactly(ByVal buffer As Byte(), ByVal count As Integer) As Boolean
        Dim offset As Integer = 0
        While offset < count
            Dim n As Integer = stream.Read(buffer, offset, count - offset)
            If n = 0 Then Return False
            offset += n
        End While
        Return True
    End Function

    Private Sub Send(ByVal w As TokenWriter)
        Dim data As Byte() = w.ToArray()
        Dim offset As Integer = 0
        Dim packetId As Integer = 1
        Do
            Dim chunk As Integer = Math.Min(packetSize - 8, data.Length - offset)
            Dim last As Boolean = offset + chunk >= data.Length
            Dim length As Integer = chunk + 8
            Dim header As Byte() = {&H4, CByte(If(last, 1, 0)), CByte(length >> 8), CByte(length And &HFF), 0, 0, CByte(packetId And &HFF), 0}
            stream.Write(header, 0, 8)
            stream.Write(data, offset, chunk)
            offset += chunk
            packetId += 1
            If last Then Exit Do
        Loop
        stream.Flush()
    End Sub
#End Region

#Region "Login"
    Private Sub SendPrelogin()
        ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS
        Dim options As Byte()() = {New Byte() {15, 0, 7, &HD0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim w As New TokenWriter
        Dim offset As Integer = options.Length * 5 + 1
        For i As Integer = 0 To options.Length - 1
            w.Byte1(CByte(i))
            w.BigEndian16(offset)
            w.BigEndian16(options(i).Length)
            offset += options(i).Length
        Next
        w.Byte1(&HFF)
        For Each o In options
            w.Bytes(o)
        Next
        Send(w)
    End Sub

    Private Function Login(ByVal msg As Byte()) As Boolean
        Dim requestedPacketSize As Integer = BitConverter.ToInt32(msg, 8)
        Dim user As String = LoginString(msg, 40)
        Dim database As String = LoginString(msg, 68)
        ' The password is sent with each byte's nibbles swapped and then XORed with 0xA5.
        Dim ib As Integer = BitConverter.ToUInt16(msg, 44), cch As Integer = BitConverter.ToUInt16(msg, 46)
        Dim pwd(cch * 2 - 1) As Byte
        For i As Integer = 0 To pwd.Length - 1
            Dim b As Integer = msg(ib + i) Xor &HA5
            pwd(i) = CByte(((b And &HF) << 4) Or (b >> 4))
        Next
        Dim password As String = Encoding.Unicode.GetString(pwd)

        Dim w As New TokenWriter
        Try
            Dim csb As New MySqlConnectionStringBuilder(mariaDbBase) With {.UserID = user, .Password = password, .Database = database}
            db = New MySqlConnection(csb.ConnectionString)
            db.Open()
        Catch ex As Exception
            ' SQL Server keeps the reason for a failed login out of the message it sends the
            ' client, but this stub appends MariaDB's exception text to it.
            w.ErrorToken(18456, 14, "Login failed for user '" & user & "'. " & ex.Message)
            w.Done(DONE_ERROR, 0)
            Send(w)
            Return False
        End Try

        w.EnvChange(1, database, "master")
        w.Byte1(&HE3)
        w.Int16(3 + TokenWriter.Collation.Length)
        w.Byte1(7)
        w.Byte1(CByte(TokenWriter.Collation.Length))
        w.Bytes(TokenWriter.Collation)
        w.Byte1(0)
        If requestedPacketSize >= 512 AndAlso requestedPacketSize <= 32767 Then packetSize = requestedPacketSize
        w.EnvChange(4, packetSize.ToString(), "4096")
        ' LOGINACK: SQL interface, TDS 7.4, program name and version 15.0
        Dim progName As String = "Microsoft SQL Server"
        w.Byte1(&HAD)
        w.Int16(1 + 4 + 1 + progName.Length * 2 + 4)
        w.Byte1(1)
        w.Bytes(New Byte() {&H74, 0, 0, 4})
        w.BVarChar(progName)
        w.Bytes(New Byte() {15, 0, 7, &HD0})
        w.Done(0, 0)
        Send(w)
        Return True
    End Function

    Private Shared Function LoginString(ByVal msg As Byte(), ByVal at As Integer) As String
        Dim ib As Integer = BitConverter.ToUInt16(msg, at), cch As Integer = BitConverter.ToUInt16(msg, at + 2)
        Return Encoding.Unicode.GetString(msg, ib, cch * 2)
    End Function
#End Region

#Region "Statements"
    Private Sub RunBatch(ByVal sql As String)
        Dim w As New TokenWriter
        Try
            Using cmd As New MySqlCommand(SqlTranslator.Translate(sql), db)
                WriteResults(cmd, w, False)
            End Using
        Catch ex As MySqlException
            ' The error number passed on is MariaDB's, not a SQL Server one, and the severity is
            ' always 16, whatever the error.
            w.ErrorToken(ex.Number, 16, ex.Message)
            w.Done(DONE_ERROR, 0)
        End Try
        Send(w)
    End Sub

    ''' <summary>
    ''' Writes every result of the command: column metadata and rows, or a row count. Each result
    ''' ends with a DONE token (or DONEINPROC inside an RPC); the last one of a batch is final.
    ''' </summary>
    Private Shared Sub WriteResults(ByVal cmd As MySqlCommand, ByVal w As TokenWriter, ByVal inProc As Boolean)
        Using reader = cmd.ExecuteReader()
            Do
                Dim count As Long
                If reader.FieldCount > 0 Then
                    Dim columns = reader.GetColumnSchema()
                    Dim kinds(columns.Count - 1) As ColumnKind
                    Dim scales(columns.Count - 1) As Integer
                    w.Byte1(&H81)
                    w.Int16(columns.Count)
                    For i As Integer = 0 To columns.Count - 1
                        kinds(i) = w.ColumnMetaData(columns(i), reader.GetFieldType(i), scales(i))
                    Next
                    While reader.Read()
                        w.Byte1(&HD1)
                        For i As Integer = 0 To columns.Count - 1
                            w.Value(kinds(i), scales(i), reader.GetValue(i))
                        Next
                        count += 1
                    End While
                Else
                    count = Math.Max(reader.RecordsAffected, 0)
                End If
                Dim more As Boolean = reader.NextResult()
                w.Done(DONE_COUNT Or If(more OrElse inProc, DONE_MORE, 0), count, CByte(If(inProc, &HFF, &HFD)))
                If Not more Then Exit Do
            Loop
        End Using
    End Sub

    Private Sub RunRpc(ByVal msg As Byte())
        Dim r As New BinaryReader(New MemoryStream(msg), Encoding.Unicode)
        r.BaseStream.Position = r.ReadInt32() ' past the ALL_HEADERS block
        Dim nameLength As Integer = r.ReadUInt16()
        Dim procName As String
        If nameLength = &HFFFF Then
            ' SQL Server accepts several procedure IDs in this form, but this stub knows only 10,
            ' sp_executesql, and gives any other ID an empty name.
            procName = If(r.ReadUInt16() = 10, "sp_executesql", "")
        Else
            procName = Encoding.Unicode.GetString(r.ReadBytes(nameLength * 2))
        End If
        r.ReadUInt16() ' option flags
        Dim names As New List(Of String), values As New List(Of Object)
        While r.BaseStream.Position < r.BaseStream.Length
            Dim name As String = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            ' The status flags are dropped, so an output parameter gets no RETURNVALUE token back,
            ' where SQL Server would send one.
            r.ReadByte() ' status flags
            names.Add(name)
            values.Add(ParamReader.ReadValue(r))
        End While

        Dim w As New TokenWriter
        Try
            If procName.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                Using cmd As New MySqlCommand(SqlTranslator.Translate(CStr(values(0))), db)
                    For i As Integer = 2 To names.Count - 1
                        cmd.Parameters.AddWithValue(names(i), If(values(i), DBNull.Value))
                    Next
                    WriteResults(cmd, w, True)
                End Using
                w.ReturnStatus(0)
            Else
                w.ReturnStatus(CallFunction(procName, names, values))
            End If
            w.Done(0, 0, &HFE)
        Catch ex As MySqlException
            w.ErrorToken(ex.Number, 16, ex.Message)
            w.Done(DONE_ERROR, 0, &HFE)
        End Try
        Send(w)
    End Sub

    ''' <summary>
    ''' A stored procedure call by name. The database keeps each procedure as a MariaDB function
    ''' whose result is the procedure's RETURN value; the named parameters are put in the
    ''' function's order, and one not given is NULL. MariaDB reports a name that it doesn't hold.
    ''' </summary>
    Private Function CallFunction(ByVal procName As String, ByVal names As List(Of String), ByVal values As List(Of Object)) As Integer
        Dim paramNames As New List(Of String)
        Using cmd As New MySqlCommand("SELECT PARAMETER_NAME FROM information_schema.PARAMETERS WHERE SPECIFIC_SCHEMA = DATABASE() AND SPECIFIC_NAME = @name AND ROUTINE_TYPE = 'FUNCTION' AND ORDINAL_POSITION > 0 ORDER BY ORDINAL_POSITION", db)
            cmd.Parameters.AddWithValue("@name", procName)
            Using reader = cmd.ExecuteReader()
                While reader.Read()
                    paramNames.Add(reader.GetString(0))
                End While
            End Using
        End Using
        Dim args As New List(Of String)
        Using cmd As New MySqlCommand()
            cmd.Connection = db
            For i As Integer = 0 To paramNames.Count - 1
                args.Add("@p" & i)
                Dim paramName As String = paramNames(i)
                Dim given As Integer = names.FindIndex(Function(n) n.TrimStart("@"c).Equals(paramName, StringComparison.OrdinalIgnoreCase))
                cmd.Parameters.AddWithValue("@p" & i, If(given < 0, DBNull.Value, If(values(given), DBNull.Value)))
            Next
            cmd.CommandText = "SELECT `" & procName & "`(" & String.Join(", ", args) & ")"
            Dim result = cmd.ExecuteScalar()
            Return If(result Is Nothing OrElse IsDBNull(result), 0, Convert.ToInt32(result, CultureInfo.InvariantCulture))
        End Using
    End Function
#End Region

End Class

Public Enum ColumnKind
    Int4
    Int8
    Bit
    Float8
    Numeric
    DateTime
    Text
End Enum

''' <summary>
''' Builds a TDS token stream (little-endian).
''' </summary>
Public Class TokenWriter
    Private ReadOnly ms As New MemoryStream
    Private ReadOnly bw As New BinaryWriter(ms)
    ' SQL_Latin1_General_CP1_CI_AS
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Public Function ToArray() As Byte()
        bw.Flush()
        Return ms.ToArray()
    End Function
    Public Sub Byte1(ByVal b As Byte)
        bw.Write(b)
    End Sub
    Public Sub Bytes(ByVal b As Byte())
        bw.Write(b)
    End Sub
    Public Sub Int16(ByVal v As Integer)
        bw.Write(CUShort(v And &HFFFF))
    End Sub
    Public Sub BigEndian16(ByVal v As Integer)
        bw.Write(CByte((v >> 8) And &HFF))
        bw.Write(CByte(v And &HFF))
    End Sub
    Public Sub BVarChar(ByVal s As String)
        bw.Write(CByte(s.Length))
        bw.Write(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub EnvChange(ByVal type As Byte, ByVal newValue As String, ByVal oldValue As String)
        bw.Write(CByte(&HE3))
        Int16(1 + 1 + newValue.Length * 2 + 1 + oldValue.Length * 2)
        bw.Write(type)
        BVarChar(newValue)
        BVarChar(oldValue)
    End Sub
    ''' <summary>
    ''' DONE (0xFD), DONEPROC (0xFE) or DONEINPROC (0xFF).
    ''' </summary>
    Public Sub Done(ByVal status As Integer, ByVal count As Long, Optional ByVal token As Byte = &HFD)
        bw.Write(token)
        Int16(status)
        Int16(0)
        bw.Write(count)
    End Sub
    Public Sub ReturnStatus(ByVal value As Integer)
        bw.Write(CByte(&H79))
        bw.Write(value)
    End Sub
    Public Sub ErrorToken(ByVal number As Integer, ByVal severity As Byte, ByVal message As String)
        Dim server As String = "sqlserver"
        bw.Write(CByte(&HAA))
        Int16(4 + 1 + 1 + 2 + message.Length * 2 + 1 + server.Length * 2 + 1 + 4)
        bw.Write(number)
        bw.Write(CByte(1))
        bw.Write(severity)
        Int16(message.Length)
        bw.Write(Encoding.Unicode.GetBytes(message))
        BVarChar(server)
        bw.Write(CByte(0))
        bw.Write(1)
    End Sub

    ''' <summary>
    ''' Writes one column's COLMETADATA entry and returns how its values are to be written.
    ''' </summary>
    Public Function ColumnMetaData(ByVal column As System.Data.Common.DbColumn, ByVal fieldType As Type, ByRef scale As Integer) As ColumnKind
        Dim kind As ColumnKind
        Dim typeName As String = If(column.DataTypeName, "").ToUpperInvariant()
        If fieldType Is GetType(Boolean) OrElse (typeName = "BIT" AndAlso column.ColumnSize.GetValueOrDefault(1) = 1) Then
            kind = ColumnKind.Bit
        ElseIf fieldType Is GetType(SByte) OrElse fieldType Is GetType(Byte) OrElse fieldType Is GetType(Short) OrElse fieldType Is GetType(UShort) OrElse fieldType Is GetType(Integer) Then
            kind = ColumnKind.Int4
        ElseIf fieldType Is GetType(UInteger) OrElse fieldType Is GetType(Long) OrElse fieldType Is GetType(ULong) Then
            kind = ColumnKind.Int8
        ElseIf fieldType Is GetType(Single) OrElse fieldType Is GetType(Double) Then
            kind = ColumnKind.Float8
        ElseIf fieldType Is GetType(Decimal) Then
            kind = ColumnKind.Numeric
        ElseIf fieldType Is GetType(Date) Then
            kind = ColumnKind.DateTime
        Else
            ' Any type not matched above, binary data included, is sent as nvarchar(max) text,
            ' where SQL Server would send the column's own type; a byte array value is decoded as
            ' UTF-8 text.
            kind = ColumnKind.Text
        End If
        bw.Write(0) ' user type
        ' Every column is described as nullable, whether or not the MariaDB column allows NULL,
        ' unlike SQL Server, which reports each column's own nullability.
        Int16(1) ' nullable
        Select Case kind
            Case ColumnKind.Bit
                bw.Write(CByte(&H68)) : bw.Write(CByte(1))
            Case ColumnKind.Int4
                bw.Write(CByte(&H26)) : bw.Write(CByte(4))
            Case ColumnKind.Int8
                bw.Write(CByte(&H26)) : bw.Write(CByte(8))
            Case ColumnKind.Float8
                bw.Write(CByte(&H6D)) : bw.Write(CByte(8))
            Case ColumnKind.Numeric
                scale = Math.Min(column.NumericScale.GetValueOrDefault(0), 38)
                Dim precision As Integer = Math.Max(Math.Min(column.NumericPrecision.GetValueOrDefault(38), 38), Math.Max(scale, 1))
                bw.Write(CByte(&H6A)) : bw.Write(CByte(17)) : bw.Write(CByte(precision)) : bw.Write(CByte(scale))
            Case ColumnKind.DateTime
                bw.Write(CByte(&H6F)) : bw.Write(CByte(8))
            Case Else
                ' nvarchar(max), sent as partially length-prefixed data
                bw.Write(CByte(&HE7)) : Int16(&HFFFF) : bw.Write(Collation)
        End Select
        BVarChar(column.ColumnName)
        Return kind
    End Function

    Public Sub Value(ByVal kind As ColumnKind, ByVal scale As Integer, ByVal v As Object)
        Dim isNull As Boolean = v Is Nothing OrElse IsDBNull(v)
        Select Case kind
            Case ColumnKind.Bit
                If isNull Then bw.Write(CByte(0)) Else bw.Write(CByte(1)) : bw.Write(CByte(If(Convert.ToBoolean(v), 1, 0)))
            Case ColumnKind.Int4
                If isNull Then bw.Write(CByte(0)) Else bw.Write(CByte(4)) : bw.Write(Convert.ToInt32(v))
            Case ColumnKind.Int8
                If isNull Then bw.Write(CByte(0)) Else bw.Write(CByte(8)) : bw.Write(Convert.ToInt64(v))
            Case ColumnKind.Float8
                If isNull Then bw.Write(CByte(0)) Else bw.Write(CByte(8)) : bw.Write(Convert.ToDouble(v))
            Case ColumnKind.Numeric
                If isNull Then
                    bw.Write(CByte(0))
                Else
                    Dim d As Decimal = Decimal.Round(Convert.ToDecimal(v), Math.Min(scale, 28))
                    Dim digits As BigInteger = BigInteger.Parse(Math.Abs(d).ToString("F" & scale, CultureInfo.InvariantCulture).Replace(".", ""), CultureInfo.InvariantCulture)
                    Dim magnitude(15) As Byte
                    Dim raw As Byte() = digits.ToByteArray()
                    Array.Copy(raw, magnitude, Math.Min(raw.Length, 16))
                    bw.Write(CByte(17))
                    bw.Write(CByte(If(d < 0, 0, 1)))
                    bw.Write(magnitude)
                End If
            Case ColumnKind.DateTime
                If isNull Then
                    bw.Write(CByte(0))
                Else
                    Dim t As Date = CDate(v)
                    bw.Write(CByte(8))
                    bw.Write(CInt((t.Date - New Date(1900, 1, 1)).TotalDays))
                    bw.Write(CUInt(Math.Round(t.TimeOfDay.TotalMilliseconds * 0.3)))
                End If
            Case Else
                If isNull Then
                    bw.Write(ULong.MaxValue)
                Else
                    Dim s As String = If(TypeOf v Is Byte(), Encoding.UTF8.GetString(CType(v, Byte())), Convert.ToString(v, CultureInfo.InvariantCulture))
                    Dim b As Byte() = Encoding.Unicode.GetBytes(s)
                    bw.Write(CULng(b.Length))
                    If b.Length > 0 Then bw.Write(b.Length) : bw.Write(b)
                    bw.Write(0)
                End If
        End Select
    End Sub
End Class
