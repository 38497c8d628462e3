' Stands in for Microsoft SQL Server: reads the T-SQL text that clients send, splits a batch into
' statements and turns each into SQLite's dialect, changing only what SQLite lacks.
Imports System.Globalization
Imports System.Text

''' <summary>
''' Tokenize cuts T-SQL text into tokens, SplitStatements groups the significant tokens of a batch
''' into statements, and Translate rewrites one statement into SQLite text, recasting quoted dates
''' next to comparisons through ParseDateLiteral and FormatDate.
''' </summary>
Public Enum TokKind
    Space
    Comment
    Str          ' 'text' or N'text'; Text holds the value without quotes
    Ident        ' [name] or "name"; Text holds the name
    Word         ' keyword or plain name
    Number
    Param        ' @name or @@name
    Op           ' operators and punctuation
End Enum

Public Class Tok
    Public Kind As TokKind
    Public Text As String
    Public Sub New(k As TokKind, t As String)
        Kind = k
        Text = t
    End Sub
    Public ReadOnly Property Significant As Boolean
        Get
            Return Kind <> TokKind.Space AndAlso Kind <> TokKind.Comment
        End Get
    End Property
    ''' <summary>Lower-case word, or "" for anything that is not a plain word.</summary>
    Public ReadOnly Property Kw As String
        Get
            Return If(Kind = TokKind.Word, Text.ToLowerInvariant(), "")
        End Get
    End Property
    Public Function IsOp(s As String) As Boolean
        Return Kind = TokKind.Op AndAlso Text = s
    End Function
    ''' <summary>The name a word or quoted identifier stands for.</summary>
    Public ReadOnly Property Name As String
        Get
            Return If(Kind = TokKind.Word OrElse Kind = TokKind.Ident, Text, Nothing)
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class

Public Class SqlError
    Inherits Exception
    Public Number As Integer
    Public Sub New(msg As String, Optional number As Integer = 50000)
        MyBase.New(msg)
        Me.Number = number
    End Sub
End Class

Public Module SqlText

    Private Function IsWordStart(c As Char) As Boolean
        Return Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c
    End Function
    Private Function IsWordChar(c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "#"c OrElse c = "$"c
    End Function

    Public Function Tokenize(sql As String) As List(Of Tok)
        Dim r As New List(Of Tok)
        Dim i = 0
        Dim n = sql.Length
        While i < n
            Dim c = sql(i)
            Dim start = i
            If Char.IsWhiteSpace(c) Then
                While i < n AndAlso Char.IsWhiteSpace(sql(i))
                    i += 1
                End While
                r.Add(New Tok(TokKind.Space, sql.Substring(start, i - start)))
            ElseIf c = "-"c AndAlso i + 1 < n AndAlso sql(i + 1) = "-"c Then
                While i < n AndAlso sql(i) <> vbLf(0)
                    i += 1
                End While
                r.Add(New Tok(TokKind.Comment, sql.Substring(start, i - start)))
            ElseIf c = "/"c AndAlso i + 1 < n AndAlso sql(i + 1) = "*"c Then
                Dim e = sql.IndexOf("*/", i + 2, StringComparison.Ordinal)
                i = If(e < 0, n, e + 2)
                r.Add(New Tok(TokKind.Comment, sql.Substring(start, i - start)))
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso sql(i + 1) = "'"c) Then
                If c <> "'"c Then i += 1
                i += 1
                Dim sb As New StringBuilder
                Dim closed = False
                While i < n
                    If sql(i) = "'"c Then
                        If i + 1 < n AndAlso sql(i + 1) = "'"c Then
                            sb.Append("'"c)
                            i += 2
                        Else
                            i += 1
                            closed = True
                            Exit While
                        End If
                    Else
                        sb.Append(sql(i))
                        i += 1
                    End If
                End While
                If Not closed Then Throw New SqlError("Unclosed quotation mark after the character string '" & sb.ToString() & "'.", 105)
                r.Add(New Tok(TokKind.Str, sb.ToString()))
            ElseIf c = "["c Then
                Dim sb As New StringBuilder
                i += 1
                While i < n
                    If sql(i) = "]"c Then
                        If i + 1 < n AndAlso sql(i + 1) = "]"c Then
                            sb.Append("]"c)
                            i += 2
                        Else
                            i += 1
                            Exit While
                        End If
                    Else
                        sb.Append(sql(i))
                        i += 1
                    End If
                End While
                r.Add(New Tok(TokKind.Ident, sb.ToString()))
            ElseIf c = """"c Then
                Dim e = sql.IndexOf(""""c, i + 1)
                If e < 0 Then e = n
                r.Add(New Tok(TokKind.Ident, sql.Substring(i + 1, Math.Max(0, Math.Min(e, n) - i - 1))))
                i = Math.Min(e + 1, n)
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(sql(i + 1))) Then
                While i < n AndAlso (Char.IsDigit(sql(i)) OrElse sql(i) = "."c)
                    i += 1
                End While
                If i < n AndAlso (sql(i) = "e"c OrElse sql(i) = "E"c) AndAlso i + 1 < n AndAlso (Char.IsDigit(sql(i + 1)) OrElse ((sql(i + 1) = "-"c OrElse sql(i + 1) = "+"c) AndAlso i + 2 < n AndAlso Char.IsDigit(sql(i + 2)))) Then
                    i += 2
                    While i < n AndAlso Char.IsDigit(sql(i))
                        i += 1
                    End While
                End If
                r.Add(New Tok(TokKind.Number, sql.Substring(start, i - start)))
            ElseIf c = "@"c Then
                i += 1
                If i < n AndAlso sql(i) = "@"c Then i += 1
                While i < n AndAlso IsWordChar(sql(i))
                    i += 1
                End While
                r.Add(New Tok(TokKind.Param, sql.Substring(start, i - start)))
            ElseIf IsWordStart(c) Then
                While i < n AndAlso IsWordChar(sql(i))
                    i += 1
                End While
                r.Add(New Tok(TokKind.Word, sql.Substring(start, i - start)))
            Else
                Dim two = If(i + 1 < n, sql.Substring(i, 2), "")
                If two = "<=" OrElse two = ">=" OrElse two = "<>" OrElse two = "!=" OrElse two = "||" OrElse two = "!<" OrElse two = "!>" Then
                    i += 2
                    r.Add(New Tok(TokKind.Op, two))
                Else
                    i += 1
                    r.Add(New Tok(TokKind.Op, c.ToString()))
                End If
            End If
        End While
        Return r
    End Function

    ''' <summary>The significant tokens only.</summary>
    Public Function Sig(toks As IEnumerable(Of Tok)) As List(Of Tok)
        Return toks.Where(Function(t) t.Significant).ToList()
    End Function

    Private ReadOnly StatementStarts As New HashSet(Of String) From {
        "select", "insert", "update", "delete", "exec", "execute", "backup", "alter", "create", "drop",
        "set", "declare", "begin", "commit", "rollback", "print", "use", "truncate", "if", "with"}

    ''' <summary>
    ''' Splits a batch into statements: at semicolons, and where a new statement plainly begins
    ''' without one (T-SQL does not require the semicolon). CREATE PROCEDURE takes the rest of the
    ''' batch, as on SQL Server.
    ''' </summary>
    Public Function SplitStatements(toks As List(Of Tok)) As List(Of List(Of Tok))
        Dim result As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim depth = 0
        Dim first As String = ""       ' first keyword of the current statement
        Dim second As String = ""
        Dim prev As Tok = Nothing      ' previous significant token
        Dim caseDepth = 0
        Dim flush = Sub()
                        If cur.Any(Function(t) t.Significant) Then result.Add(cur)
                        cur = New List(Of Tok)
                        first = ""
                        second = ""
                        prev = Nothing
                        caseDepth = 0
                    End Sub
        For idx = 0 To toks.Count - 1
            Dim t = toks(idx)
            If Not t.Significant Then
                cur.Add(t)
                Continue For
            End If
            If first = "create" AndAlso (second = "procedure" OrElse second = "proc") Then
                cur.Add(t)
                Continue For
            End If
            If t.IsOp(";") AndAlso depth = 0 Then
                flush()
                Continue For
            End If
            Dim kw = t.Kw
            If depth = 0 AndAlso first <> "" AndAlso StatementStarts.Contains(kw) AndAlso Not (prev IsNot Nothing AndAlso prev.IsOp(".")) Then
                Dim split = True
                Dim pk = If(prev Is Nothing, "", prev.Kw)
                Select Case kw
                    Case "select"
                        If first = "insert" OrElse first = "create" OrElse first = "alter" OrElse first = "declare" OrElse first = "if" OrElse first = "with" Then split = False
                        If pk = "union" OrElse pk = "all" OrElse pk = "except" OrElse pk = "intersect" OrElse pk = "as" Then split = False
                    Case "set"
                        If first = "update" OrElse first = "alter" Then split = False
                    Case "insert", "update", "delete"
                        If first = "create" OrElse first = "alter" OrElse pk = "on" OrElse pk = "for" OrElse prev.IsOp(",") Then split = False
                    Case "exec", "execute"
                        If first = "insert" OrElse first = "create" Then split = False
                    Case "begin", "commit", "rollback", "if", "declare", "with", "print", "use", "drop", "alter", "create", "truncate", "backup"
                        If first = "create" OrElse first = "alter" Then split = False
                        If kw = "with" Then split = False  ' table hints and options: WITH (...) after a statement
                End Select
                If first = "begin" OrElse first = "commit" OrElse first = "rollback" Then
                    If kw = "select" OrElse kw = "insert" OrElse kw = "update" OrElse kw = "delete" OrElse kw = "exec" OrElse kw = "execute" OrElse kw = "set" Then split = True
                End If
                If caseDepth > 0 Then split = False
                If split Then flush()
            End If
            If t.IsOp("(") Then depth += 1
            If t.IsOp(")") Then depth = Math.Max(0, depth - 1)
            If kw = "case" Then caseDepth += 1
            If kw = "end" AndAlso caseDepth > 0 Then caseDepth -= 1
            If first = "" Then
                first = kw
            ElseIf second = "" Then
                second = kw
            End If
            cur.Add(t)
            prev = t
        Next
        flush()
        Return result
    End Function

    ''' <summary>Splits a script at lines holding only GO, as SQL Server's tools do.</summary>
    Public Function SplitGo(script As String) As List(Of String)
        Dim batches As New List(Of String)
        Dim sb As New StringBuilder
        For Each line In script.Replace(vbCrLf, vbLf).Split(ChrW(10))
            If line.Trim().Equals("GO", StringComparison.OrdinalIgnoreCase) Then
                batches.Add(sb.ToString())
                sb.Clear()
            Else
                sb.Append(line).Append(ChrW(10))
            End If
        Next
        If sb.ToString().Trim() <> "" Then batches.Add(sb.ToString())
        Return batches
    End Function

    Public Function QuoteIdent(name As String) As String
        Return """" & name.Replace("""", """""") & """"
    End Function

    Public Function QuoteStr(s As String) As String
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    Private ReadOnly Comparisons As New HashSet(Of String) From {"=", "<", ">", "<=", ">=", "<>", "!=", "!<", "!>"}

    ''' <summary>
    ''' Turns one T-SQL statement (its tokens) into SQLite text. Only what SQLite lacks is
    ''' changed: N'' literals, [names], TOP n, T-SQL functions, + on strings, and quoted dates in
    ''' comparisons (stored datetimes are 'yyyy-MM-dd HH:mm:ss', so a culture date such as
    ''' '2026/12/15' becomes '2026-12-15 00:00:00' to compare right). Parameter names are
    ''' lower-cased, since T-SQL names are case-insensitive.
    ''' </summary>
    Public Function Translate(toks As List(Of Tok)) As String
        Dim s = Sig(toks)
        ' positions (in s) where a LIMIT clause has to go, and the limit text
        Dim limits As New Dictionary(Of Integer, List(Of String))
        Dim skip As New HashSet(Of Integer)
        Dim depthAt(s.Count) As Integer
        Dim d = 0
        For i = 0 To s.Count - 1
            If s(i).IsOp(")") Then d -= 1
            depthAt(i) = d
            If s(i).IsOp("(") Then d += 1
        Next
        For i = 0 To s.Count - 1
            If s(i).Kw <> "select" Then Continue For
            Dim j = i + 1
            If j < s.Count AndAlso (s(j).Kw = "distinct" OrElse s(j).Kw = "all") Then j += 1
            If j < s.Count AndAlso s(j).Kw = "top" Then
                Dim k = j + 1
                Dim limitText As String = Nothing
                If k < s.Count AndAlso s(k).Kind = TokKind.Number Then
                    limitText = s(k).Text
                    skip.Add(j) : skip.Add(k)
                    k += 1
                ElseIf k + 2 < s.Count AndAlso s(k).IsOp("(") AndAlso s(k + 2).IsOp(")") Then
                    limitText = If(s(k + 1).Kind = TokKind.Param, s(k + 1).Text.ToLowerInvariant(), s(k + 1).Text)
                    skip.Add(j) : skip.Add(k) : skip.Add(k + 1) : skip.Add(k + 2)
                    k += 3
                End If
                If limitText Is Nothing Then Continue For
                ' PERCENT is dropped here, so TOP n PERCENT limits the result to n rows, where SQL
                ' Server returns n percent of them; WITH TIES is dropped as well, so tied rows
                ' past the limit are not added.
                If k < s.Count AndAlso s(k).Kw = "percent" Then skip.Add(k) : k += 1
                If k + 1 < s.Count AndAlso s(k).Kw = "with" AndAlso s(k + 1).Kw = "ties" Then skip.Add(k) : skip.Add(k + 1)
                ' the end of this select: where the depth drops below the select's own, or the end
                Dim e = s.Count
                For m = i + 1 To s.Count - 1
                    If depthAt(m) < depthAt(i) Then e = m : Exit For
                Next
                If Not limits.ContainsKey(e) Then limits(e) = New List(Of String)
                limits(e).Add(" LIMIT " & limitText)
            End If
        Next

        Dim sb As New StringBuilder
        For i = 0 To s.Count - 1
            If limits.ContainsKey(i) Then
                For Each l In limits(i)
                    sb.Append(l)
                Next
            End If
            If skip.Contains(i) Then Continue For
            Dim t = s(i)
            Dim nx = If(i + 1 < s.Count, s(i + 1), Nothing)
            Dim pv = If(i > 0, s(i - 1), Nothing)
            If sb.Length > 0 Then sb.Append(" "c)
            Select Case t.Kind
                Case TokKind.Str
                    Dim v = t.Text
                    Dim nearCompare = (pv IsNot Nothing AndAlso ((pv.Kind = TokKind.Op AndAlso Comparisons.Contains(pv.Text)) OrElse pv.Kw = "between" OrElse pv.Kw = "and")) OrElse
                                      (nx IsNot Nothing AndAlso nx.Kind = TokKind.Op AndAlso Comparisons.Contains(nx.Text))
                    If nearCompare Then
                        Dim dt = ParseDateLiteral(v)
                        If dt.HasValue Then v = FormatDate(dt.Value)
                    End If
                    sb.Append(QuoteStr(v))
                Case TokKind.Ident
                    sb.Append(QuoteIdent(t.Text))
                Case TokKind.Param
                    Dim p = t.Text.ToLowerInvariant()
                    Select Case p
                        Case "@@identity" : sb.Append("last_insert_rowid()")
                        Case "@@rowcount" : sb.Append("changes()")
                        Case "@@version" : sb.Append("'SQL Server stand-in over SQLite'")
                        ' @@SPID, @@ERROR and @@TRANCOUNT become fixed values here, where SQL
                        ' Server reports the session id, the last statement's error number and the
                        ' count of open transactions.
                        Case "@@spid" : sb.Append("1")
                        Case "@@error" : sb.Append("0")
                        Case "@@trancount" : sb.Append("0")
                        Case Else : sb.Append(p)
                    End Select
                Case TokKind.Word
                    Dim kw = t.Kw
                    Dim isCall = nx IsNot Nothing AndAlso nx.IsOp("(")
                    If isCall AndAlso (kw = "getdate" OrElse kw = "current_timestamp") Then
                        sb.Append("datetime('now','localtime')")
                        If i + 2 < s.Count AndAlso s(i + 2).IsOp(")") Then skip.Add(i + 1) : skip.Add(i + 2)
                    ElseIf kw = "current_timestamp" Then
                        sb.Append("datetime('now','localtime')")
                    ElseIf isCall AndAlso kw = "getutcdate" Then
                        sb.Append("datetime('now')")
                        If i + 2 < s.Count AndAlso s(i + 2).IsOp(")") Then skip.Add(i + 1) : skip.Add(i + 2)
                    ElseIf isCall AndAlso (kw = "scope_identity" OrElse kw = "ident_current") Then
                        ' IDENT_CURRENT loses its table argument and gives the connection's last
                        ' inserted rowid, where SQL Server returns the last identity made for the
                        ' named table in any session.
                        sb.Append("last_insert_rowid()")
                        ' drop the argument list
                        Dim m = i + 1, dd = 0
                        Do
                            If s(m).IsOp("(") Then dd += 1
                            If s(m).IsOp(")") Then dd -= 1
                            skip.Add(m)
                            m += 1
                        Loop While dd > 0 AndAlso m < s.Count
                    ElseIf isCall AndAlso kw = "isnull" Then
                        sb.Append("ifnull")
                    ElseIf isCall AndAlso (kw = "len" OrElse kw = "datalength") Then
                        ' LEN and DATALENGTH both become SQLite's length, which for text counts
                        ' characters including trailing blanks; in SQL Server, LEN ignores
                        ' trailing blanks and DATALENGTH counts bytes.
                        sb.Append("length")
                    ElseIf isCall AndAlso kw = "newid" Then
                        ' NEWID gives 32 lower-case hex digits without hyphens here, not SQL
                        ' Server's uniqueidentifier in 8-4-4-4-12 form.
                        sb.Append("lower(hex(randomblob(16)))")
                        If i + 2 < s.Count AndAlso s(i + 2).IsOp(")") Then skip.Add(i + 1) : skip.Add(i + 2)
                    Else
                        sb.Append(t.Text)
                    End If
                Case TokKind.Op
                    ' + becomes || only next to a string literal, so adding two string columns
                    ' stays arithmetic in SQLite, where SQL Server concatenates any string
                    ' operands.
                    If t.Text = "+" AndAlso ((pv IsNot Nothing AndAlso pv.Kind = TokKind.Str) OrElse (nx IsNot Nothing AndAlso nx.Kind = TokKind.Str)) Then
                        sb.Append("||")
                    ElseIf t.Text = "!<" Then
                        sb.Append(">=")
                    ElseIf t.Text = "!>" Then
                        sb.Append("<=")
                    Else
                        sb.Append(t.Text)
                    End If
                Case Else
                    sb.Append(t.Text)
            End Select
        Next
        If limits.ContainsKey(s.Count) Then
            For Each l In limits(s.Count)
                sb.Append(l)
            Next
        End If
        Return sb.ToString()
    End Function

    ' ---------------- dates ----------------

    Public Function FormatDate(d As DateTime) As String
        If d.Millisecond <> 0 Then Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
        Return d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
    End Function

    Private ReadOnly DateLike As New System.Text.RegularExpressions.Regex(
        "^\s*(\d{4}[-/.]\d{1,2}[-/.]\d{1,2}|\d{1,2}[-/.]\d{1,2}[-/.]\d{4})(?:[ T]+.*)?$|^\s*\d{4}年\d{1,2}月\d{1,2}日.*$")

    ''' <summary>
    ''' A quoted date as clients send it: ISO, year first with / or ., month/day/year (the
    ''' invariant culture's short date), day.month.year, or Chinese 年月日; with an optional
    ''' time, 24-hour or with AM/PM or 上午/下午. Nothing when the text is no date.
    ''' </summary>
    Public Function ParseDateLiteral(text As String) As DateTime?
        If text Is Nothing Then Return Nothing
        Dim s = text.Trim()
        If s.Length < 6 OrElse Not DateLike.IsMatch(s) Then Return Nothing
        Dim pm = False, am = False
        If s.Contains("下午") OrElse s.Contains("晚上") Then pm = True
        If s.Contains("上午") OrElse s.Contains("早上") OrElse s.Contains("凌晨") Then am = True
        s = s.Replace("下午", " ").Replace("上午", " ").Replace("晚上", " ").Replace("早上", " ").Replace("凌晨", " ").Replace("中午", " ")
        s = s.Replace("年", "-").Replace("月", "-").Replace("日", " ").Replace("T"c, " "c)
        Dim m = System.Text.RegularExpressions.Regex.Match(s,
            "^\s*(?:(?<y>\d{4})[-/.](?<m>\d{1,2})[-/.](?<d>\d{1,2})|(?<a>\d{1,2})(?<sep>[-/.])(?<b>\d{1,2})[-/.](?<y>\d{4}))" &
            "(?:\s+(?<H>\d{1,2}):(?<M>\d{1,2})(?::(?<S>\d{1,2})(?:[.,:](?<F>\d{1,7}))?)?)?\s*(?<ampm>[AaPp]\.?[Mm]\.?)?\s*$")
        If Not m.Success Then Return Nothing
        Dim y = Integer.Parse(m.Groups("y").Value)
        Dim mo As Integer, dd As Integer
        If m.Groups("a").Success Then
            Dim a = Integer.Parse(m.Groups("a").Value), b = Integer.Parse(m.Groups("b").Value)
            If m.Groups("sep").Value = "." OrElse a > 12 Then
                dd = a : mo = b          ' day.month.year, or plainly day first
            Else
                mo = a : dd = b          ' month/day/year
            End If
        Else
            mo = Integer.Parse(m.Groups("m").Value)
            dd = Integer.Parse(m.Groups("d").Value)
        End If
        Dim hh = 0, mi = 0, ss = 0, ms = 0
        If m.Groups("H").Success Then
            hh = Integer.Parse(m.Groups("H").Value)
            mi = Integer.Parse(m.Groups("M").Value)
            If m.Groups("S").Success Then ss = Integer.Parse(m.Groups("S").Value)
            If m.Groups("F").Success Then ms = CInt(Math.Round(Double.Parse("0." & m.Groups("F").Value, CultureInfo.InvariantCulture) * 1000))
            If ms >= 1000 Then ms = 999
        End If
        Dim ap = m.Groups("ampm").Value.ToUpperInvariant()
        If ap.StartsWith("P") Then pm = True
        If ap.StartsWith("A") Then am = True
        If pm AndAlso hh < 12 Then hh += 12
        If am AndAlso hh = 12 Then hh = 0
        Try
            Return New DateTime(y, mo, dd, hh, mi, ss, ms)
        Catch ex As ArgumentOutOfRangeException
            Return Nothing
        End Try
    End Function

End Module
