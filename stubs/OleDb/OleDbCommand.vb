' Stands in for System.Data.OleDb.OleDbCommand: one statement run on the engine of its OleDbConnection (Jet over
' SQLite, or SQL Server). Unlike Mono's, it holds nothing native, so its finalizer does no harm.
Imports System.Data.Common

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbCommand
        Inherits DbCommand
        Implements ICloneable

        Private _commandText As String = ""
        Private _connection As OleDbConnection
        Private _commandTimeout As Integer = 30
        Private _commandType As CommandType = CommandType.Text
        Private _designTimeVisible As Boolean = True
        Private _updatedRowSource As UpdateRowSource = UpdateRowSource.Both
        Private _transaction As DbTransaction
        Private ReadOnly _parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String)
            CommandText = cmdText
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            _connection = connection
        End Sub

        Public Overrides Property CommandText As String
            Get
                Return _commandText
            End Get
            Set(value As String)
                _commandText = If(value, "")
            End Set
        End Property

        Public Overrides Property CommandTimeout As Integer
            Get
                Return _commandTimeout
            End Get
            Set(value As Integer)
                _commandTimeout = value
            End Set
        End Property

        Public Overrides Property CommandType As CommandType
            Get
                Return _commandType
            End Get
            Set(value As CommandType)
                _commandType = value
            End Set
        End Property

        Public Overrides Property DesignTimeVisible As Boolean
            Get
                Return _designTimeVisible
            End Get
            Set(value As Boolean)
                _designTimeVisible = value
            End Set
        End Property

        Public Overrides Property UpdatedRowSource As UpdateRowSource
            Get
                Return _updatedRowSource
            End Get
            Set(value As UpdateRowSource)
                _updatedRowSource = value
            End Set
        End Property

        Public Shadows Property Connection As OleDbConnection
            Get
                Return _connection
            End Get
            Set(value As OleDbConnection)
                _connection = value
            End Set
        End Property

        Protected Overrides Property DbConnection As Global.System.Data.Common.DbConnection
            Get
                Return _connection
            End Get
            Set(value As Global.System.Data.Common.DbConnection)
                _connection = CType(value, OleDbConnection)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return _parameters
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As Global.System.Data.Common.DbParameterCollection
            Get
                Return _parameters
            End Get
        End Property

        Protected Overrides Property DbTransaction As Global.System.Data.Common.DbTransaction
            Get
                Return _transaction
            End Get
            Set(value As Global.System.Data.Common.DbTransaction)
                _transaction = value
            End Set
        End Property

        Public Shadows Function CreateParameter() As OleDbParameter
            Return New OleDbParameter()
        End Function

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return CreateParameter()
        End Function

        ''' <summary>
        ''' Cancel does nothing here, while the real command asks the provider to cancel a running
        ''' statement.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub

        ''' <summary>
        ''' Prepare does nothing here, not even check the connection, while the real Prepare throws
        ''' InvalidOperationException when the connection is not set or not open.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        ''' <summary>
        ''' The result comes back from the engine fully read before anything is returned; no rows
        ''' are streamed from the database as they would be by the real OLE DB provider.
        ''' </summary>
        Public Overrides Function ExecuteNonQuery() As Integer
            Return Run("ExecuteNonQuery", False).RecordsAffected
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Dim r As OleDbResult = Run("ExecuteScalar", True)
            If r.Rows.Count = 0 OrElse r.Names.Length = 0 Then Return Nothing
            Return r.Rows(0)(0)
        End Function

        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return ExecuteReader(CommandBehavior.Default)
        End Function

        ''' <summary>
        ''' CloseConnection is the only flag of behavior acted on; SchemaOnly, SingleRow, KeyInfo
        ''' and the rest are ignored, so every row is still fetched.
        ''' </summary>
        Public Shadows Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
            Dim r As OleDbResult = Run("ExecuteReader", True)
            Dim cn As OleDbConnection = If((behavior And CommandBehavior.CloseConnection) <> 0, _connection, Nothing)
            Return New OleDbDataReader(r, cn)
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Return ExecuteReader(behavior)
        End Function

        ''' <summary>
        ''' The copy carries text, connection, timeout, type and cloned parameters but not
        ''' Transaction, UpdatedRowSource or DesignTimeVisible, which the real Clone also copies.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Dim c As New OleDbCommand(_commandText, _connection)
            c.CommandTimeout = _commandTimeout
            c.CommandType = _commandType
            For Each p As OleDbParameter In _parameters
                c.Parameters.Add(CType(p.Clone(), OleDbParameter))
            Next
            Return c
        End Function

        Private Function Run(ByVal strMethod As String, ByVal wantRows As Boolean) As OleDbResult
            If _connection Is Nothing Then
                Throw New InvalidOperationException(strMethod & ": Connection property has not been initialized.")
            End If
            If _connection.State <> ConnectionState.Open OrElse _connection.Backend Is Nothing Then
                Throw New InvalidOperationException(strMethod & " requires an open and available Connection. The connection's current state is closed.")
            End If
            If _commandText.Trim() = "" Then
                Throw New InvalidOperationException(strMethod & ": CommandText property has not been initialized")
            End If
            Dim sql As String = _commandText
            If _commandType = CommandType.TableDirect Then
                sql = "select * from [" & _commandText & "]"
            ElseIf _commandType = CommandType.StoredProcedure Then
                sql = "exec " & _commandText
                For i As Integer = 0 To _parameters.Count - 1
                    sql &= If(i = 0, " ?", ", ?")
                Next
            End If
            Return _connection.Backend.Execute(sql, _parameters, wantRows)
        End Function
    End Class

End Namespace
