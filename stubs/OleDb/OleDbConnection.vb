' Stands in for System.Data.OleDb.OleDbConnection and the OLE DB providers PCLASSB001pub names: Microsoft Jet 4.0
' (an Access .mdb, here an SQLite file, see JetDatabase.vb) and SQLOLEDB (SQL Server, handed to
' System.Data.SqlClient). Mono has no OLE DB; declared in PCLASSB001pub's own sources, this class takes the place of Mono's.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.IO

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' A connection string as the code writes it: Provider=Microsoft.Jet.OLEDB.4.0;Data Source='x.mdb';…
    ''' or Provider=SQLOLEDB;Data Source='server';User Id=…;Password=…;Initial Catalog=…. Open picks the
    ''' engine by the provider. The Jet database password is accepted and not checked (the file is not encrypted).
    ''' </summary>
    Public NotInheritable Class OleDbConnection
        Inherits DbConnection
        Implements ICloneable

        Private _connectionString As String = ""
        Private _state As ConnectionState = ConnectionState.Closed
        Private _backend As OleDbBackend

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>
        ''' Any text is accepted here and only parsed at Open or by the property getters, while the
        ''' real setter throws ArgumentException at once on a malformed string.
        ''' </summary>
        Public Overrides Property ConnectionString As String
            Get
                Return _connectionString
            End Get
            Set(value As String)
                If _state <> ConnectionState.Closed Then
                    Throw New InvalidOperationException("Not allowed to change the 'ConnectionString' property. The connection's current state is open.")
                End If
                _connectionString = If(value, "")
            End Set
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return _state
            End Get
        End Property

        Public ReadOnly Property Provider As String
            Get
                Return Setting("Provider")
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return Setting("Data Source")
            End Get
        End Property

        ''' <summary>
        ''' Always read from the connection string, open or not; the real property reports the
        ''' server's current database once the connection is open.
        ''' </summary>
        Public Overrides ReadOnly Property Database As String
            Get
                Return Setting("Initial Catalog")
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                If _backend Is Nothing Then Throw New InvalidOperationException("Invalid operation. The connection is closed.")
                Return _backend.ServerVersion
            End Get
        End Property

        Public Overrides Sub Open()
            If _state <> ConnectionState.Closed Then
                Throw New InvalidOperationException("The connection was not closed. The connection's current state is open.")
            End If
            Dim b As OleDbBackend = CreateBackend(ParseSettings(_connectionString))
            b.Open()
            _backend = b
            _state = ConnectionState.Open
        End Sub

        Public Overrides Sub Close()
            If _backend IsNot Nothing Then
                _backend.Close()
                _backend = Nothing
            End If
            _state = ConnectionState.Closed
        End Sub

        ''' <summary>
        ''' The real connection switches the database of an open connection; here every call throws.
        ''' </summary>
        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException("ChangeDatabase is not supported by this OLE DB stand-in.")
        End Sub

        ''' <summary>
        ''' Transactions are refused for either engine, so BeginTransaction always throws
        ''' NotSupportedException, where the real connection starts a local transaction.
        ''' </summary>
        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Throw New NotSupportedException("Transactions are not supported by this OLE DB stand-in.")
        End Function

        Public Shadows Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return CreateCommand()
        End Function

        Public Function Clone() As Object Implements ICloneable.Clone
            Return New OleDbConnection(_connectionString)
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' From the finalizer (disposing False) nothing is touched: the engine's own objects finalize themselves.
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>The engine of the open connection; Nothing while closed.</summary>
        Friend ReadOnly Property Backend As OleDbBackend
            Get
                Return _backend
            End Get
        End Property

        ''' <summary>
        ''' A malformed string yields "" here instead of an exception.
        ''' </summary>
        Private Function Setting(ByVal key As String) As String
            Try
                Dim b As DbConnectionStringBuilder = ParseSettings(_connectionString)
                If b.ContainsKey(key) Then Return CStr(b(key))
            Catch ex As ArgumentException
            End Try
            Return ""
        End Function

        Private Shared Function ParseSettings(ByVal s As String) As DbConnectionStringBuilder
            Dim b As New DbConnectionStringBuilder()
            b.ConnectionString = s
            Return b
        End Function

        Private Shared Function Value(ByVal b As DbConnectionStringBuilder, ParamArray keys() As String) As String
            For Each k As String In keys
                If b.ContainsKey(k) Then Return CStr(b(k))
            Next
            Return ""
        End Function

        Private Shared Function CreateBackend(ByVal b As DbConnectionStringBuilder) As OleDbBackend
            Dim strProvider As String = Value(b, "Provider").Trim()
            If strProvider = "" Then
                Throw New ArgumentException("An OLE DB Provider was not specified in the ConnectionString.  An example would be, 'Provider=SQLOLEDB;'.")
            End If
            Dim p As String = strProvider.ToLowerInvariant()
            If p.StartsWith("microsoft.jet.oledb") OrElse p.StartsWith("microsoft.ace.oledb") Then
                Dim strFile As String = Value(b, "Data Source")
                If strFile = "" Then Throw New OleDbException("No database file was named (Data Source).", Nothing)
                If Path.DirectorySeparatorChar = "/"c Then strFile = strFile.Replace("\"c, "/"c)
                ' A relative name is taken against the current directory, as Jet does.
                Return New JetDatabase(Path.GetFullPath(strFile))
            End If
            If p = "sqloledb" OrElse p.StartsWith("sqloledb.") OrElse p.StartsWith("sqlncli") OrElse p.StartsWith("msoledbsql") Then
                Dim s As New SqlConnectionStringBuilder()
                s.DataSource = Value(b, "Data Source", "Server", "Address")
                Dim strCatalog As String = Value(b, "Initial Catalog", "Database")
                If strCatalog <> "" Then s.InitialCatalog = strCatalog
                Dim strSspi As String = Value(b, "Integrated Security", "Trusted_Connection").ToLowerInvariant()
                If strSspi = "sspi" OrElse strSspi = "true" OrElse strSspi = "yes" Then
                    s.IntegratedSecurity = True
                Else
                    s.UserID = Value(b, "User ID", "User Id", "UID")
                    s.Password = Value(b, "Password", "PWD")
                End If
                Dim strTimeout As String = Value(b, "Connect Timeout", "Connection Timeout")
                Dim iTimeout As Integer
                If Integer.TryParse(strTimeout, iTimeout) Then s.ConnectTimeout = iTimeout
                Return New SqlServerBackend(s.ConnectionString)
            End If
            Throw New InvalidOperationException("The '" & strProvider & "' provider is not registered on the local machine.")
        End Function
    End Class

End Namespace
