' Stands in for Microsoft SQL Server: runs T-SQL batches against the SQLite file, statement by
' statement, and collects what the server sends back (result sets, row counts, errors).
Imports System.Globalization
Imports System.IO
Imports Microsoft.Data.Sqlite

Public Class OutColumn
    Public Name As String
    Public Type As SqlType
    Public Identity As Boolean
    Public Nullable As Boolean = True
End Class

''' <summary>What one statement gives back; becomes tokens ending in a DONE, DONEINPROC or DONEPROC.</summary>
Public Class Outcome
    Public Columns As List(Of OutColumn)      ' Nothing: no result set
    Public Rows As List(Of Object())
    Public Count As Long = -1                 ' -1: no row count
    Public CurCmd As UShort
    Public DoneToken As Byte = Tds.TokDone
    Public ReturnStatus As Boolean            ' a RETURNSTATUS token goes before a DONEPROC
    Public ErrorMessage As String
    Public ErrorNumber As Integer
    Public ErrorClass As Byte = 16
    Public EnvChanges As New List(Of Byte())  ' ready-made ENVCHANGE tokens, sent first
    Public Infos As New List(Of String)
End Class

Public Class Executor
    Public Const CmdSelect As UShort = &HC1
    Public Const CmdInsert As UShort = &HC3
    Public Const CmdDelete As UShort = &HC4
    Public Const CmdUpdate As UShort = &HC5
    Public Const CmdExecute As UShort = &HE0

    Private ReadOnly db As Database
    Private ReadOnly conn As SqliteConnection
    Public NoCount As Boolean
    Private tx As SqliteTransaction
    Private txId As Long
    Private Shared txCounter As Long
    Private procDepth As Integer

    Public Sub New(db As Database, conn As SqliteConnection)
        Me.db = db
        Me.conn = conn
    End Sub

    Public ReadOnly Property InTransaction As Boolean
        Get
            Return tx IsNot Nothing
        End Get
    End Property
    Public ReadOnly Property TransactionId As Long
        Get
            Return txId
        End Get
    End Property

    ''' <summary>What a reset of a pooled connection does: open work rolled back, options reset.</summary>
    Public Sub ResetSession()
        If tx IsNot Nothing Then
            Try
                tx.Rollback()
            Catch
            End Try
            tx.Dispose()
            tx = Nothing
        End If
        ' Only NOCOUNT is reset. SQL Server's sp_reset_connection also restores every other SET
        ' option and drops the session's temporary tables.
        NoCount = False
    End Sub

    ''' <summary>
    ''' Runs a batch. params: names (lower case, with @) to values already in SQLite's terms, or
    ''' Nothing. doneToken: DONE for a batch, DONEINPROC inside a procedure or sp_executesql.
    ''' An error ends the batch, as a statement error ends the batch's work in SQL Server here.
    ''' </summary>
    Public Function RunBatch(sql As String, params As Dictionary(Of String, Object), doneToken As Byte) As List(Of Outcome)
        Dim outs As New List(Of Outcome)
        Try
            Dim statements = SqlText.SplitStatements(SqlText.Tokenize(sql))
            For Each st In statements
                RunStatement(st, If(params, New Dictionary(Of String, Object)), doneToken, outs)
            Next
        Catch ex As Exception When TypeOf ex Is SqlError OrElse TypeOf ex Is SqliteException OrElse TypeOf ex Is InvalidOperationException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException OrElse TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is ArgumentException
            outs.Add(ErrorOutcome(ex, doneToken))
        End Try
        Return outs
    End Function

    Private Function ErrorOutcome(ex As Exception, doneToken As Byte) As Outcome
        Dim o As New Outcome With {.DoneToken = doneToken, .ErrorMessage = ex.Message}
        If TypeOf ex Is SqlError Then
            o.ErrorNumber = DirectCast(ex, SqlError).Number
        ElseIf TypeOf ex Is SqliteException Then
            Dim se = DirectCast(ex, SqliteException)
            ' SQLite errors not mapped below keep 50000 plus SQLite's primary code. For example, a
            ' failed NOT NULL or foreign-key constraint (code 19) reports 50019, where SQL Server
            ' sends 515 or 547 with its own wording.
            o.ErrorNumber = 50000 + se.SqliteErrorCode
            ' SQLite words its messages "SQLite Error 1: 'no such table: x'."; keep the inner text
            Dim m = System.Text.RegularExpressions.Regex.Match(se.Message, "^SQLite Error \d+: '(.*)'\.?$", System.Text.RegularExpressions.RegexOptions.Singleline)
            If m.Success Then o.ErrorMessage = m.Groups(1).Value
            If o.ErrorMessage.StartsWith("no such table: ") Then
                o.ErrorNumber = 208
                o.ErrorMessage = "Invalid object name '" & o.ErrorMessage.Substring(15) & "'."
            ElseIf o.ErrorMessage.StartsWith("no such column: ") Then
                o.ErrorNumber = 207
                o.ErrorMessage = "Invalid column name '" & o.ErrorMessage.Substring(16) & "'."
            ElseIf o.ErrorMessage.Contains("syntax error") Then
                o.ErrorNumber = 102
                o.ErrorMessage = "Incorrect syntax: " & o.ErrorMessage
            ElseIf o.ErrorMessage.StartsWith("UNIQUE constraint failed") Then
                ' Every UNIQUE failure gets 2627, the number SQL Server uses for PRIMARY KEY and
                ' UNIQUE constraints. On SQL Server, a duplicate in an index made with CREATE
                ' UNIQUE INDEX gets 2601 instead.
                o.ErrorNumber = 2627
                o.ErrorMessage = "Violation of PRIMARY KEY or UNIQUE KEY constraint (" & o.ErrorMessage & ")."
            End If
        Else
            o.ErrorNumber = 50000
        End If
        Return o
    End Function

    Private Function Count(n As Long, cmd As UShort, doneToken As Byte) As Outcome
        Return New Outcome With {.Count = n, .CurCmd = cmd, .DoneToken = doneToken}
    End Function

    Private Function NoResult(doneToken As Byte) As Outcome
        Return New Outcome With {.DoneToken = doneToken}
    End Function

    Private Sub RunStatement(toks As List(Of Tok), params As Dictionary(Of String, Object), doneToken As Byte, outs As List(Of Outcome))
        Dim s = SqlText.Sig(toks)
        If s.Count = 0 Then Return
        Dim k0 = s(0).Kw
        Dim k1 = If(s.Count > 1, s(1).Kw, "")
        Select Case k0
            Case "create"
                Dim kind = k1
                If kind = "unique" OrElse kind = "clustered" OrElse kind = "nonclustered" Then kind = "index"
                Select Case kind
                    Case "table" : outs.Add(CreateTable(s, doneToken))
                    Case "procedure", "proc" : outs.Add(CreateProc(toks, doneToken))
                    Case "index"
                        ' CLUSTERED and NONCLUSTERED are dropped, because SQLite has no clustered
                        ' index; a clustered index here does not order the table's storage as it
                        ' would on SQL Server.
                        Exec(SqlText.Translate(s.Where(Function(t) t.Kw <> "clustered" AndAlso t.Kw <> "nonclustered").ToList()), params)
                        outs.Add(NoResult(doneToken))
                    Case Else
                        Exec(SqlText.Translate(s), params)
                        outs.Add(NoResult(doneToken))
                End Select
            Case "drop"
                If k1 = "procedure" OrElse k1 = "proc" Then
                    Dim name = LastNamePart(s, 2)
                    If db.FindProc(name) Is Nothing Then Throw New SqlError("Cannot drop the procedure '" & name & "', because it does not exist or you do not have permission.", 3701)
                    Exec("DELETE FROM " & Database.ProcsTable & " WHERE name = @n COLLATE NOCASE", New Dictionary(Of String, Object) From {{"@n", name}})
                Else
                    Exec(SqlText.Translate(s), params)
                    If k1 = "table" Then Exec("DELETE FROM " & Database.ColumnsTable & " WHERE tbl = @n COLLATE NOCASE", New Dictionary(Of String, Object) From {{"@n", LastNamePart(s, 2)}})
                End If
                db.LoadCatalog(conn)
                outs.Add(NoResult(doneToken))
            Case "alter"
                outs.Add(AlterTable(s, params, doneToken))
            Case "exec", "execute"
                ExecProc(s, params, outs)
            Case "backup"
                outs.Add(Backup(s, doneToken))
            ' Other SET options, such as XACT_ABORT, DATEFORMAT or ANSI_NULLS, are accepted
            ' without effect here, so later statements run as if they had never been set, unlike
            ' on SQL Server.
            Case "set"
                ' session options: only NOCOUNT changes what the client sees
                If k1 = "nocount" AndAlso s.Count > 2 Then NoCount = (s(2).Kw = "on")
                If s.Count > 1 AndAlso s(1).Kind = TokKind.Param Then Throw New SqlError("Variables are not supported by the SQL Server stand-in.", 50000)
                outs.Add(NoResult(doneToken))
            ' USE sends no database-change ENVCHANGE and stays on the one file, PRINT sends no
            ' info message, DBCC returns no output, and GRANT, REVOKE and DENY change nothing,
            ' whereas SQL Server acts on each of these.
            Case "use", "print", "dbcc", "grant", "revoke", "deny", "checkpoint"
                outs.Add(NoResult(doneToken))
            Case "begin"
                ' A bare BEGIN starts a transaction here, while SQL Server reads it as the start
                ' of a BEGIN ... END block. BEGIN DISTRIBUTED becomes a plain local SQLite
                ' transaction.
                If k1 = "tran" OrElse k1 = "transaction" OrElse k1 = "" Then
                    outs.Add(BeginTran(doneToken))
                ElseIf k1 = "distributed" Then
                    outs.Add(BeginTran(doneToken))
                Else
                    Throw New SqlError("BEGIN ... END blocks are supported only as a stored procedure's body.", 156)
                End If
            Case "commit", "rollback"
                outs.Add(EndTran(k0 = "commit", doneToken))
            ' SAVE TRANSACTION records no savepoint, and ROLLBACK goes to EndTran whatever name
            ' follows it. So ROLLBACK TRANSACTION with a savepoint name undoes the whole
            ' transaction here, where SQL Server would undo only the work done after the
            ' savepoint.
            Case "save"
                outs.Add(NoResult(doneToken))
            Case "truncate"
                Dim rest = s.Skip(2).ToList()
                ' Unlike SQL Server's TRUNCATE TABLE, this DELETE leaves sqlite_sequence as it is,
                ' so an identity column carries on from its last value instead of restarting at
                ' its seed.
                Exec("DELETE FROM " & SqlText.Translate(rest), params)
                outs.Add(NoResult(doneToken))
            Case "declare", "if", "while", "return", "goto", "waitfor", "raiserror", "throw", "open", "fetch", "close", "deallocate"
                Throw New SqlError("'" & s(0).Text & "' is not supported by the SQL Server stand-in.", 50000)
            Case Else
                outs.Add(Query(s, params, doneToken))
        End Select
    End Sub

    Private Function LastNamePart(s As List(Of Tok), start As Integer) As String
        ' [dbo].[name] or name: the last name before anything else
        Dim name As String = Nothing
        Dim i = start
        While i < s.Count AndAlso s(i).Name IsNot Nothing
            name = s(i).Name
            If i + 1 < s.Count AndAlso s(i + 1).IsOp(".") Then
                i += 2
            Else
                Exit While
            End If
        End While
        If name Is Nothing Then Throw New SqlError("Incorrect syntax: a name is missing.", 102)
        Return name
    End Function

    ' ---------------- running SQL on SQLite ----------------

    Private Function MakeCommand(sqliteSql As String, params As Dictionary(Of String, Object)) As SqliteCommand
        Dim cmd = conn.CreateCommand()
        cmd.Transaction = tx
        cmd.CommandText = sqliteSql
        If params IsNot Nothing AndAlso params.Count > 0 Then
            ' bind only the names the text uses; SQLite refuses unknown ones
            For Each t In SqlText.Tokenize(sqliteSql)
                If t.Kind = TokKind.Param AndAlso Not t.Text.StartsWith("@@") Then
                    Dim n = t.Text.ToLowerInvariant()
                    If cmd.Parameters.Contains(n) Then Continue For
                    Dim v As Object = Nothing
                    If Not params.TryGetValue(n, v) Then Throw New SqlError("Must declare the scalar variable """ & t.Text & """.", 137)
                    cmd.Parameters.AddWithValue(n, If(v, DBNull.Value))
                End If
            Next
        Else
            For Each t In SqlText.Tokenize(sqliteSql)
                If t.Kind = TokKind.Param AndAlso Not t.Text.StartsWith("@@") Then Throw New SqlError("Must declare the scalar variable """ & t.Text & """.", 137)
            Next
        End If
        Return cmd
    End Function

    Private Function Exec(sqliteSql As String, params As Dictionary(Of String, Object)) As Integer
        Using cmd = MakeCommand(sqliteSql, params)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Private Function Scalar(sqliteSql As String, params As Dictionary(Of String, Object)) As Object
        Using cmd = MakeCommand(sqliteSql, params)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>SELECT, INSERT, UPDATE, DELETE and anything else SQLite takes once translated.</summary>
    Private Function Query(s As List(Of Tok), params As Dictionary(Of String, Object), doneToken As Byte) As Outcome
        If s(0).Kw = "insert" Then s = ConvertInsert(s)
        If s(0).Kw = "update" Then s = ConvertUpdate(s)
        Dim sqliteSql = SqlText.Translate(s)
        Using cmd = MakeCommand(sqliteSql, params)
            Using r = cmd.ExecuteReader()
                If r.FieldCount = 0 Then
                    Dim n = r.RecordsAffected
                    Select Case s(0).Kw
                        Case "insert" : Return Count(n, CmdInsert, doneToken)
                        Case "update" : Return Count(n, CmdUpdate, doneToken)
                        Case "delete" : Return Count(n, CmdDelete, doneToken)
                        Case "merge" : Return Count(n, CmdUpdate, doneToken)
                        Case Else : Return NoResult(doneToken)
                    End Select
                End If
                Return ReadResult(r, s, doneToken)
            End Using
        End Using
    End Function

    Private Function ReadResult(r As SqliteDataReader, s As List(Of Tok), doneToken As Byte) As Outcome
        Dim n = r.FieldCount
        Dim cols As New List(Of OutColumn)
        Dim baseTables(n - 1) As String
        Dim baseCols(n - 1) As String
        Try
            Dim schema = r.GetSchemaTable()
            For i = 0 To n - 1
                Dim row = schema.Rows(i)
                baseTables(i) = If(TypeOf row("BaseTableName") Is DBNull, Nothing, CStr(row("BaseTableName")))
                baseCols(i) = If(TypeOf row("BaseColumnName") Is DBNull, Nothing, CStr(row("BaseColumnName")))
            Next
        Catch ex As Exception When TypeOf ex Is SqliteException OrElse TypeOf ex Is InvalidOperationException OrElse TypeOf ex Is ArgumentException
        End Try
        Dim hints = ExpressionTypes(s, n)
        For i = 0 To n - 1
            Dim c As New OutColumn With {.Name = r.GetName(i)}
            Dim cd = db.FindColumn(baseTables(i), baseCols(i))
            If cd IsNot Nothing Then
                c.Type = cd.Type
                c.Identity = cd.Identity
            ElseIf hints IsNot Nothing AndAlso hints(i) IsNot Nothing Then
                c.Type = hints(i)
            End If
            ' an expression with no alias has no name on SQL Server
            If baseCols(i) Is Nothing AndAlso c.Name.Contains("("c) Then c.Name = ""
            cols.Add(c)
        Next
        Dim raw As New List(Of Object())
        While r.Read()
            Dim vals(n - 1) As Object
            For i = 0 To n - 1
                vals(i) = r.GetValue(i)
            Next
            raw.Add(vals)
        End While
        For i = 0 To n - 1
            If cols(i).Type Is Nothing Then
                Dim idx = i
                ' Columns with neither a catalog type nor an aggregate hint take a type guessed
                ' from the returned values, or nvarchar(4000) when nothing can be guessed, for
                ' instance when there are no rows. SQL Server fixes each column's type from the
                ' query itself, whatever rows come back.
                cols(i).Type = If(SqlType.Infer(raw.Select(Function(v) v(idx))), New SqlType("nvarchar", 4000))
            End If
        Next
        Dim rows As New List(Of Object())
        For Each v In raw
            Dim o(n - 1) As Object
            For i = 0 To n - 1
                o(i) = cols(i).Type.FromStorage(v(i))
            Next
            rows.Add(o)
        Next
        ' a string longer than the declared length still goes out whole
        For i = 0 To n - 1
            Dim t = cols(i).Type
            If t.Kind = "nvarchar" AndAlso t.Length <> -1 Then
                Dim idx = i
                Dim longest = rows.Select(Function(x) If(TypeOf x(idx) Is String, DirectCast(x(idx), String).Length, 0)).DefaultIfEmpty(0).Max()
                If longest > If(t.Length <= 0, 4000, Math.Min(t.Length, 4000)) Then cols(i).Type = New SqlType("nvarchar", -1)
            End If
        Next
        Return New Outcome With {.Columns = cols, .Rows = rows, .Count = rows.Count, .CurCmd = CmdSelect, .DoneToken = doneToken}
    End Function

    ''' <summary>
    ''' SQL Server types of the outermost select list's aggregates (count, sum, avg, min, max of a
    ''' column), which SQLite reports without a type; Nothing where the values must tell.
    ''' </summary>
    Private Function ExpressionTypes(s As List(Of Tok), n As Integer) As SqlType()
        If s.Count = 0 OrElse s(0).Kw <> "select" Then Return Nothing
        ' the select list: from after SELECT [DISTINCT] [TOP n] to FROM at depth 0
        Dim i = 1
        If i < s.Count AndAlso (s(i).Kw = "distinct" OrElse s(i).Kw = "all") Then i += 1
        If i < s.Count AndAlso s(i).Kw = "top" Then
            i += 1
            If i < s.Count AndAlso s(i).IsOp("(") Then i += 3 Else i += 1
        End If
        Dim items As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim depth = 0
        Dim fromAt = -1
        While i < s.Count
            Dim t = s(i)
            If t.IsOp("(") Then depth += 1
            If t.IsOp(")") Then depth -= 1
            If depth = 0 AndAlso t.Kw = "from" Then fromAt = i : Exit While
            If depth = 0 AndAlso t.IsOp(",") Then
                items.Add(cur)
                cur = New List(Of Tok)
            Else
                cur.Add(t)
            End If
            i += 1
        End While
        items.Add(cur)
        If items.Count <> n OrElse items.Any(Function(it) it.Any(Function(t) t.IsOp("*") AndAlso it.Count <= 3)) Then Return Nothing
        ' the FROM list: table [AS] alias, ...
        Dim aliases As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        If fromAt > 0 Then
            Dim stopWords As New HashSet(Of String) From {"where", "group", "order", "having", "union", "on", "inner", "left", "right", "full", "cross", "join", "outer", "with", "limit"}
            Dim j = fromAt + 1
            depth = 0
            While j < s.Count
                Dim t = s(j)
                If t.IsOp("(") Then depth += 1
                If t.IsOp(")") Then depth -= 1
                If depth = 0 AndAlso (t.Kw = "where" OrElse t.Kw = "group" OrElse t.Kw = "order" OrElse t.Kw = "having" OrElse t.Kw = "union") Then Exit While
                If depth = 0 AndAlso t.Name IsNot Nothing AndAlso Not stopWords.Contains(t.Kw) Then
                    Dim prevTok = If(j > fromAt + 1, s(j - 1), Nothing)
                    If prevTok Is Nothing OrElse prevTok.IsOp(",") OrElse prevTok.Kw = "join" Then
                        Dim tableName = t.Name
                        Dim m = j + 1
                        While m + 1 < s.Count AndAlso s(m).IsOp(".") AndAlso s(m + 1).Name IsNot Nothing
                            tableName = s(m + 1).Name
                            m += 2
                        End While
                        aliases(tableName) = tableName
                        If m < s.Count AndAlso s(m).Kw = "as" Then m += 1
                        If m < s.Count AndAlso s(m).Name IsNot Nothing AndAlso Not stopWords.Contains(s(m).Kw) Then aliases(s(m).Name) = tableName
                        j = m
                        Continue While
                    End If
                End If
                j += 1
            End While
        End If
        Dim result(n - 1) As SqlType
        For c = 0 To n - 1
            Dim it = items(c)
            If it.Count < 3 Then Continue For
            Dim fn = it(0).Kw
            If Not it(1).IsOp("(") Then Continue For
            ' the argument: [DISTINCT] [alias.]column
            Dim a = 2
            If it(a).Kw = "distinct" Then a += 1
            Dim colName As String = Nothing, tableAlias As String = Nothing
            If a + 1 < it.Count AndAlso it(a).Name IsNot Nothing AndAlso it(a + 1).IsOp(")") Then
                colName = it(a).Name
            ElseIf a + 3 < it.Count AndAlso it(a).Name IsNot Nothing AndAlso it(a + 1).IsOp(".") AndAlso it(a + 2).Name IsNot Nothing AndAlso it(a + 3).IsOp(")") Then
                tableAlias = it(a).Name
                colName = it(a + 2).Name
            End If
            Dim argType As SqlType = Nothing
            If colName IsNot Nothing Then
                If tableAlias IsNot Nothing Then
                    Dim tn As String = Nothing
                    If aliases.TryGetValue(tableAlias, tn) Then
                        Dim cd = db.FindColumn(tn, colName)
                        If cd IsNot Nothing Then argType = cd.Type
                    End If
                Else
                    For Each tn In aliases.Values.Distinct()
                        Dim cd = db.FindColumn(tn, colName)
                        If cd IsNot Nothing Then argType = cd.Type : Exit For
                    Next
                End If
            End If
            Select Case fn
                Case "count" : result(c) = New SqlType("int")
                Case "count_big" : result(c) = New SqlType("bigint")
                Case "min", "max" : result(c) = argType
                Case "sum", "avg"
                    If argType Is Nothing Then Continue For
                    Select Case argType.Kind
                        Case "int", "smallint", "tinyint", "bit" : result(c) = New SqlType("int")
                        Case "bigint" : result(c) = New SqlType("bigint")
                        Case "decimal"
                            result(c) = New SqlType("decimal", 0, 38, If(fn = "avg", Math.Max(CByte(6), argType.Scale), argType.Scale))
                        Case "money" : result(c) = New SqlType("money", 0, 19, 4)
                        Case "float" : result(c) = New SqlType("float")
                    End Select
            End Select
        Next
        Return result
    End Function

    ' ---------------- values written ----------------

    ''' <summary>
    ''' Wraps a value written to a datetime, bit or numeric column in sqlserver_conv, so that the
    ''' file holds one form per type (datetimes as 'yyyy-MM-dd HH:mm:ss', bits as 0/1, numbers as
    ''' numbers) whatever the client wrote, e.g. a culture date string, and text SQL Server would
    ''' refuse gets its error.
    ''' </summary>
    Private Function Wrap(table As String, column As String, expr As List(Of Tok)) As List(Of Tok)
        Dim cd = db.FindColumn(table, column)
        If cd Is Nothing OrElse cd.Identity OrElse cd.Type.IsString OrElse cd.Type.Kind = "varbinary" OrElse expr.Count = 0 Then Return expr
        If expr.Count = 1 AndAlso expr(0).Kw = "default" Then Return expr
        Dim r As New List(Of Tok) From {New Tok(TokKind.Word, "sqlserver_conv"), New Tok(TokKind.Op, "("), New Tok(TokKind.Str, cd.Type.Kind), New Tok(TokKind.Op, ",")}
        r.AddRange(expr)
        r.Add(New Tok(TokKind.Op, ")"))
        Return r
    End Function

    ''' <summary>Splits tokens at commas of depth 0.</summary>
    Private Shared Function SplitCommas(toks As IEnumerable(Of Tok)) As List(Of List(Of Tok))
        Dim parts As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim depth = 0
        For Each t In toks
            If t.IsOp("(") Then depth += 1
            If t.IsOp(")") Then depth -= 1
            If t.IsOp(",") AndAlso depth = 0 Then
                parts.Add(cur)
                cur = New List(Of Tok)
            Else
                cur.Add(t)
            End If
        Next
        parts.Add(cur)
        Return parts
    End Function

    ''' <summary>Index of the ")" that closes the "(" at open.</summary>
    Private Shared Function Closing(s As List(Of Tok), open As Integer) As Integer
        Dim depth = 0
        For i = open To s.Count - 1
            If s(i).IsOp("(") Then depth += 1
            If s(i).IsOp(")") Then
                depth -= 1
                If depth = 0 Then Return i
            End If
        Next
        Throw New SqlError("Incorrect syntax: a parenthesis is not closed.", 102)
    End Function

    ''' <summary>
    ''' INSERT [INTO] t [(cols)] VALUES (...), (...): each value converted for its column. A
    ''' column list left out means every column but the identity, as on SQL Server.
    ''' </summary>
    Private Function ConvertInsert(s As List(Of Tok)) As List(Of Tok)
        Dim i = 1
        If i < s.Count AndAlso s(i).Kw = "into" Then i += 1
        If i >= s.Count OrElse s(i).Name Is Nothing Then Return s
        Dim table = s(i).Name
        i += 1
        While i + 1 < s.Count AndAlso s(i).IsOp(".") AndAlso s(i + 1).Name IsNot Nothing
            table = s(i + 1).Name
            i += 2
        End While
        Dim tableCols = db.TableColumns(table)
        If tableCols Is Nothing Then Return s
        Dim r As New List(Of Tok)(s.Take(i))
        Dim cols As List(Of String)
        If i < s.Count AndAlso s(i).IsOp("(") Then
            Dim e = Closing(s, i)
            cols = SplitCommas(s.Skip(i + 1).Take(e - i - 1)).Select(Function(p) If(p.Count > 0, p(p.Count - 1).Name, Nothing)).ToList()
            r.AddRange(s.Skip(i).Take(e - i + 1))
            i = e + 1
        Else
            cols = tableCols.Where(Function(c) Not c.Identity).Select(Function(c) c.Name).ToList()
            If cols.Count <> tableCols.Count AndAlso i < s.Count AndAlso (s(i).Kw = "values" OrElse s(i).Kw = "select") Then
                r.Add(New Tok(TokKind.Op, "("))
                For k = 0 To cols.Count - 1
                    If k > 0 Then r.Add(New Tok(TokKind.Op, ","))
                    r.Add(New Tok(TokKind.Ident, cols(k)))
                Next
                r.Add(New Tok(TokKind.Op, ")"))
            End If
        End If
        If i >= s.Count OrElse s(i).Kw <> "values" Then
            r.AddRange(s.Skip(i))
            Return r
        End If
        r.Add(s(i))
        i += 1
        While i < s.Count
            If s(i).IsOp("(") Then
                Dim e = Closing(s, i)
                Dim vals = SplitCommas(s.Skip(i + 1).Take(e - i - 1))
                If vals.Count <> cols.Count Then
                    Throw New SqlError("There are fewer or more columns in the INSERT statement than values specified in the VALUES clause. The number of values in the VALUES clause must match the number of columns specified in the INSERT statement.", 109)
                End If
                r.Add(s(i))
                For k = 0 To vals.Count - 1
                    If k > 0 Then r.Add(New Tok(TokKind.Op, ","))
                    r.AddRange(Wrap(table, cols(k), vals(k)))
                Next
                r.Add(s(e))
                i = e + 1
            Else
                r.Add(s(i))
                i += 1
            End If
        End While
        Return r
    End Function

    ''' <summary>UPDATE t SET col = expr, ...: each value converted for its column.</summary>
    Private Function ConvertUpdate(s As List(Of Tok)) As List(Of Tok)
        Dim setAt = s.FindIndex(Function(t) t.Kw = "set")
        If setAt < 2 OrElse s(1).Name Is Nothing Then Return s
        Dim table = s(1).Name
        Dim k = 2
        While k + 1 < setAt AndAlso s(k).IsOp(".") AndAlso s(k + 1).Name IsNot Nothing
            table = s(k + 1).Name
            k += 2
        End While
        If db.TableColumns(table) Is Nothing Then Return s
        ' the assignments run to WHERE, FROM, OUTPUT or OPTION at depth 0
        Dim endAt = s.Count
        Dim depth = 0
        For i = setAt + 1 To s.Count - 1
            If s(i).IsOp("(") Then depth += 1
            If s(i).IsOp(")") Then depth -= 1
            If depth = 0 AndAlso (s(i).Kw = "where" OrElse s(i).Kw = "from" OrElse s(i).Kw = "output" OrElse s(i).Kw = "option") Then
                endAt = i
                Exit For
            End If
        Next
        Dim r As New List(Of Tok)(s.Take(setAt + 1))
        Dim first = True
        For Each a In SplitCommas(s.Skip(setAt + 1).Take(endAt - setAt - 1))
            If Not first Then r.Add(New Tok(TokKind.Op, ","))
            first = False
            Dim eq = a.FindIndex(Function(t) t.IsOp("="))
            If eq < 1 OrElse a(eq - 1).Name Is Nothing Then
                r.AddRange(a)
                Continue For
            End If
            r.AddRange(a.Take(eq + 1))
            r.AddRange(Wrap(table, a(eq - 1).Name, a.Skip(eq + 1).ToList()))
        Next
        r.AddRange(s.Skip(endAt))
        Return r
    End Function

    ' ---------------- DDL ----------------

    Private Shared ReadOnly ColumnModifiers As New HashSet(Of String) From {
        "constraint", "not", "null", "primary", "unique", "check", "references", "collate", "identity", "default", "rowguidcol", "sparse", "foreign"}

    ''' <summary>
    ''' CREATE TABLE: SQL Server types kept (their SQLite affinities serve), IDENTITY becomes
    ''' INTEGER PRIMARY KEY AUTOINCREMENT starting at its seed, text columns compare case-blind
    ''' as SQL Server's default collations do, and each column's declared type goes to the side
    ''' table (the file itself needs nothing of the stand-in: no triggers, no custom functions).
    ''' </summary>
    Private Function CreateTable(s As List(Of Tok), doneToken As Byte) As Outcome
        Dim open = s.FindIndex(Function(t) t.IsOp("("))
        If open < 0 Then Throw New SqlError("Incorrect syntax near CREATE TABLE.", 102)
        Dim tableName = LastNamePart(s, 2)
        ' the column and constraint definitions, split at commas inside the outer parentheses
        Dim defs As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim depth = 0
        Dim close = -1
        For i = open + 1 To s.Count - 1
            Dim t = s(i)
            If t.IsOp("(") Then depth += 1
            If t.IsOp(")") Then
                If depth = 0 Then close = i : Exit For
                depth -= 1
            End If
            If t.IsOp(",") AndAlso depth = 0 Then
                defs.Add(cur)
                cur = New List(Of Tok)
            Else
                cur.Add(t)
            End If
        Next
        If cur.Count > 0 Then defs.Add(cur)
        Dim colDefs As New List(Of ColumnDef)
        Dim parts As New List(Of String)
        Dim identityCol As String = Nothing
        Dim seed As Long = 1
        For Each d In defs
            If d.Count = 0 Then Continue For
            Dim k = d(0).Kw
            If k = "constraint" OrElse k = "primary" OrElse k = "unique" OrElse k = "foreign" OrElse k = "check" OrElse k = "index" Then
                Dim rest = d
                If k = "constraint" Then rest = d.Skip(2).ToList()
                If rest.Count = 0 Then Continue For
                If rest(0).Kw = "index" Then Continue For
                rest = rest.Where(Function(t) t.Kw <> "clustered" AndAlso t.Kw <> "nonclustered" AndAlso t.Kw <> "asc" AndAlso t.Kw <> "desc").ToList()
                If rest(0).Kw = "primary" AndAlso identityCol IsNot Nothing Then
                    Dim keyCols = rest.Where(Function(t) t.Name IsNot Nothing AndAlso t.Kw <> "primary" AndAlso t.Kw <> "key").Select(Function(t) t.Name).ToList()
                    If keyCols.Count = 1 AndAlso keyCols(0).Equals(identityCol, StringComparison.OrdinalIgnoreCase) Then Continue For
                End If
                ' drop WITH (...) and ON [filegroup] that may follow
                Dim cut = rest.FindIndex(Function(t) t.Kw = "with" OrElse t.Kw = "on")
                If cut > 0 AndAlso rest(0).Kw <> "foreign" Then rest = rest.Take(cut).ToList()
                parts.Add(SqlText.Translate(rest))
                Continue For
            End If
            ' a column: name type [modifiers]
            Dim cd As New ColumnDef With {.Table = tableName, .Name = d(0).Name}
            If cd.Name Is Nothing Then Throw New SqlError("Incorrect syntax in the definition of table '" & tableName & "'.", 102)
            Dim j = 1
            Dim typeText As New System.Text.StringBuilder
            If j < d.Count AndAlso d(j).Kw = "as" Then Throw New SqlError("Computed columns are not supported by the SQL Server stand-in.", 50000)
            If j < d.Count AndAlso d(j).Name IsNot Nothing AndAlso Not ColumnModifiers.Contains(d(j).Kw) Then
                typeText.Append(d(j).Text)
                j += 1
                If j < d.Count AndAlso d(j).IsOp("(") Then
                    While j < d.Count
                        typeText.Append(d(j).Text)
                        j += 1
                        If d(j - 1).IsOp(")") Then Exit While
                    End While
                End If
            Else
                typeText.Append("sql_variant")
            End If
            cd.Type = SqlType.Parse(typeText.ToString())
            Dim notNull = False, primary = False, unique = False
            Dim defaultSql As String = Nothing
            Dim extra As New List(Of String)
            While j < d.Count
                Dim kw = d(j).Kw
                Select Case kw
                    Case "identity"
                        cd.Identity = True
                        j += 1
                        If j < d.Count AndAlso d(j).IsOp("(") Then
                            ' Only the seed is read: the increment of IDENTITY(seed, increment) is
                            ' ignored, so values always step by 1. The identity column also always
                            ' becomes the table's INTEGER PRIMARY KEY, which SQL Server does not
                            ' require of an identity column.
                            If j + 1 < d.Count AndAlso d(j + 1).Kind = TokKind.Number Then seed = Long.Parse(d(j + 1).Text, CultureInfo.InvariantCulture)
                            While j < d.Count AndAlso Not d(j).IsOp(")")
                                j += 1
                            End While
                            j += 1
                        End If
                    Case "not"
                        notNull = True
                        j += 2
                    Case "null"
                        j += 1
                    Case "primary"
                        primary = True
                        j += 2
                        While j < d.Count AndAlso (d(j).Kw = "clustered" OrElse d(j).Kw = "nonclustered" OrElse d(j).Kw = "asc" OrElse d(j).Kw = "desc")
                            j += 1
                        End While
                    Case "unique"
                        unique = True
                        j += 1
                        While j < d.Count AndAlso (d(j).Kw = "clustered" OrElse d(j).Kw = "nonclustered")
                            j += 1
                        End While
                    ' An explicit COLLATE clause is skipped, and text columns always get COLLATE
                    ' NOCASE below. A case-sensitive collation written in the script therefore
                    ' compares case-blind here.
                    Case "constraint", "collate"
                        j += 2
                    Case "rowguidcol", "sparse"
                        j += 1
                    Case "default"
                        j += 1
                        Dim dt As New List(Of Tok)
                        Dim dd = 0
                        While j < d.Count
                            If d(j).IsOp("(") Then dd += 1
                            If d(j).IsOp(")") Then dd -= 1
                            If dd = 0 AndAlso dt.Count > 0 AndAlso ColumnModifiers.Contains(d(j).Kw) AndAlso d(j).Kw <> "null" Then Exit While
                            dt.Add(d(j))
                            j += 1
                            If dd = 0 AndAlso dt.Count = 1 AndAlso dt(0).Kind <> TokKind.Word AndAlso Not dt(0).IsOp("(") AndAlso Not dt(0).IsOp("-") Then Exit While
                        End While
                        defaultSql = SqlText.Translate(dt)
                    Case "check", "references"
                        ' kept as written
                        Dim ct As New List(Of Tok) From {d(j)}
                        j += 1
                        Dim dd = 0
                        While j < d.Count
                            If dd = 0 AndAlso ct.Count > 1 AndAlso ColumnModifiers.Contains(d(j).Kw) Then Exit While
                            If d(j).IsOp("(") Then dd += 1
                            If d(j).IsOp(")") Then dd -= 1
                            ct.Add(d(j))
                            j += 1
                        End While
                        extra.Add(SqlText.Translate(ct))
                    Case Else
                        Throw New SqlError("Incorrect syntax near '" & d(j).Text & "' in the definition of column '" & cd.Name & "'.", 102)
                End Select
            End While
            Dim p As String
            If cd.Identity Then
                identityCol = cd.Name
                p = SqlText.QuoteIdent(cd.Name) & " INTEGER PRIMARY KEY AUTOINCREMENT"
            Else
                p = SqlText.QuoteIdent(cd.Name) & " " & cd.Type.SqliteDeclaration()
                ' SQLite's NOCASE folds only ASCII letters, so 'É' and 'é' still differ here,
                ' while SQL Server's case-insensitive collations treat them as equal.
                If cd.Type.IsString Then p &= " COLLATE NOCASE"
                If notNull Then p &= " NOT NULL"
                If defaultSql IsNot Nothing Then p &= " DEFAULT (" & defaultSql & ")"
                If primary Then p &= " PRIMARY KEY"
                If unique Then p &= " UNIQUE"
            End If
            For Each x In extra
                p &= " " & x
            Next
            parts.Add(p)
            colDefs.Add(cd)
        Next
        Dim q = SqlText.QuoteIdent(tableName)
        Exec("CREATE TABLE " & q & " (" & String.Join(", ", parts) & ")", Nothing)
        Dim ord = 0
        For Each cd In colDefs
            ord += 1
            Exec("INSERT INTO " & Database.ColumnsTable & " (tbl, col, sqltype, is_identity, ord) VALUES (@t, @c, @y, @i, @o)",
                 New Dictionary(Of String, Object) From {{"@t", tableName}, {"@c", cd.Name}, {"@y", cd.Type.Declared}, {"@i", If(cd.Identity, 1L, 0L)}, {"@o", CLng(ord)}})
        Next
        If identityCol IsNot Nothing AndAlso seed <> 1 Then
            Exec("INSERT INTO sqlite_sequence (name, seq) VALUES (@t, @s)", New Dictionary(Of String, Object) From {{"@t", tableName}, {"@s", seed - 1}})
        End If
        db.LoadCatalog(conn)
        Return NoResult(doneToken)
    End Function

    ''' <summary>CREATE PROCEDURE name [params] AS body: kept in the side table, run by EXECUTE.</summary>
    Private Function CreateProc(toks As List(Of Tok), doneToken As Byte) As Outcome
        Dim s = SqlText.Sig(toks)
        Dim name = LastNamePart(s, 2)
        Dim i = 2
        While i < s.Count AndAlso (s(i).Name IsNot Nothing OrElse s(i).IsOp(".")) AndAlso s(i).Kw <> "as"
            i += 1
        End While
        ' parameters run to AS at depth 0 (WITH options dropped)
        Dim paramToks As New List(Of Tok)
        Dim depth = 0
        While i < s.Count AndAlso Not (depth = 0 AndAlso s(i).Kw = "as")
            If s(i).IsOp("(") Then depth += 1
            If s(i).IsOp(")") Then depth -= 1
            If depth = 0 AndAlso s(i).Kw = "with" Then
                While i < s.Count AndAlso s(i).Kw <> "as"
                    i += 1
                End While
                Exit While
            End If
            paramToks.Add(s(i))
            i += 1
        End While
        If i >= s.Count Then Throw New SqlError("Incorrect syntax: CREATE PROCEDURE '" & name & "' has no AS.", 102)
        Database.ParseProcParams(name, paramToks)  ' checks them now
        ' the body as written, from after AS
        Dim bodyToks = toks.Skip(toks.IndexOf(s(i)) + 1).ToList()
        Dim bodySig = SqlText.Sig(bodyToks)
        ' BEGIN ... END around the whole body is only a block
        If bodySig.Count >= 2 AndAlso bodySig(0).Kw = "begin" AndAlso bodySig(1).Kw <> "tran" AndAlso bodySig(1).Kw <> "transaction" AndAlso bodySig(bodySig.Count - 1).Kw = "end" Then
            Dim a = bodyToks.IndexOf(bodySig(0)), z = bodyToks.IndexOf(bodySig(bodySig.Count - 1))
            bodyToks = bodyToks.GetRange(a + 1, z - a - 1)
        End If
        Dim body = String.Concat(bodyToks.Select(AddressOf Render)).Trim()
        Dim paramText = String.Join(" ", paramToks.Select(AddressOf Render))
        ' INSERT OR REPLACE lets CREATE PROCEDURE overwrite a procedure of the same name, where
        ' SQL Server raises error 2714 because the object already exists.
        Exec("INSERT OR REPLACE INTO " & Database.ProcsTable & " (name, params, body) VALUES (@n, @p, @b)",
             New Dictionary(Of String, Object) From {{"@n", name}, {"@p", paramText}, {"@b", body}})
        db.LoadCatalog(conn)
        Return NoResult(doneToken)
    End Function

    ''' <summary>A token back as T-SQL text.</summary>
    Private Shared Function Render(t As Tok) As String
        Select Case t.Kind
            Case TokKind.Str : Return "N" & SqlText.QuoteStr(t.Text)
            Case TokKind.Ident : Return "[" & t.Text.Replace("]", "]]") & "]"
            Case Else : Return t.Text
        End Select
    End Function

    ''' <summary>
    ''' ALTER TABLE ... ALTER COLUMN is accepted and changes nothing (SQLite's columns take any
    ''' value; the declared type is noted). ADD columns are added. The rest goes to SQLite.
    ''' </summary>
    Private Function AlterTable(s As List(Of Tok), params As Dictionary(Of String, Object), doneToken As Byte) As Outcome
        If s.Count < 3 OrElse s(1).Kw <> "table" Then
            Exec(SqlText.Translate(s), params)
            Return NoResult(doneToken)
        End If
        Dim tableName = LastNamePart(s, 2)
        If db.TableColumns(tableName) Is Nothing Then Throw New SqlError("Cannot find the object """ & tableName & """ because it does not exist or you do not have permissions.", 4902)
        Dim i = s.FindIndex(2, Function(t) t.Kw = "alter" OrElse t.Kw = "add" OrElse t.Kw = "drop")
        If i < 0 Then
            Exec(SqlText.Translate(s), params)
            Return NoResult(doneToken)
        End If
        If s(i).Kw = "alter" AndAlso i + 2 < s.Count AndAlso s(i + 1).Kw = "column" Then
            Dim colName = s(i + 2).Name
            Dim cd = db.FindColumn(tableName, colName)
            If cd Is Nothing Then Throw New SqlError("Invalid column name '" & colName & "'.", 207)
            Dim typeText = String.Join("", s.Skip(i + 3).TakeWhile(Function(t) t.Kw <> "null" AndAlso t.Kw <> "not" AndAlso t.Kw <> "collate").Select(Function(t) t.Text))
            If typeText <> "" AndAlso Not cd.Identity Then
                Dim nt = SqlType.Parse(typeText)
                ' the stored values keep their form; only text-to-text and same-kind changes are noted
                If nt.Kind = cd.Type.Kind Then
                    Exec("UPDATE " & Database.ColumnsTable & " SET sqltype = @y WHERE tbl = @t COLLATE NOCASE AND col = @c COLLATE NOCASE",
                         New Dictionary(Of String, Object) From {{"@y", nt.Declared}, {"@t", tableName}, {"@c", cd.Name}})
                    db.LoadCatalog(conn)
                End If
            End If
            Return NoResult(doneToken)
        End If
        If s(i).Kw = "add" Then
            ' ADD col type [...], col type [...]  (no constraints)
            Dim defs As New List(Of List(Of Tok))
            Dim cur As New List(Of Tok)
            Dim depth = 0
            For Each t In s.Skip(i + 1)
                If t.IsOp("(") Then depth += 1
                If t.IsOp(")") Then depth -= 1
                If t.IsOp(",") AndAlso depth = 0 Then
                    defs.Add(cur)
                    cur = New List(Of Tok)
                Else
                    cur.Add(t)
                End If
            Next
            defs.Add(cur)
            Dim ord = db.TableColumns(tableName).Count
            For Each d In defs
                If d.Count > 0 AndAlso d(0).Kw = "column" Then d = d.Skip(1).ToList()
                If d.Count < 2 OrElse d(0).Name Is Nothing Then Throw New SqlError("Incorrect syntax near ADD.", 102)
                Dim typeText As New System.Text.StringBuilder(d(1).Text)
                Dim j = 2
                If j < d.Count AndAlso d(j).IsOp("(") Then
                    While j < d.Count
                        typeText.Append(d(j).Text)
                        j += 1
                        If d(j - 1).IsOp(")") Then Exit While
                    End While
                End If
                Dim ty = SqlType.Parse(typeText.ToString())
                Dim restSql = SqlText.Translate(d.Skip(j).Where(Function(t) t.Kw <> "clustered" AndAlso t.Kw <> "nonclustered").ToList())
                Exec("ALTER TABLE " & SqlText.QuoteIdent(tableName) & " ADD COLUMN " & SqlText.QuoteIdent(d(0).Name) & " " & ty.SqliteDeclaration() &
                     If(ty.IsString, " COLLATE NOCASE", "") & If(restSql <> "", " " & restSql, ""), Nothing)
                ord += 1
                Exec("INSERT INTO " & Database.ColumnsTable & " (tbl, col, sqltype, is_identity, ord) VALUES (@t, @c, @y, 0, @o)",
                     New Dictionary(Of String, Object) From {{"@t", tableName}, {"@c", d(0).Name}, {"@y", ty.Declared}, {"@o", CLng(ord)}})
            Next
            db.LoadCatalog(conn)
            Return NoResult(doneToken)
        End If
        Exec(SqlText.Translate(s), params)
        Return NoResult(doneToken)
    End Function

    ''' <summary>BACKUP DATABASE x TO DISK = 'path': a copy of the SQLite file at that path, taken as given.</summary>
    Private Function Backup(s As List(Of Tok), doneToken As Byte) As Outcome
        If s.Count < 2 OrElse (s(1).Kw <> "database" AndAlso s(1).Kw <> "log") Then Throw New SqlError("Incorrect syntax near 'BACKUP'.", 102)
        ' Only the TO DISK target is read. BACKUP LOG copies the whole file, just like BACKUP
        ' DATABASE, and options such as INIT, FORMAT or COPY_ONLY have no effect.
        Dim i = s.FindIndex(Function(t) t.Kw = "disk")
        If i < 0 OrElse i + 2 >= s.Count OrElse Not s(i + 1).IsOp("=") OrElse s(i + 2).Kind <> TokKind.Str Then
            Throw New SqlError("BACKUP DATABASE: only TO DISK = '<file>' is supported by the SQL Server stand-in.", 3201)
        End If
        If tx IsNot Nothing Then Throw New SqlError("Cannot perform a backup or restore operation within a transaction.", 3021)
        Dim target = s(i + 2).Text
        ' A relative path resolves against this process's current directory, not against SQL
        ' Server's default backup directory.
        Dim full = Path.GetFullPath(target)
        Dim dir = Path.GetDirectoryName(full)
        If dir IsNot Nothing AndAlso Not Directory.Exists(dir) Then
            Throw New SqlError("Cannot open backup device '" & target & "'. Operating system error 3(The system cannot find the path specified.).", 3201)
        End If
        Dim tmp = full & ".part"
        If File.Exists(tmp) Then File.Delete(tmp)
        Exec("VACUUM INTO " & SqlText.QuoteStr(tmp), Nothing)
        ' The overwriting move replaces any earlier backup at that path. By default (NOINIT), SQL
        ' Server instead appends a new backup set to an existing media file.
        File.Move(tmp, full, True)
        Dim pages = New FileInfo(full).Length \ 8192
        Dim o = NoResult(doneToken)
        o.Infos.Add("Processed " & pages & " pages for database '" & Path.GetFileNameWithoutExtension(db.FilePath) & "', file '" & Path.GetFileName(db.FilePath) & "'.")
        o.Infos.Add("BACKUP DATABASE successfully processed " & pages & " pages.")
        Return o
    End Function

    ' ---------------- transactions ----------------

    Private Function BeginTran(doneToken As Byte) As Outcome
        Dim o = NoResult(doneToken)
        ' A nested BEGIN TRAN does nothing here, so the first COMMIT commits everything. SQL
        ' Server counts nesting in @@TRANCOUNT and commits only when the outermost COMMIT brings
        ' that count to zero.
        If tx Is Nothing Then
            tx = conn.BeginTransaction()
            txId = Threading.Interlocked.Increment(txCounter)
            o.EnvChanges.Add(Tds.EnvTransaction(8, txId))
        End If
        Return o
    End Function

    Private Function EndTran(commit As Boolean, doneToken As Byte) As Outcome
        Dim o = NoResult(doneToken)
        If tx Is Nothing Then
            If commit Then Throw New SqlError("The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.", 3902)
            Throw New SqlError("The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.", 3903)
        End If
        If commit Then tx.Commit() Else tx.Rollback()
        tx.Dispose()
        tx = Nothing
        o.EnvChanges.Add(Tds.EnvTransaction(If(commit, CByte(9), CByte(10)), txId))
        Return o
    End Function

    ''' <summary>Begin, commit or roll back for a transaction-manager request (SqlConnection.BeginTransaction).</summary>
    Public Function TransactionRequest(kind As Integer) As Outcome
        Try
            ' The request types are TDS transaction-manager codes: 5 begin, 7 commit, 8 rollback.
            ' Any other request, such as a save (9), gets a bare DONE here and has no effect,
            ' unlike on SQL Server.
            Select Case kind
                Case 5 : Return BeginTran(Tds.TokDone)
                Case 7 : Return EndTran(True, Tds.TokDone)
                Case 8 : Return EndTran(False, Tds.TokDone)
                Case Else : Return NoResult(Tds.TokDone)
            End Select
        Catch ex As SqlError
            Return ErrorOutcome(ex, Tds.TokDone)
        End Try
    End Function

    ' ---------------- stored procedures ----------------

    ''' <summary>EXEC[UTE] [@ret =] name [arg | @p = arg] [, ...]</summary>
    Private Sub ExecProc(s As List(Of Tok), params As Dictionary(Of String, Object), outs As List(Of Outcome))
        Dim i = 1
        ' A return-status variable after EXEC is skipped, so EXEC @ret = proc leaves @ret unset,
        ' where SQL Server would store the procedure's return code in it.
        If i + 1 < s.Count AndAlso s(i).Kind = TokKind.Param AndAlso s(i + 1).IsOp("=") Then i += 2
        If i >= s.Count Then Throw New SqlError("Incorrect syntax near 'EXECUTE'.", 102)
        If s(i).IsOp("(") Then Throw New SqlError("EXECUTE of a string is not supported by the SQL Server stand-in.", 50000)
        If s(i).Name Is Nothing Then Throw New SqlError("Incorrect syntax near '" & s(i).Text & "'.", 102)
        Dim name = s(i).Name
        i += 1
        While i + 1 < s.Count AndAlso s(i).IsOp(".") AndAlso s(i + 1).Name IsNot Nothing
            name = s(i + 1).Name
            i += 2
        End While
        ' the arguments
        Dim args As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim depth = 0
        For j = i To s.Count - 1
            Dim t = s(j)
            If t.IsOp("(") Then depth += 1
            If t.IsOp(")") Then depth -= 1
            If t.IsOp(",") AndAlso depth = 0 Then
                args.Add(cur)
                cur = New List(Of Tok)
            Else
                cur.Add(t)
            End If
        Next
        If cur.Count > 0 Then args.Add(cur)
        Dim positional As New List(Of Object)
        Dim named As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For Each a In args
            ' OUTPUT is stripped, so the argument's value is passed in but nothing is written back
            ' to the caller's variable afterwards, unlike SQL Server's output parameters.
            If a.Count > 0 AndAlso (a(a.Count - 1).Kw = "output" OrElse a(a.Count - 1).Kw = "out") Then a = a.Take(a.Count - 1).ToList()
            If a.Count = 0 Then Throw New SqlError("Incorrect syntax near ','.", 102)
            If a.Count >= 3 AndAlso a(0).Kind = TokKind.Param AndAlso a(1).IsOp("=") Then
                named(a(0).Text.ToLowerInvariant()) = ArgValue(a.Skip(2).ToList(), params)
            Else
                If named.Count > 0 Then Throw New SqlError("Must pass parameter number " & (positional.Count + named.Count + 1) & " and subsequent parameters as '@name = value'.", 119)
                positional.Add(ArgValue(a, params))
            End If
        Next
        RunProc(name, positional, named, outs)
    End Sub

    Private Function ArgValue(a As List(Of Tok), params As Dictionary(Of String, Object)) As Object
        ' a bare word such as DEFAULT or an unquoted name is text, as SQL Server takes it
        If a.Count = 1 AndAlso a(0).Kind = TokKind.Word AndAlso a(0).Kw <> "null" Then
            If a(0).Kw = "default" Then Return DefaultMarker
            Return a(0).Text
        End If
        Dim v = Scalar("SELECT " & SqlText.Translate(a), params)
        Return If(v, DBNull.Value)
    End Function

    Private Shared ReadOnly DefaultMarker As New Object

    ''' <summary>Runs a procedure of the schema with its parameters bound, as SQL Server does for EXEC and for an RPC by name.</summary>
    Public Sub RunProc(name As String, positional As List(Of Object), named As Dictionary(Of String, Object), outs As List(Of Outcome))
        Dim p = db.FindProc(name)
        If p Is Nothing Then
            If name.Equals("sp_reset_connection", StringComparison.OrdinalIgnoreCase) Then
                ResetSession()
                Return
            End If
            Throw New SqlError("Could not find stored procedure '" & name & "'.", 2812)
        End If
        If positional.Count > p.Params.Count Then Throw New SqlError("Procedure or function " & name & " has too many arguments specified.", 8144)
        Dim bound As New Dictionary(Of String, Object)
        For k = 0 To p.Params.Count - 1
            Dim pp = p.Params(k)
            Dim v As Object = Nothing
            Dim have = False
            If k < positional.Count Then
                v = positional(k)
                have = True
            ElseIf named.TryGetValue(pp.Name, v) Then
                have = True
            End If
            If have AndAlso v Is DefaultMarker Then have = False
            If Not have Then
                If pp.DefaultSql Is Nothing Then Throw New SqlError("Procedure or function '" & name & "' expects parameter '" & pp.Declared & "', which was not supplied.", 201)
                v = If(Scalar("SELECT " & pp.DefaultSql, Nothing), DBNull.Value)
            End If
            bound(pp.Name) = ToParamType(v, pp.Type)
        Next
        For Each k In named.Keys
            If Not p.Params.Any(Function(x) x.Name.Equals(k, StringComparison.OrdinalIgnoreCase)) Then
                Throw New SqlError("" & k & " is not a parameter for procedure " & name & ".", 8145)
            End If
        Next
        If procDepth > 32 Then Throw New SqlError("Maximum stored procedure nesting level exceeded (limit 32).", 217)
        procDepth += 1
        Try
            Dim inner = RunBatch(p.Body, bound, Tds.TokDoneInProc)
            Dim failed = inner.Any(Function(o) o.ErrorMessage IsNot Nothing)
            outs.AddRange(inner)
            If failed Then Throw New ProcFailed()
        Finally
            procDepth -= 1
        End Try
        outs.Add(New Outcome With {.DoneToken = Tds.TokDoneProc, .ReturnStatus = True, .CurCmd = CmdExecute})
    End Sub

    ''' <summary>The error is already among the outcomes; the caller's batch stops.</summary>
    Private Class ProcFailed
        Inherits SqlError
        Public Sub New()
            MyBase.New("")
        End Sub
    End Class

    ''' <summary>A value for a procedure parameter of the given type, in SQLite's terms.</summary>
    Private Shared Function ToParamType(v As Object, t As SqlType) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
        Dim stored = SqlType.ToStorage(t.Kind, v)
        If stored Is Nothing Then Return DBNull.Value
        If t.IsString AndAlso Not TypeOf stored Is String Then Return Convert.ToString(stored, CultureInfo.InvariantCulture)
        Return stored
    End Function

    ''' <summary>sp_executesql: the statement's outcomes, then RETURNSTATUS and DONEPROC.</summary>
    Public Function RunExecuteSql(stmt As String, params As Dictionary(Of String, Object)) As List(Of Outcome)
        Dim outs = RunTopBatch(stmt, params, Tds.TokDoneInProc)
        outs.Add(New Outcome With {.DoneToken = Tds.TokDoneProc, .ReturnStatus = True, .CurCmd = CmdExecute})
        Return outs
    End Function

    ''' <summary>An RPC naming a procedure of the schema.</summary>
    Public Function RunRpcProc(name As String, positional As List(Of Object), named As Dictionary(Of String, Object)) As List(Of Outcome)
        Dim outs As New List(Of Outcome)
        Try
            RunProc(name, positional, named, outs)
        Catch ex As Exception When TypeOf ex Is SqlError OrElse TypeOf ex Is SqliteException OrElse TypeOf ex Is InvalidOperationException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
            If ex.Message <> "" Then outs.Add(ErrorOutcome(ex, Tds.TokDoneInProc))
            outs.Add(New Outcome With {.DoneToken = Tds.TokDoneProc, .ReturnStatus = True, .CurCmd = CmdExecute})
        End Try
        Return outs
    End Function

    ''' <summary>An RPC that cannot run: ERROR, then DONEPROC.</summary>
    Public Function RpcError(msg As String, number As Integer) As List(Of Outcome)
        Return New List(Of Outcome) From {
            New Outcome With {.DoneToken = Tds.TokDoneInProc, .ErrorMessage = msg, .ErrorNumber = number},
            New Outcome With {.DoneToken = Tds.TokDoneProc, .ReturnStatus = True, .CurCmd = CmdExecute}}
    End Function

    ''' <summary>Runs a batch and turns the errors a procedure already reported into no second error.</summary>
    Public Function RunTopBatch(sql As String, params As Dictionary(Of String, Object), doneToken As Byte) As List(Of Outcome)
        Dim outs = RunBatch(sql, params, doneToken)
        outs.RemoveAll(Function(o) o.ErrorMessage = "" AndAlso o.ErrorMessage IsNot Nothing)
        Return outs
    End Function

End Class
