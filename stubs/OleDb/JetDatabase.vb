' Stands in for the Microsoft Jet 4.0 database engine (Provider=Microsoft.Jet.OLEDB.4.0, an Access .mdb): the
' database is an SQLite file at the Data Source path, reached through Mono.Data.Sqlite (Debian's
' libmono-sqlite4.0-cil). Statements run for real after JetSql's translation; results are typed from the
' types the schema declares, dates are kept as 'yyyy-MM-dd HH:mm:ss' text, and Jet's CDate and Now are
' there as SQL functions.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend NotInheritable Class JetDatabase
        Inherits OleDbBackend
        Implements IJetSchema

        Private ReadOnly _file As String
        Private _cn As SqliteConnection
        Private _tables As Dictionary(Of String, List(Of KeyValuePair(Of String, String)))

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(JetCDateFunction))
            SqliteFunction.RegisterFunction(GetType(JetNowFunction))
        End Sub

        Public Sub New(ByVal file As String)
            _file = file
        End Sub

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return "04.00.0000"
            End Get
        End Property

        Public Overrides Sub Open()
            ' SQLite would make an empty database; Jet reports the missing file.
            If Not File.Exists(_file) Then Throw New OleDbException("Could not find file '" & _file & "'.", Nothing)
            Dim b As New SqliteConnectionStringBuilder()
            b.DataSource = _file
            Dim cn As New SqliteConnection(b.ConnectionString)
            Try
                cn.Open()
            Catch ex As SqliteException
                cn.Dispose()
                Throw New OleDbException(ex.Message, ex)
            End Try
            _cn = cn
        End Sub

        Public Overrides Sub Close()
            If _cn IsNot Nothing Then
                _cn.Close()
                _cn.Dispose()
                _cn = Nothing
            End If
        End Sub

        Public Overrides Function Execute(ByVal sql As String, ByVal parameters As OleDbParameterCollection, ByVal wantRows As Boolean) As OleDbResult
            Dim r As New OleDbResult
            Dim st As JetStatement
            Try
                st = JetSql.Translate(sql, Me)
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
            If st.Text Is Nothing Then
                r.RecordsAffected = 0
                Return r
            End If
            Try
                Using cmd As SqliteCommand = _cn.CreateCommand()
                    cmd.CommandText = st.Text
                    For Each p As OleDbParameter In parameters
                        cmd.Parameters.Add(New SqliteParameter With {.Value = ToStored(p.Value)})
                    Next
                    If Not wantRows Then
                        r.RecordsAffected = cmd.ExecuteNonQuery()
                    Else
                        Using rd As SqliteDataReader = cmd.ExecuteReader()
                            ReadAll(rd, st, r)
                        End Using
                    End If
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            Finally
                If st.IsDdl Then _tables = Nothing
            End Try
            Return r
        End Function

        ''' <summary>A parameter's value as the database keeps it.</summary>
        Private Shared Function ToStored(ByVal v As Object) As Object
            If v Is Nothing Then Return DBNull.Value
            ' A date goes in as text, whereas Jet keeps a Date/Time value as a double-precision
            ' day count.
            If TypeOf v Is DateTime Then Return JetTypes.Iso(CDate(v))
            ' True is stored as 1, whereas Jet keeps a true Yes/No value as -1.
            If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
            If TypeOf v Is Decimal Then Return CDec(v).ToString(CultureInfo.InvariantCulture)
            Return v
        End Function

        Private Sub ReadAll(ByVal rd As SqliteDataReader, ByVal st As JetStatement, ByVal r As OleDbResult)
            Dim n As Integer = rd.FieldCount
            Dim declared(n - 1) As String
            Dim textFirst(n - 1) As Boolean
            ReDim r.Names(n - 1), r.Types(n - 1), r.TypeNames(n - 1)
            For i As Integer = 0 To n - 1
                r.Names(i) = rd.GetName(i)
                declared(i) = rd.GetDataTypeName(i)
                Dim t As Type = JetTypes.OfDeclared(declared(i))
                textFirst(i) = t Is GetType(String) OrElse t Is GetType(DateTime) OrElse t Is GetType(Guid)
            Next
            While rd.Read()
                Dim row(n - 1) As Object
                For i As Integer = 0 To n - 1
                    row(i) = ReadStored(rd, i, textFirst(i))
                Next
                r.Rows.Add(row)
            End While
            r.RecordsAffected = rd.RecordsAffected
            For i As Integer = 0 To n - 1
                Dim t As Type = JetTypes.OfDeclared(declared(i))
                If t Is Nothing Then t = JetSql.ExpressionType(st, r.Names(i), Me)
                If t Is Nothing Then t = JetTypes.OfValues(r.Rows, i)
                r.Types(i) = t
                r.TypeNames(i) = If(String.IsNullOrEmpty(declared(i)), t.Name, declared(i))
                For Each row As Object() In r.Rows
                    row(i) = JetTypes.ConvertTo(row(i), t)
                Next
            Next
        End Sub

        ''' <summary>
        ''' A value as SQLite stores it: Int64 (integer), Double (real), String (text). Mono.Data.Sqlite's own
        ''' GetValue is not used: it reads decimal columns through Double, losing digits of 18-digit IDs.
        ''' Each getter accepts only its own storage class; the likely one for the column is tried first.
        ''' </summary>
        Private Shared Function ReadStored(ByVal rd As SqliteDataReader, ByVal i As Integer, ByVal textFirst As Boolean) As Object
            If rd.IsDBNull(i) Then Return DBNull.Value
            If textFirst Then
                Try
                    Return rd.GetString(i)
                Catch ex As InvalidCastException
                End Try
            End If
            Try
                Return rd.GetInt64(i)
            Catch ex As InvalidCastException
            End Try
            Try
                Return rd.GetDouble(i)
            Catch ex As InvalidCastException
            End Try
            Try
                Return rd.GetString(i)
            Catch ex As InvalidCastException
            End Try
            Try
                Return rd.GetValue(i)
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
                Return DBNull.Value
            End Try
        End Function

        Private Sub LoadTables()
            If _tables IsNot Nothing Then Return
            Dim tables As New Dictionary(Of String, List(Of KeyValuePair(Of String, String)))(StringComparer.OrdinalIgnoreCase)
            Dim names As New List(Of String)
            Using cmd As SqliteCommand = _cn.CreateCommand()
                cmd.CommandText = "select name from sqlite_master where type in ('table','view')"
                Using rd As SqliteDataReader = cmd.ExecuteReader()
                    While rd.Read()
                        names.Add(rd.GetString(0))
                    End While
                End Using
                For Each strName As String In names
                    Dim cols As New List(Of KeyValuePair(Of String, String))
                    cmd.CommandText = "pragma table_info(""" & strName.Replace("""", """""") & """)"
                    Using rd As SqliteDataReader = cmd.ExecuteReader()
                        While rd.Read()
                            cols.Add(New KeyValuePair(Of String, String)(Convert.ToString(rd.GetValue(1)), Convert.ToString(rd.GetValue(2))))
                        End While
                    End Using
                    tables(strName) = cols
                Next
            End Using
            _tables = tables
        End Sub

        Public Function HasTable(ByVal table As String) As Boolean Implements IJetSchema.HasTable
            LoadTables()
            Return _tables.ContainsKey(table)
        End Function

        Public Function Columns(ByVal table As String) As List(Of KeyValuePair(Of String, String)) Implements IJetSchema.Columns
            LoadTables()
            Dim cols As List(Of KeyValuePair(Of String, String)) = Nothing
            _tables.TryGetValue(table, cols)
            Return cols
        End Function
    End Class

    ''' <summary>Jet's CDate(x): date text (in the current culture's form, too) or a day number, as a date.</summary>
    <SqliteFunction(Name:="cdate", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetCDateFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Dim v As Object = args(0)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
            Dim d As Object = JetTypes.ConvertTo(If(TypeOf v Is String, v, Convert.ToDouble(v, CultureInfo.InvariantCulture)), GetType(DateTime))
            If TypeOf d Is DBNull Then Return DBNull.Value
            Return JetTypes.Iso(CDate(d))
        End Function
    End Class

    ''' <summary>Jet's Now(): the local date and time.</summary>
    <SqliteFunction(Name:="now", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetNowFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return JetTypes.Iso(DateTime.Now)
        End Function
    End Class

End Namespace
