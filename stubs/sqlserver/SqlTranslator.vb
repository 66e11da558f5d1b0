' Part of the SQL Server stand-in: turns the T-SQL forms that smsParser sends into MariaDB's
' dialect, and no wider: TOP n, alias = expression, expression followed by *, [bracketed] names,
' GETDATE, SYSDATETIME, DATEDIFF, DATEADD, FORMAT of a date, ISNULL and the reserved name Interval.
Imports System.Text

Public Module SqlTranslator
    Private ReadOnly ClauseEnds As String() = {"FROM", "WHERE", "GROUP", "ORDER", "HAVING", "UNION", "LIMIT", "INTO"}
    Private ReadOnly NotAlias As String() = {"ON", "JOIN", "LEFT", "RIGHT", "INNER", "OUTER", "CROSS", "FULL", "WHERE", "GROUP", "ORDER", "HAVING", "UNION", "LIMIT", "WITH"}

    Public Function Translate(ByVal sql As String) As String
        Dim t As List(Of String) = Tokenize(sql)
        For i As Integer = 0 To t.Count - 1
            Dim u As String = t(i).ToUpperInvariant()
            If t(i).StartsWith("[") Then
                t(i) = "`" & t(i).Substring(1, t(i).Length - 2) & "`"
            ElseIf u = "INTERVAL" Then
                t(i) = "`" & t(i) & "`"
            ElseIf NextIs(t, i, "(") Then
                Select Case u
                    ' MariaDB's NOW() without a precision argument gives whole seconds, while SQL
                    ' Server's SYSDATETIME carries fractions of a second, so any sub-second part
                    ' is lost here.
                    Case "GETDATE", "SYSDATETIME" : t(i) = "NOW"
                    Case "ISNULL" : t(i) = "IFNULL"
                    ' TIMESTAMPDIFF counts whole units elapsed, while DATEDIFF counts unit
                    ' boundaries crossed. From 23:59 to 00:01 the next day, DATEDIFF(day, ...)
                    ' gives 1 and TIMESTAMPDIFF gives 0. The unit is passed unchanged, so T-SQL
                    ' abbreviations such as dd fail in MariaDB.
                    Case "DATEDIFF" : t(i) = "TIMESTAMPDIFF"
                End Select
            End If
        Next
        For i As Integer = t.Count - 1 To 0 Step -1
            Dim u As String = t(i).ToUpperInvariant()
            If (u = "DATEADD" OrElse u = "FORMAT") AndAlso NextIs(t, i, "(") Then
                Dim open As Integer = NextToken(t, i)
                Dim close As Integer
                Dim args As List(Of String) = Arguments(t, open, close)
                Dim replacement As String
                If u = "DATEADD" Then
                    replacement = "DATE_ADD(" & args(2) & ", INTERVAL " & args(1) & " " & args(0) & ")"
                Else
                    replacement = "DATE_FORMAT(" & args(0) & ", " & DateFormat(args(1)) & ")"
                End If
                t.RemoveRange(i, close - i + 1)
                t.Insert(i, replacement)
            End If
        Next
        For i As Integer = t.Count - 1 To 0 Step -1
            If t(i).ToUpperInvariant() = "SELECT" Then MoveTop(t, i)
        Next
        For i As Integer = t.Count - 1 To 0 Step -1
            If t(i).ToUpperInvariant() = "SELECT" Then RewriteSelectList(t, i)
        Next
        Return String.Concat(t)
    End Function

    Private Function Tokenize(ByVal sql As String) As List(Of String)
        Dim tokens As New List(Of String)
        Dim i As Integer = 0
        While i < sql.Length
            Dim c As Char = sql(i)
            Dim j As Integer = i + 1
            If Char.IsWhiteSpace(c) Then
                While j < sql.Length AndAlso Char.IsWhiteSpace(sql(j))
                    j += 1
                End While
            ElseIf c = "'"c Then
                Do
                    While j < sql.Length AndAlso sql(j) <> "'"c
                        j += 1
                    End While
                    j += 1
                    If j < sql.Length AndAlso sql(j) = "'"c Then j += 1 Else Exit Do
                Loop
            ElseIf c = "["c Then
                j = sql.IndexOf("]"c, i) + 1
            ElseIf Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c Then
                While j < sql.Length AndAlso (Char.IsLetterOrDigit(sql(j)) OrElse sql(j) = "_"c OrElse sql(j) = "@"c OrElse sql(j) = "#"c OrElse sql(j) = "$"c OrElse (Char.IsDigit(c) AndAlso sql(j) = "."c))
                    j += 1
                End While
            End If
            j = Math.Min(j, sql.Length)
            tokens.Add(sql.Substring(i, j - i))
            i = j
        End While
        Return tokens
    End Function

    Private Function IsSpace(ByVal token As String) As Boolean
        Return token.Length > 0 AndAlso Char.IsWhiteSpace(token(0))
    End Function

    Private Function NextToken(ByVal t As List(Of String), ByVal i As Integer) As Integer
        Dim j As Integer = i + 1
        While j < t.Count AndAlso IsSpace(t(j))
            j += 1
        End While
        Return j
    End Function

    Private Function NextIs(ByVal t As List(Of String), ByVal i As Integer, ByVal token As String) As Boolean
        Dim j As Integer = NextToken(t, i)
        Return j < t.Count AndAlso t(j).Equals(token, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' The arguments of the call whose "(" is at open, split at its own commas.
    ''' </summary>
    Private Function Arguments(ByVal t As List(Of String), ByVal open As Integer, ByRef close As Integer) As List(Of String)
        Dim args As New List(Of String)
        Dim current As New StringBuilder
        Dim depth As Integer = 0
        For j As Integer = open + 1 To t.Count - 1
            If t(j) = "(" Then depth += 1
            If t(j) = ")" Then
                If depth = 0 Then
                    close = j
                    Exit For
                End If
                depth -= 1
            End If
            If t(j) = "," AndAlso depth = 0 Then
                args.Add(current.ToString().Trim())
                current.Clear()
            Else
                current.Append(t(j))
            End If
        Next
        args.Add(current.ToString().Trim())
        Return args
    End Function

    Private Function DateFormat(ByVal literal As String) As String
        ' Only yyyy, MM, dd, HH, mm and ss are mapped, case-sensitively, with MM replaced before
        ' mm. Any other .NET specifier, such as hh or tt, stays as literal text, where SQL
        ' Server's FORMAT would fill it in. For example, 'yyyy-MM-dd HH:mm' becomes '%Y-%m-%d
        ' %H:%i'.
        Return literal.Replace("yyyy", "%Y").Replace("MM", "%m").Replace("dd", "%d").Replace("HH", "%H").Replace("mm", "%i").Replace("ss", "%s")
    End Function

    ''' <summary>
    ''' The end of the SELECT at s: the ")" that closes its level, a UNION or ";" at its level, or
    ''' the end of the text. stopWords also end it at the first of those words at its level.
    ''' </summary>
    Private Function ScopeEnd(ByVal t As List(Of String), ByVal s As Integer, ByVal stopWords As String()) As Integer
        Dim depth As Integer = 0
        For j As Integer = s + 1 To t.Count - 1
            Dim u As String = t(j).ToUpperInvariant()
            If u = "(" Then
                depth += 1
            ElseIf u = ")" Then
                If depth = 0 Then Return j
                depth -= 1
            ElseIf depth = 0 AndAlso (u = "UNION" OrElse u = ";" OrElse Array.IndexOf(stopWords, u) >= 0) Then
                Return j
            End If
        Next
        Return t.Count
    End Function

    ''' <summary>
    ''' SELECT TOP n ... becomes SELECT ... LIMIT n; a SELECT that a UNION follows is put in
    ''' parentheses, so that its LIMIT stays its own.
    ''' </summary>
    Private Sub MoveTop(ByVal t As List(Of String), ByVal s As Integer)
        Dim top As Integer = NextToken(t, s)
        If top >= t.Count OrElse t(top).ToUpperInvariant() <> "TOP" Then Exit Sub
        Dim count As Integer = NextToken(t, top)
        Dim n As String = t(count)
        t.RemoveRange(top, count - top + 1)
        Dim e As Integer = ScopeEnd(t, s, New String() {})
        If e < t.Count AndAlso t(e).ToUpperInvariant() = "UNION" Then
            t.Insert(e, " LIMIT " & n & ") ")
            t.Insert(s, "(")
        Else
            t.Insert(e, " LIMIT " & n & " ")
        End If
    End Sub

    ''' <summary>
    ''' In the select list at s, alias = expression becomes expression AS alias, and a * after
    ''' other items becomes the qualified * of each table in the FROM clause.
    ''' </summary>
    Private Sub RewriteSelectList(ByVal t As List(Of String), ByVal s As Integer)
        Dim listStart As Integer = NextToken(t, s)
        If listStart < t.Count AndAlso t(listStart).ToUpperInvariant() = "DISTINCT" Then listStart = NextToken(t, listStart)
        Dim listEnd As Integer = ScopeEnd(t, s, ClauseEnds)
        Dim items As New List(Of List(Of String))
        Dim current As New List(Of String)
        Dim depth As Integer = 0
        For j As Integer = listStart To listEnd - 1
            If t(j) = "(" Then depth += 1
            If t(j) = ")" Then depth -= 1
            If t(j) = "," AndAlso depth = 0 Then
                items.Add(current)
                current = New List(Of String)
            Else
                current.Add(t(j))
            End If
        Next
        items.Add(current)

        Dim rewritten As New List(Of String)
        For k As Integer = 0 To items.Count - 1
            Dim item As List(Of String) = items(k)
            Dim words As List(Of Integer) = Enumerable.Range(0, item.Count).Where(Function(x) Not IsSpace(item(x))).ToList()
            Dim text As String = String.Concat(item)
            If words.Count >= 3 AndAlso item(words(1)) = "=" AndAlso (Char.IsLetter(item(words(0))(0)) OrElse item(words(0))(0) = "`"c) Then
                text = " " & String.Concat(item.Skip(words(1) + 1)).Trim() & " AS " & item(words(0)) & " "
            ElseIf k > 0 AndAlso words.Count = 1 AndAlso item(words(0)) = "*" AndAlso listEnd < t.Count AndAlso t(listEnd).ToUpperInvariant() = "FROM" Then
                text = " " & String.Join(", ", FromQualifiers(t, listEnd).Select(Function(q) q & ".*")) & " "
            End If
            rewritten.Add(text)
        Next
        t.RemoveRange(listStart, listEnd - listStart)
        t.Insert(listStart, String.Join(",", rewritten))
    End Sub

    ''' <summary>
    ''' The alias, or else the name, of each table in the FROM clause at f.
    ''' </summary>
    Private Function FromQualifiers(ByVal t As List(Of String), ByVal f As Integer) As List(Of String)
        Dim result As New List(Of String)
        Dim e As Integer = ScopeEnd(t, f, ClauseEnds.Skip(1).ToArray())
        Dim j As Integer = f
        Dim depth As Integer = 0
        While j < e
            Dim u As String = t(j).ToUpperInvariant()
            If u = "(" Then depth += 1
            If u = ")" Then depth -= 1
            If depth = 0 AndAlso (u = "FROM" OrElse u = "JOIN" OrElse u = ",") Then
                Dim name As Integer = NextToken(t, j)
                Dim qualifier As String = t(name)
                Dim after As Integer = NextToken(t, name)
                If after < e AndAlso t(after).ToUpperInvariant() = "AS" Then after = NextToken(t, after)
                If after < e AndAlso (Char.IsLetter(t(after)(0)) OrElse t(after)(0) = "`"c) AndAlso Array.IndexOf(NotAlias, t(after).ToUpperInvariant()) < 0 Then qualifier = t(after)
                result.Add(qualifier)
                j = after
            Else
                j += 1
            End If
        End While
        Return result
    End Function
End Module
