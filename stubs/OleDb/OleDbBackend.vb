' Stands in for the OLE DB provider layer under System.Data.OleDb: the engine an OleDbConnection opens (Jet over
' SQLite, see JetDatabase.vb; SQLOLEDB over System.Data.SqlClient, below) and the rows a statement gives back.
Imports System.Collections.Generic
Imports System.Data.SqlClient

Namespace Global.System.Data.OleDb

    ''' <summary>What one engine does for a connection and its commands.</summary>
    Friend MustInherit Class OleDbBackend
        Public MustOverride ReadOnly Property ServerVersion As String
        Public MustOverride Sub Open()
        Public MustOverride Sub Close()

        ''' <summary>
        ''' Runs one statement. With wantRows the rows come back typed (OleDbResult.Types); without, only
        ''' RecordsAffected is set.
        ''' </summary>
        Public MustOverride Function Execute(ByVal sql As String, ByVal parameters As OleDbParameterCollection, ByVal wantRows As Boolean) As OleDbResult
    End Class

    ''' <summary>A statement's result, read to the end: column names, .NET types, provider type names and rows.</summary>
    Friend NotInheritable Class OleDbResult
        Public Names As String() = New String() {}
        Public Types As Type() = New Type() {}
        Public TypeNames As String() = New String() {}
        Public Rows As New List(Of Object())
        Public RecordsAffected As Integer = -1
    End Class

    ''' <summary>
    ''' Provider=SQLOLEDB: SQL Server through Mono's managed SqlClient, the statement sent as written; OLE DB's
    ''' positional ? markers become @p1, @p2, …. Errors come back as OleDbException, as from the real provider.
    ''' </summary>
    Friend NotInheritable Class SqlServerBackend
        Inherits OleDbBackend

        Private ReadOnly _connectionString As String
        Private _cn As SqlConnection

        Public Sub New(ByVal connectionString As String)
            _connectionString = connectionString
        End Sub

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return _cn.ServerVersion
            End Get
        End Property

        Public Overrides Sub Open()
            Dim cn As New SqlConnection(_connectionString)
            Try
                cn.Open()
            Catch ex As SqlException
                cn.Dispose()
                Throw New OleDbException(ex.Message, ex)
            End Try
            _cn = cn
        End Sub

        Public Overrides Sub Close()
            If _cn IsNot Nothing Then
                _cn.Dispose()
                _cn = Nothing
            End If
        End Sub

        Public Overrides Function Execute(ByVal sql As String, ByVal parameters As OleDbParameterCollection, ByVal wantRows As Boolean) As OleDbResult
            Dim r As New OleDbResult
            Using cmd As SqlCommand = _cn.CreateCommand()
                cmd.CommandText = JetSql.NumberMarkers(sql, "@p")
                Dim i As Integer = 0
                For Each p As OleDbParameter In parameters
                    i += 1
                    cmd.Parameters.AddWithValue("@p" & i, If(p.Value, DBNull.Value))
                Next
                Try
                    If Not wantRows Then
                        r.RecordsAffected = cmd.ExecuteNonQuery()
                        Return r
                    End If
                    Using rd As SqlDataReader = cmd.ExecuteReader()
                        Dim n As Integer = rd.FieldCount
                        ReDim r.Names(n - 1), r.Types(n - 1), r.TypeNames(n - 1)
                        For c As Integer = 0 To n - 1
                            r.Names(c) = rd.GetName(c)
                            r.Types(c) = rd.GetFieldType(c)
                            r.TypeNames(c) = rd.GetDataTypeName(c)
                        Next
                        While rd.Read()
                            Dim row(n - 1) As Object
                            rd.GetValues(row)
                            r.Rows.Add(row)
                        End While
                        r.RecordsAffected = rd.RecordsAffected
                    End Using
                Catch ex As SqlException
                    Throw New OleDbException(ex.Message, ex)
                End Try
            End Using
            Return r
        End Function
    End Class

End Namespace
