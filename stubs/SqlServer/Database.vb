' Stands in for Microsoft SQL Server: one database kept in an SQLite file, with the SQL Server
' column types and the stored procedures of the schema kept in two side tables, since SQLite's
' loose typing loses the first and it has no second.
Imports System.IO
Imports Microsoft.Data.Sqlite

Public Class ColumnDef
    Public Table As String
    Public Name As String
    Public Type As SqlType
    Public Identity As Boolean
End Class

Public Class ProcParam
    Public Name As String          ' lower case, with @
    Public Declared As String      ' as the procedure names it
    Public Type As SqlType
    Public DefaultSql As String    ' SQLite expression, or Nothing when the parameter is required
End Class

Public Class ProcDef
    Public Name As String
    Public Params As New List(Of ProcParam)
    Public Body As String          ' T-SQL text after AS
End Class

Public Class Database
    Public Const ColumnsTable As String = "sqlserver_columns"
    Public Const ProcsTable As String = "sqlserver_procedures"

    Public ReadOnly FilePath As String
    ''' <summary>Requests run one at a time: the clients are a few desktop programs.</summary>
    Public ReadOnly Gate As New Object

    ' table (lower case) -> column (lower case) -> definition
    Private ReadOnly columns As New Dictionary(Of String, Dictionary(Of String, ColumnDef))(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly procs As New Dictionary(Of String, ProcDef)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(path As String)
        FilePath = System.IO.Path.GetFullPath(path)
    End Sub

    Public Function Open() As SqliteConnection
        Dim cs As New SqliteConnectionStringBuilder With {.DataSource = FilePath, .Mode = SqliteOpenMode.ReadWriteCreate, .Pooling = False}
        Dim c As New SqliteConnection(cs.ToString())
        c.Open()
        ' wraps values written to typed columns, to store them the way SQL Server would read them
        c.CreateFunction(Of String, Object, Object)("sqlserver_conv", Function(kind, v) SqlType.ToStorage(kind, v), True)
        ' A negative length gives an empty string here, where SQL Server's LEFT and RIGHT raise an
        ' invalid-length error. A length past the end gives the whole string in both.
        c.CreateFunction(Of String, Long, String)("left", Function(s, n) If(s Is Nothing, Nothing, s.Substring(0, CInt(Math.Max(0, Math.Min(n, s.Length))))), True)
        c.CreateFunction(Of String, Long, String)("right", Function(s, n) If(s Is Nothing, Nothing, s.Substring(s.Length - CInt(Math.Max(0, Math.Min(n, s.Length))))), True)
        ' A NULL argument gives 0 here, where SQL Server's CHARINDEX returns NULL. Only the
        ' two-argument form is registered, so a call that passes a start position fails.
        c.CreateFunction(Of String, String, Long)("charindex", Function(a, b) If(a Is Nothing OrElse b Is Nothing, 0L, CLng(b.IndexOf(a, StringComparison.OrdinalIgnoreCase) + 1)), True)
        Return c
    End Function

    ''' <summary>Creates the database file from the T-SQL schema script. A failed script leaves no file.</summary>
    Public Sub CreateFromSchema(script As String)
        Try
            Using conn = Open()
                Using cmd = conn.CreateCommand()
                    cmd.CommandText = "CREATE TABLE " & ColumnsTable & " (tbl TEXT NOT NULL, col TEXT NOT NULL, sqltype TEXT NOT NULL, is_identity INTEGER NOT NULL, ord INTEGER NOT NULL, PRIMARY KEY (tbl, col));" &
                                      "CREATE TABLE " & ProcsTable & " (name TEXT PRIMARY KEY, params TEXT NOT NULL, body TEXT NOT NULL);"
                    cmd.ExecuteNonQuery()
                End Using
                Dim ex As New Executor(Me, conn)
                Dim n = 0
                For Each batch In SqlText.SplitGo(script)
                    n += 1
                    For Each o In ex.RunBatch(batch, Nothing, Tds.TokDone)
                        If o.ErrorMessage IsNot Nothing Then
                            Throw New InvalidDataException("schema batch " & n & ": " & o.ErrorMessage)
                        End If
                    Next
                Next
            End Using
        Catch
            SqliteConnection.ClearAllPools()
            If File.Exists(FilePath) Then File.Delete(FilePath)
            Throw
        End Try
    End Sub

    ''' <summary>Reads the side tables into memory.</summary>
    Public Sub LoadCatalog(conn As SqliteConnection)
        SyncLock columns
            columns.Clear()
            procs.Clear()
            Using cmd = conn.CreateCommand()
                cmd.CommandText = "SELECT tbl, col, sqltype, is_identity FROM " & ColumnsTable & " ORDER BY tbl, ord"
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim cd As New ColumnDef With {.Table = r.GetString(0), .Name = r.GetString(1), .Type = SqlType.Parse(r.GetString(2)), .Identity = r.GetInt64(3) <> 0}
                        If Not columns.ContainsKey(cd.Table) Then columns(cd.Table) = New Dictionary(Of String, ColumnDef)(StringComparer.OrdinalIgnoreCase)
                        columns(cd.Table)(cd.Name) = cd
                    End While
                End Using
                cmd.CommandText = "SELECT name, params, body FROM " & ProcsTable
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim p = ParseProcParams(r.GetString(0), SqlText.Tokenize(r.GetString(1)))
                        p.Body = r.GetString(2)
                        procs(p.Name) = p
                    End While
                End Using
            End Using
        End SyncLock
    End Sub

    Public Function FindColumn(table As String, column As String) As ColumnDef
        SyncLock columns
            Dim t As Dictionary(Of String, ColumnDef) = Nothing
            If table Is Nothing OrElse Not columns.TryGetValue(table, t) Then Return Nothing
            Dim c As ColumnDef = Nothing
            If column IsNot Nothing AndAlso t.TryGetValue(column, c) Then Return c
            Return Nothing
        End SyncLock
    End Function

    Public Function TableColumns(table As String) As List(Of ColumnDef)
        SyncLock columns
            Dim t As Dictionary(Of String, ColumnDef) = Nothing
            If table Is Nothing OrElse Not columns.TryGetValue(table, t) Then Return Nothing
            Return t.Values.ToList()
        End SyncLock
    End Function

    Public Function FindProc(name As String) As ProcDef
        SyncLock columns
            Dim p As ProcDef = Nothing
            If procs.TryGetValue(name, p) Then Return p
            Return Nothing
        End SyncLock
    End Function

    ''' <summary>Parameter list of CREATE PROCEDURE: @name type [= default] [OUTPUT], ...</summary>
    Public Shared Function ParseProcParams(name As String, toks As List(Of Tok)) As ProcDef
        Dim def As New ProcDef With {.Name = name}
        Dim s = SqlText.Sig(toks)
        If s.Count > 0 AndAlso s(0).IsOp("(") AndAlso s(s.Count - 1).IsOp(")") Then s = s.GetRange(1, s.Count - 2)
        Dim parts As New List(Of List(Of Tok))
        Dim cur As New List(Of Tok)
        Dim depth = 0
        For Each t In s
            If t.IsOp("(") Then depth += 1
            If t.IsOp(")") Then depth -= 1
            If t.IsOp(",") AndAlso depth = 0 Then
                parts.Add(cur)
                cur = New List(Of Tok)
            Else
                cur.Add(t)
            End If
        Next
        If cur.Count > 0 Then parts.Add(cur)
        For Each p In parts
            If p.Count = 0 OrElse p(0).Kind <> TokKind.Param Then Throw New SqlError("Incorrect syntax in the parameters of procedure '" & name & "'.", 102)
            Dim pp As New ProcParam With {.Name = p(0).Text.ToLowerInvariant(), .Declared = p(0).Text}
            Dim i = 1
            If i < p.Count AndAlso p(i).Kw = "as" Then i += 1
            Dim typeText As New System.Text.StringBuilder
            While i < p.Count AndAlso Not p(i).IsOp("=") AndAlso p(i).Kw <> "output" AndAlso p(i).Kw <> "out" AndAlso p(i).Kw <> "readonly"
                typeText.Append(p(i).Text)
                i += 1
            End While
            pp.Type = SqlType.Parse(typeText.ToString())
            If i < p.Count AndAlso p(i).IsOp("=") Then
                Dim j = i + 1
                Dim dflt As New List(Of Tok)
                While j < p.Count AndAlso p(j).Kw <> "output" AndAlso p(j).Kw <> "out" AndAlso p(j).Kw <> "readonly"
                    dflt.Add(p(j))
                    j += 1
                End While
                pp.DefaultSql = SqlText.Translate(dflt)
            End If
            def.Params.Add(pp)
        Next
        Return def
    End Function
End Class
