' Stands in for the Microsoft Jet 4.0 SQL dialect: the statements the code sends to an Access .mdb, translated
' for SQLite only where SQLite lacks what Jet has: #date# literals, SELECT TOP n, ALTER TABLE … ALTER COLUMN
' (accepted and ignored), Left(x, n), + joining text, and date text in the current culture's format where a
' datetime column meets it.
' Also the column types Jet would report (JetTypes).
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Text

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Rewrites a Jet statement for SQLite by splitting it into tokens, changing those tokens in
    ''' place, and joining their text back together. Translate runs the passes in a fixed order over
    ''' one shared token list. The order is: Left and + joins; #date# literals; collecting the
    ''' schema tables the statement names; date text given to datetime columns of those tables; TOP
    ''' to LIMIT; and recording the outer SELECT list. A pass can blank a token's text instead of
    ''' removing it, so later passes and SelectItems still find the same indexes. ExpressionType
    ''' later uses the recorded list and tables to type result columns that SQLite leaves
    ''' undeclared. JetTypes maps declared or stored types to .NET types and converts stored values,
    ''' keeping dates as yyyy-MM-dd HH:mm:ss text. NumberMarkers reuses the tokenizer, so a ? inside
    ''' a literal or a bracketed name is left alone.
    ''' </summary>
    Friend Enum JetTokenKind
        Space
        Text        ' 'string literal', quotes included
        DateValue   ' #date#; Value holds the date
        Name        ' identifier or keyword, [bracketed] included
        Number
        Symbol
    End Enum

    Friend NotInheritable Class JetToken
        Public Kind As JetTokenKind
        Public Text As String
        Public Value As DateTime

        Public Sub New(ByVal kind As JetTokenKind, ByVal text As String)
            Me.Kind = kind
            Me.Text = text
        End Sub

        Public Function IsWord(ByVal word As String) As Boolean
            Return Kind = JetTokenKind.Name AndAlso String.Equals(Text, word, StringComparison.OrdinalIgnoreCase)
        End Function

        Public Function IsSymbol(ByVal s As String) As Boolean
            Return Kind = JetTokenKind.Symbol AndAlso Text = s
        End Function

        ''' <summary>An identifier without its [ ], " " or ` `.</summary>
        Public ReadOnly Property Bare As String
            Get
                If Text.Length >= 2 AndAlso (Text(0) = "["c OrElse Text(0) = """"c OrElse Text(0) = "`"c) Then
                    Return Text.Substring(1, Text.Length - 2)
                End If
                Return Text
            End Get
        End Property
    End Class

    ''' <summary>One item of a SELECT list: the name SQLite gives its column, and its expression.</summary>
    Friend NotInheritable Class JetSelectItem
        Public Name As String
        Public Expr As New List(Of JetToken)
    End Class

    ''' <summary>A statement ready for SQLite, with what is needed to type its result columns.</summary>
    Friend NotInheritable Class JetStatement
        ''' <summary>The SQLite text; Nothing when the statement is accepted and nothing is to run.</summary>
        Public Text As String
        Public IsDdl As Boolean
        ''' <summary>The tables of the database the statement names.</summary>
        Public Tables As New List(Of String)
        Public Items As New List(Of JetSelectItem)
    End Class

    ''' <summary>What JetSql needs to know about the database: its tables and their columns' declared types.</summary>
    Friend Interface IJetSchema
        Function HasTable(ByVal table As String) As Boolean
        ''' <summary>The columns of a table in order, name and declared type; Nothing when there is no such table.</summary>
        Function Columns(ByVal table As String) As List(Of KeyValuePair(Of String, String))
    End Interface

    Friend NotInheritable Class JetSql
        Private Sub New()
        End Sub

        Private Shared ReadOnly Comparisons As String() = {"=", "<>", "!=", "<", ">", "<=", ">="}

        Public Shared Function Tokenize(ByVal sql As String) As List(Of JetToken)
            Dim toks As New List(Of JetToken)
            Dim i As Integer = 0
            Dim n As Integer = sql.Length
            While i < n
                Dim c As Char = sql(i)
                Dim j As Integer
                If Char.IsWhiteSpace(c) Then
                    j = i
                    While j < n AndAlso Char.IsWhiteSpace(sql(j))
                        j += 1
                    End While
                    toks.Add(New JetToken(JetTokenKind.Space, sql.Substring(i, j - i)))
                    i = j
                ElseIf c = "'"c Then
                    j = i + 1
                    While j < n
                        If sql(j) = "'"c Then
                            If j + 1 < n AndAlso sql(j + 1) = "'"c Then
                                j += 2
                                Continue While
                            End If
                            Exit While
                        End If
                        j += 1
                    End While
                    j = Math.Min(j, n - 1)
                    toks.Add(New JetToken(JetTokenKind.Text, sql.Substring(i, j - i + 1)))
                    i = j + 1
                ElseIf c = "#"c Then
                    j = sql.IndexOf("#"c, i + 1)
                    Dim d As DateTime
                    If j > i AndAlso sql.IndexOfAny({"'"c, ControlChars.Cr, ControlChars.Lf}, i + 1, j - i - 1) < 0 AndAlso
                            JetTypes.TryParseDate(sql.Substring(i + 1, j - i - 1), True, d) Then
                        Dim t As New JetToken(JetTokenKind.DateValue, sql.Substring(i, j - i + 1))
                        t.Value = d
                        toks.Add(t)
                        i = j + 1
                    Else
                        toks.Add(New JetToken(JetTokenKind.Symbol, "#"))
                        i += 1
                    End If
                ElseIf c = "["c OrElse c = """"c OrElse c = "`"c Then
                    Dim closing As Char = If(c = "["c, "]"c, c)
                    j = sql.IndexOf(closing, i + 1)
                    If j < 0 Then j = n - 1
                    toks.Add(New JetToken(JetTokenKind.Name, sql.Substring(i, j - i + 1)))
                    i = j + 1
                ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(sql(i + 1))) Then
                    j = i
                    While j < n AndAlso (Char.IsDigit(sql(j)) OrElse sql(j) = "."c)
                        j += 1
                    End While
                    If j < n AndAlso (sql(j) = "e"c OrElse sql(j) = "E"c) Then
                        Dim k As Integer = j + 1
                        If k < n AndAlso (sql(k) = "+"c OrElse sql(k) = "-"c) Then k += 1
                        If k < n AndAlso Char.IsDigit(sql(k)) Then
                            j = k
                            While j < n AndAlso Char.IsDigit(sql(j))
                                j += 1
                            End While
                        End If
                    End If
                    toks.Add(New JetToken(JetTokenKind.Number, sql.Substring(i, j - i)))
                    i = j
                ElseIf IsNameChar(c) Then
                    j = i
                    While j < n AndAlso (IsNameChar(sql(j)) OrElse Char.IsDigit(sql(j)))
                        j += 1
                    End While
                    toks.Add(New JetToken(JetTokenKind.Name, sql.Substring(i, j - i)))
                    i = j
                Else
                    Dim two As String = If(i + 1 < n, sql.Substring(i, 2), "")
                    If two = "<=" OrElse two = ">=" OrElse two = "<>" OrElse two = "!=" OrElse two = "||" OrElse two = "==" Then
                        toks.Add(New JetToken(JetTokenKind.Symbol, two))
                        i += 2
                    Else
                        toks.Add(New JetToken(JetTokenKind.Symbol, c.ToString()))
                        i += 1
                    End If
                End If
            End While
            Return toks
        End Function

        Private Shared Function IsNameChar(ByVal c As Char) As Boolean
            Return Char.IsLetter(c) OrElse c = "_"c OrElse c = "$"c OrElse AscW(c) > 127
        End Function

        ''' <summary>Replaces each ? marker outside literals with prefix1, prefix2, … (for SqlClient).</summary>
        Public Shared Function NumberMarkers(ByVal sql As String, ByVal prefix As String) As String
            Dim sb As New StringBuilder
            Dim i As Integer = 0
            For Each t As JetToken In Tokenize(sql)
                If t.IsSymbol("?") Then
                    i += 1
                    sb.Append(prefix).Append(i)
                Else
                    sb.Append(t.Text)
                End If
            Next
            Return sb.ToString()
        End Function

        Public Shared Function Translate(ByVal sql As String, ByVal schema As IJetSchema) As JetStatement
            Dim st As New JetStatement
            Dim toks As List(Of JetToken) = Tokenize(sql)
            Dim first As Integer = NextWord(toks, -1)
            Dim verb As String = If(first >= 0, toks(first).Text.ToLowerInvariant(), "")
            st.IsDdl = (verb = "create" OrElse verb = "alter" OrElse verb = "drop")

            ' ALTER TABLE t ALTER COLUMN c type: SQLite cannot change a column; the type only matters to Jet.
            If verb = "alter" Then
                Dim k As Integer = NextWord(toks, first)
                If k >= 0 AndAlso toks(k).IsWord("table") Then
                    k = NextWord(toks, NextWord(toks, k))
                    If k >= 0 AndAlso toks(k).IsWord("alter") Then
                        st.IsDdl = False
                        Return st
                    End If
                End If
            End If

            LeftAndTextJoins(toks)
            For Each t As JetToken In toks
                If t.Kind = JetTokenKind.DateValue Then
                    t.Kind = JetTokenKind.Text
                    t.Text = "'" & JetTypes.Iso(t.Value) & "'"
                ElseIf t.Kind = JetTokenKind.Name AndAlso Not st.Tables.Contains(t.Bare) AndAlso schema.HasTable(t.Bare) Then
                    st.Tables.Add(t.Bare)
                End If
            Next

            Dim dateCols As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each table As String In st.Tables
                For Each col As KeyValuePair(Of String, String) In schema.Columns(table)
                    If JetTypes.OfDeclared(col.Value) Is GetType(DateTime) Then dateCols.Add(col.Key)
                Next
            Next
            If dateCols.Count > 0 Then
                If verb = "insert" Then InsertDates(toks, first, schema)
                ComparedDates(toks, dateCols)
            End If

            TopToLimit(toks)
            st.Items = SelectItems(toks)
            Dim sb As New StringBuilder
            For Each t As JetToken In toks
                sb.Append(t.Text)
            Next
            st.Text = sb.ToString()
            Return st
        End Function

        ''' <summary>The index of the next token after k that is not white space, or -1.</summary>
        Private Shared Function NextWord(ByVal toks As List(Of JetToken), ByVal k As Integer) As Integer
            If k < -1 Then Return -1
            For i As Integer = k + 1 To toks.Count - 1
                If toks(i).Kind <> JetTokenKind.Space Then Return i
            Next
            Return -1
        End Function

        Private Shared Function PrevWord(ByVal toks As List(Of JetToken), ByVal k As Integer) As Integer
            For i As Integer = k - 1 To 0 Step -1
                If toks(i).Kind <> JetTokenKind.Space Then Return i
            Next
            Return -1
        End Function

        ''' <summary>'text' that reads as a date becomes 'yyyy-MM-dd HH:mm:ss', the form dates are kept in.</summary>
        Private Shared Sub NormalizeDate(ByVal t As JetToken)
            If t.Kind <> JetTokenKind.Text OrElse t.Text.Length < 2 Then Return
            Dim d As DateTime
            If JetTypes.TryParseDate(t.Text.Substring(1, t.Text.Length - 2).Replace("''", "'"), False, d) Then
                t.Text = "'" & JetTypes.Iso(d) & "'"
            End If
        End Sub

        ''' <summary>INSERT INTO t [(cols)] VALUES (…)[, (…)]: a date text given to a datetime column.</summary>
        Private Shared Sub InsertDates(ByVal toks As List(Of JetToken), ByVal first As Integer, ByVal schema As IJetSchema)
            Dim k As Integer = NextWord(toks, first)
            If k >= 0 AndAlso toks(k).IsWord("into") Then k = NextWord(toks, k)
            If k < 0 OrElse toks(k).Kind <> JetTokenKind.Name Then Return
            Dim cols As List(Of KeyValuePair(Of String, String)) = schema.Columns(toks(k).Bare)
            If cols Is Nothing Then Return
            Dim types As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each c As KeyValuePair(Of String, String) In cols
                types(c.Key) = c.Value
            Next
            Dim names As New List(Of String)
            k = NextWord(toks, k)
            If k >= 0 AndAlso toks(k).IsSymbol("(") Then
                k = NextWord(toks, k)
                While k >= 0 AndAlso Not toks(k).IsSymbol(")")
                    If toks(k).Kind = JetTokenKind.Name Then names.Add(toks(k).Bare)
                    k = NextWord(toks, k)
                End While
                k = NextWord(toks, k)
            Else
                For Each c As KeyValuePair(Of String, String) In cols
                    names.Add(c.Key)
                Next
            End If
            If k < 0 OrElse Not toks(k).IsWord("values") Then Return
            k = NextWord(toks, k)
            While k >= 0 AndAlso toks(k).IsSymbol("(")
                Dim depth As Integer = 1
                Dim iValue As Integer = 0
                Dim value As New List(Of JetToken)
                k = NextWord(toks, k)
                While k >= 0
                    Dim t As JetToken = toks(k)
                    If t.IsSymbol("(") Then depth += 1
                    If t.IsSymbol(")") Then depth -= 1
                    If depth = 0 OrElse (depth = 1 AndAlso t.IsSymbol(",")) Then
                        Dim strType As String = Nothing
                        If value.Count = 1 AndAlso iValue < names.Count AndAlso types.TryGetValue(names(iValue), strType) AndAlso
                                JetTypes.OfDeclared(strType) Is GetType(DateTime) Then
                            NormalizeDate(value(0))
                        End If
                        value.Clear()
                        iValue += 1
                        If depth = 0 Then Exit While
                    Else
                        value.Add(t)
                    End If
                    k = NextWord(toks, k)
                End While
                k = NextWord(toks, k)
                If k >= 0 AndAlso toks(k).IsSymbol(",") Then k = NextWord(toks, k) Else Exit While
            End While
        End Sub

        ''' <summary>
        ''' col op 'text', col BETWEEN 'text' AND 'text', SET col = 'text' where col is a datetime column of a named
        ''' table: Jet reads the text as a date (in the current culture), so it is given as one.
        ''' </summary>
        Private Shared Sub ComparedDates(ByVal toks As List(Of JetToken), ByVal dateCols As HashSet(Of String))
            For k As Integer = 0 To toks.Count - 1
                If toks(k).Kind <> JetTokenKind.Text Then Continue For
                Dim p As Integer = PrevWord(toks, k)
                If p < 0 Then Continue For
                Dim c As Integer = -1
                If toks(p).Kind = JetTokenKind.Symbol AndAlso Array.IndexOf(Comparisons, toks(p).Text) >= 0 Then
                    c = PrevWord(toks, p)
                ElseIf toks(p).IsWord("between") Then
                    c = PrevWord(toks, p)
                ElseIf toks(p).IsWord("and") Then
                    Dim b As Integer = PrevWord(toks, p)
                    If b >= 0 AndAlso toks(b).Kind = JetTokenKind.Text Then
                        Dim bw As Integer = PrevWord(toks, b)
                        If bw >= 0 AndAlso toks(bw).IsWord("between") Then c = PrevWord(toks, bw)
                    End If
                End If
                If c >= 0 AndAlso toks(c).IsWord("not") Then c = PrevWord(toks, c)
                If c >= 0 AndAlso toks(c).Kind = JetTokenKind.Name AndAlso dateCols.Contains(toks(c).Bare) Then
                    NormalizeDate(toks(k))
                End If
            Next
        End Sub

        ''' <summary>
        ''' Left(x, n), which SQLite reads as the join word, becomes substr(x, 1, n); + next to a 'text' literal joins
        ''' text as in Jet and becomes ||, as the SQL Server stand-in does it (+ between numbers stays a sum).
        ''' </summary>
        Private Shared Sub LeftAndTextJoins(ByVal toks As List(Of JetToken))
            For k As Integer = 0 To toks.Count - 1
                Dim p As Integer = PrevWord(toks, k)
                Dim n As Integer = NextWord(toks, k)
                If toks(k).IsSymbol("+") AndAlso ((p >= 0 AndAlso toks(p).Kind = JetTokenKind.Text) OrElse
                                                   (n >= 0 AndAlso toks(n).Kind = JetTokenKind.Text)) Then
                    toks(k).Text = "||"
                ElseIf toks(k).IsWord("left") AndAlso n >= 0 AndAlso toks(n).IsSymbol("(") Then
                    toks(k).Text = "substr"
                    Dim depth As Integer = 0
                    For j As Integer = n To toks.Count - 1
                        If toks(j).IsSymbol("(") Then depth += 1
                        If toks(j).IsSymbol(")") Then depth -= 1
                        If depth = 0 Then Exit For
                        If depth = 1 AndAlso toks(j).IsSymbol(",") Then
                            toks(j).Text = ",1,"
                            Exit For
                        End If
                    Next
                End If
            Next
        End Sub

        ''' <summary>SELECT [DISTINCT] TOP n … becomes SELECT [DISTINCT] … LIMIT n, at the end of that SELECT.</summary>
        Private Shared Sub TopToLimit(ByVal toks As List(Of JetToken))
            For k As Integer = 0 To toks.Count - 1
                If Not toks(k).IsWord("select") Then Continue For
                Dim t As Integer = NextWord(toks, k)
                If t >= 0 AndAlso (toks(t).IsWord("distinct") OrElse toks(t).IsWord("all") OrElse toks(t).IsWord("distinctrow")) Then
                    ' DISTINCTROW becomes DISTINCT here, which compares only the selected columns.
                    ' Jet's DISTINCTROW drops rows that are duplicated across all fields of the
                    ' underlying tables, so it can keep rows that look alike in the selected
                    ' columns.
                    If toks(t).IsWord("distinctrow") Then toks(t).Text = "distinct"
                    t = NextWord(toks, t)
                End If
                If t < 0 OrElse Not toks(t).IsWord("top") Then Continue For
                Dim nTok As Integer = NextWord(toks, t)
                If nTok < 0 OrElse toks(nTok).Kind <> JetTokenKind.Number Then Continue For
                ' LIMIT n returns exactly n rows. Jet's TOP n also returns any rows tied with the
                ' last one on the ORDER BY values, so a query with ties can give more rows under
                ' Jet than here.
                Dim strLimit As String = " LIMIT " & toks(nTok).Text
                toks(t).Text = ""
                toks(nTok).Text = ""
                If nTok + 1 < toks.Count AndAlso toks(nTok + 1).Kind = JetTokenKind.Space Then toks(nTok + 1).Text = " "
                Dim depth As Integer = 0
                Dim iEnd As Integer = toks.Count
                For j As Integer = nTok + 1 To toks.Count - 1
                    If toks(j).IsSymbol("(") Then
                        depth += 1
                    ElseIf toks(j).IsSymbol(")") Then
                        If depth = 0 Then
                            iEnd = j
                            Exit For
                        End If
                        depth -= 1
                    ElseIf toks(j).IsSymbol(";") AndAlso depth = 0 Then
                        iEnd = j
                        Exit For
                    End If
                Next
                toks(iEnd - 1).Text &= strLimit
            Next
        End Sub

        ''' <summary>The items of the statement's outer SELECT list, named as SQLite names its result columns.</summary>
        Private Shared Function SelectItems(ByVal toks As List(Of JetToken)) As List(Of JetSelectItem)
            Dim items As New List(Of JetSelectItem)
            Dim k As Integer = NextWord(toks, -1)
            If k < 0 OrElse Not toks(k).IsWord("select") Then Return items
            k = NextWord(toks, k)
            If k >= 0 AndAlso (toks(k).IsWord("distinct") OrElse toks(k).IsWord("all")) Then k = NextWord(toks, k)
            Dim depth As Integer = 0
            Dim startTok As Integer = k
            Dim words As New List(Of Integer)
            While k >= 0
                Dim t As JetToken = toks(k)
                If depth = 0 AndAlso (t.IsSymbol(",") OrElse t.IsWord("from") OrElse t.IsSymbol(";")) Then
                    If words.Count > 0 Then items.Add(MakeItem(toks, words))
                    words.Clear()
                    If Not t.IsSymbol(",") Then Exit While
                Else
                    If t.IsSymbol("(") Then depth += 1
                    If t.IsSymbol(")") Then depth -= 1
                    If t.Text <> "" Then words.Add(k)
                End If
                k = NextWord(toks, k)
            End While
            If k < 0 AndAlso words.Count > 0 Then items.Add(MakeItem(toks, words))
            Return items
        End Function

        Private Shared Function MakeItem(ByVal toks As List(Of JetToken), ByVal words As List(Of Integer)) As JetSelectItem
            Dim item As New JetSelectItem
            Dim n As Integer = words.Count
            Dim last As JetToken = toks(words(n - 1))
            Dim nExpr As Integer = n
            If n >= 3 AndAlso last.Kind = JetTokenKind.Name AndAlso toks(words(n - 2)).IsWord("as") Then
                item.Name = last.Bare
                nExpr = n - 2
            ElseIf n >= 2 AndAlso last.Kind = JetTokenKind.Name AndAlso
                    Not (toks(words(n - 2)).Kind = JetTokenKind.Symbol AndAlso toks(words(n - 2)).Text <> ")") Then
                item.Name = last.Bare
                nExpr = n - 1
            End If
            For i As Integer = 0 To nExpr - 1
                item.Expr.Add(toks(words(i)))
            Next
            If item.Name Is Nothing Then
                If item.Expr.Count > 0 AndAlso item.Expr(item.Expr.Count - 1).Kind = JetTokenKind.Name AndAlso
                        (item.Expr.Count = 1 OrElse (item.Expr.Count = 3 AndAlso item.Expr(1).IsSymbol("."))) Then
                    item.Name = item.Expr(item.Expr.Count - 1).Bare
                Else
                    Dim sb As New StringBuilder
                    For i As Integer = words(0) To words(nExpr - 1)
                        sb.Append(toks(i).Text)
                    Next
                    item.Name = sb.ToString()
                End If
            End If
            Return item
        End Function

        ''' <summary>
        ''' The type of a result column SQLite gives no declared type: count() is Int32; sum, min, max of a column
        ''' take the column's type (avg: Decimal stays Decimal, other numbers give Double); Nothing when unknown.
        ''' </summary>
        Public Shared Function ExpressionType(ByVal st As JetStatement, ByVal name As String, ByVal schema As IJetSchema) As Type
            Dim item As JetSelectItem = Nothing
            For Each it As JetSelectItem In st.Items
                If String.Equals(it.Name, name, StringComparison.OrdinalIgnoreCase) Then
                    item = it
                    Exit For
                End If
            Next
            If item Is Nothing OrElse item.Expr.Count = 0 Then Return Nothing
            Dim ex As List(Of JetToken) = item.Expr
            If ex.Count = 1 Then
                If ex(0).Kind = JetTokenKind.Text Then Return GetType(String)
                If ex(0).Kind = JetTokenKind.Number Then
                    Dim iValue As Integer
                    If Integer.TryParse(ex(0).Text, NumberStyles.None, CultureInfo.InvariantCulture, iValue) Then Return GetType(Integer)
                    Return GetType(Double)
                End If
                Return Nothing
            End If
            If ex.Count >= 3 AndAlso ex(0).Kind = JetTokenKind.Name AndAlso ex(1).IsSymbol("(") AndAlso ex(ex.Count - 1).IsSymbol(")") Then
                Dim inner As List(Of JetToken) = ex.GetRange(2, ex.Count - 3)
                If inner.Count > 0 AndAlso (inner(0).IsWord("distinct") OrElse inner(0).IsWord("all")) Then inner.RemoveAt(0)
                Select Case ex(0).Bare.ToLowerInvariant()
                    Case "count"
                        Return GetType(Integer)
                    Case "sum", "min", "max", "first", "last", "abs"
                        Return ColumnType(inner, st, schema)
                    Case "avg"
                        Dim t As Type = ColumnType(inner, st, schema)
                        If t Is Nothing OrElse t Is GetType(Decimal) Then Return t
                        Return GetType(Double)
                    Case "cdate", "now", "datevalue"
                        Return GetType(DateTime)
                    Case "len", "length", "instr"
                        Return GetType(Integer)
                    Case "left", "right", "mid", "substr", "ucase", "lcase", "upper", "lower", "trim", "ltrim", "rtrim"
                        Return GetType(String)
                End Select
            End If
            Return Nothing
        End Function

        ''' <summary>The type of a lone column reference (col or alias.col), looked up in the statement's tables.</summary>
        Private Shared Function ColumnType(ByVal ex As List(Of JetToken), ByVal st As JetStatement, ByVal schema As IJetSchema) As Type
            If ex.Count = 0 OrElse ex(ex.Count - 1).Kind <> JetTokenKind.Name Then Return Nothing
            If Not (ex.Count = 1 OrElse (ex.Count = 3 AndAlso ex(1).IsSymbol("."))) Then Return Nothing
            Dim strCol As String = ex(ex.Count - 1).Bare
            For Each table As String In st.Tables
                For Each col As KeyValuePair(Of String, String) In schema.Columns(table)
                    If String.Equals(col.Key, strCol, StringComparison.OrdinalIgnoreCase) Then Return JetTypes.OfDeclared(col.Value)
                Next
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>Column types as Jet's provider reports them, read from the types the schema declares.</summary>
    Friend NotInheritable Class JetTypes
        Private Sub New()
        End Sub

        Private Shared ReadOnly IsoFormats As String() = {
            "yyyy-M-d H:m:s", "yyyy-M-d H:m:s.FFFFFFF", "yyyy-M-d'T'H:m:s", "yyyy-M-d'T'H:m:s.FFFFFFF", "yyyy-M-d H:m", "yyyy-M-d",
            "yyyy/M/d H:m:s", "yyyy/M/d H:m", "yyyy/M/d", "yyyy.M.d H:m:s", "yyyy.M.d H:m", "yyyy.M.d"}
        Private Shared ReadOnly UsFormats As String() = {
            "M/d/yyyy H:m:s", "M/d/yyyy h:m:s tt", "M/d/yyyy H:m", "M/d/yyyy h:m tt", "M/d/yyyy"}

        ''' <summary>The form dates are kept in: text that sorts and compares in date order.</summary>
        Public Shared Function Iso(ByVal d As DateTime) As String
            Return d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Reads date text: year-first forms; then for #…# literals (usFirst) month/day/year before the current
        ''' culture's form, as Jet does, and for quoted text the current culture's form first.
        ''' </summary>
        Public Shared Function TryParseDate(ByVal s As String, ByVal usFirst As Boolean, ByRef d As DateTime) As Boolean
            s = s.Trim()
            If s = "" OrElse s.IndexOfAny({"-"c, "/"c, "."c, "年"c}) < 0 Then Return False
            Const styles As DateTimeStyles = DateTimeStyles.AllowWhiteSpaces
            If DateTime.TryParseExact(s, IsoFormats, CultureInfo.InvariantCulture, styles, d) Then Return True
            If usFirst AndAlso DateTime.TryParseExact(s, UsFormats, CultureInfo.InvariantCulture, styles, d) Then Return True
            If DateTime.TryParse(s, CultureInfo.CurrentCulture, styles, d) Then Return True
            Return DateTime.TryParseExact(s, UsFormats, CultureInfo.InvariantCulture, styles, d)
        End Function

        ''' <summary>decimal/numeric/money → Decimal, int → Int32, smallint → Int16, datetime → DateTime, bit → Boolean, float → Double, char/text → String.</summary>
        Public Shared Function OfDeclared(ByVal declared As String) As Type
            If declared Is Nothing Then Return Nothing
            Dim d As String = declared.Trim().ToLowerInvariant()
            Dim p As Integer = d.IndexOf("("c)
            If p >= 0 Then d = d.Substring(0, p).Trim()
            If d = "" Then Return Nothing
            Select Case d
                Case "bit", "boolean", "bool", "yesno", "logical"
                    Return GetType(Boolean)
                Case "int", "integer", "long", "counter", "autoincrement", "identity", "mediumint", "int4"
                    Return GetType(Integer)
                Case "smallint", "short", "int2"
                    Return GetType(Short)
                Case "tinyint", "byte"
                    Return GetType(Byte)
                Case "bigint", "int8"
                    Return GetType(Long)
                Case "decimal", "dec", "numeric", "money", "smallmoney", "currency"
                    Return GetType(Decimal)
                Case "float", "double", "double precision", "real", "single"
                    Return GetType(Double)
                Case "datetime", "date", "time", "smalldatetime", "datetime2", "datetimeoffset"
                    Return GetType(DateTime)
                Case "binary", "varbinary", "image", "blob", "longbinary", "oleobject", "timestamp", "rowversion"
                    Return GetType(Byte())
                Case "uniqueidentifier", "guid"
                    Return GetType(Guid)
                Case Else
                    Return GetType(String)
            End Select
        End Function

        ''' <summary>The type of a column nothing declares, from what it holds.</summary>
        Public Shared Function OfValues(ByVal rows As List(Of Object()), ByVal i As Integer) As Type
            Dim bInt, bLong, bReal, bText, bBlob As Boolean
            For Each row As Object() In rows
                Dim v As Object = row(i)
                If TypeOf v Is Long Then
                    Dim l As Long = CLng(v)
                    If l < Integer.MinValue OrElse l > Integer.MaxValue Then bLong = True Else bInt = True
                ElseIf TypeOf v Is Double Then
                    bReal = True
                ElseIf TypeOf v Is String Then
                    bText = True
                ElseIf TypeOf v Is Byte() Then
                    bBlob = True
                ElseIf Not TypeOf v Is DBNull Then
                    Return v.GetType()
                End If
            Next
            If bText Then Return GetType(String)
            If bBlob Then Return GetType(Byte())
            If bReal Then Return GetType(Double)
            If bLong Then Return GetType(Long)
            If bInt Then Return GetType(Integer)
            Return GetType(String)
        End Function

        ''' <summary>A stored value as a value of type t; DBNull when it cannot be one.</summary>
        Public Shared Function ConvertTo(ByVal v As Object, ByVal t As Type) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
            If v.GetType() Is t Then Return v
            Dim inv As CultureInfo = CultureInfo.InvariantCulture
            Try
                If t Is GetType(String) Then
                    If TypeOf v Is DateTime Then Return Iso(CDate(v))
                    If TypeOf v Is Double Then Return CDbl(v).ToString("R", inv)
                    If TypeOf v Is Byte() Then Return Encoding.UTF8.GetString(CType(v, Byte()))
                    Return Convert.ToString(v, inv)
                End If
                If t Is GetType(DateTime) Then
                    Dim d As DateTime
                    If TypeOf v Is String Then
                        If TryParseDate(CStr(v), False, d) Then Return d
                        Return DBNull.Value
                    End If
                    If TypeOf v Is Double OrElse TypeOf v Is Long OrElse TypeOf v Is Decimal Then Return DateTime.FromOADate(Convert.ToDouble(v, inv))
                    Return DBNull.Value
                End If
                If t Is GetType(Boolean) Then
                    If TypeOf v Is String Then
                        Select Case CStr(v).Trim().ToLowerInvariant()
                            Case "true", "yes", "on", "-1", "1" : Return True
                            Case "false", "no", "off", "0" : Return False
                            Case Else : Return DBNull.Value
                        End Select
                    End If
                    Return Convert.ToDouble(v, inv) <> 0
                End If
                If t Is GetType(Guid) Then Return New Guid(Convert.ToString(v, inv))
                If t Is GetType(Byte()) Then
                    If TypeOf v Is String Then Return Encoding.UTF8.GetBytes(CStr(v))
                    Return DBNull.Value
                End If
                If TypeOf v Is String Then
                    If CStr(v).Trim() = "" Then Return DBNull.Value
                    Return Convert.ChangeType(Decimal.Parse(CStr(v), NumberStyles.Float, inv), t, inv)
                End If
                If TypeOf v Is Boolean Then v = If(CBool(v), 1, 0)
                Return Convert.ChangeType(v, t, inv)
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException OrElse
                                      TypeOf ex Is InvalidCastException OrElse TypeOf ex Is ArgumentException
                Return DBNull.Value
            End Try
        End Function
    End Class

End Namespace
