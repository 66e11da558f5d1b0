' Part of the SQL Server stand-in: reads one RPC parameter (TYPE_INFO and value) of the types that
' SqlClient sends for the program's parameters: integers, floats and strings.
Imports System.IO
Imports System.Text

Public Module ParamReader
    Public Function ReadValue(ByVal r As BinaryReader) As Object
        Dim type As Byte = r.ReadByte()
        Select Case type
            Case &H26 ' INTN
                r.ReadByte()
                Select Case r.ReadByte()
                    Case 0 : Return Nothing
                    Case 1 : Return CInt(r.ReadByte())
                    Case 2 : Return CInt(r.ReadInt16())
                    Case 4 : Return r.ReadInt32()
                    Case Else : Return r.ReadInt64()
                End Select
            Case &H6D ' FLTN
                r.ReadByte()
                Select Case r.ReadByte()
                    Case 0 : Return Nothing
                    Case 4 : Return CDbl(r.ReadSingle())
                    Case Else : Return r.ReadDouble()
                End Select
            Case &HE7 ' NVARCHAR
                Dim maxLength As Integer = r.ReadUInt16()
                r.ReadBytes(5) ' collation
                Dim data As Byte() = If(maxLength = &HFFFF, ReadPlp(r), ReadShortLength(r))
                If data Is Nothing Then Return Nothing
                Return Encoding.Unicode.GetString(data)
            Case Else
                Throw New NotSupportedException("Parameter type 0x" & type.ToString("X2") & " is not carried by this stand-in.")
        End Select
    End Function

    Private Function ReadShortLength(ByVal r As BinaryReader) As Byte()
        Dim length As Integer = r.ReadUInt16()
        If length = &HFFFF Then Return Nothing
        Return r.ReadBytes(length)
    End Function

    ''' <summary>
    ''' Partially length-prefixed data: a total length, then chunks until a zero-length one.
    ''' </summary>
    Private Function ReadPlp(ByVal r As BinaryReader) As Byte()
        If r.ReadUInt64() = ULong.MaxValue Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim chunk As Integer = r.ReadInt32()
            If chunk = 0 Then Exit Do
            ms.Write(r.ReadBytes(chunk), 0, chunk)
        Loop
        Return ms.ToArray()
    End Function
End Module
