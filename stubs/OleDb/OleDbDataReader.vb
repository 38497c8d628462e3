' Stands in for System.Data.OleDb.OleDbDataReader: the rows of one statement, already read from the engine and
' typed (see JetDatabase.vb), handed out forward-only.
Imports System.Collections
Imports System.Data.Common

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbDataReader
        Inherits DbDataReader

        Private ReadOnly _result As OleDbResult
        Private ReadOnly _closeConnection As OleDbConnection
        Private _row As Integer = -1
        Private _closed As Boolean

        Friend Sub New(ByVal result As OleDbResult, ByVal closeConnection As OleDbConnection)
            _result = result
            _closeConnection = closeConnection
        End Sub

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return _result.Names.Length
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return _result.Rows.Count > 0
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return _closed
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return _result.RecordsAffected
            End Get
        End Property

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return 0
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Overrides Function Read() As Boolean
            If _closed Then Throw New InvalidOperationException("Invalid attempt to call Read when reader is closed.")
            If _row < _result.Rows.Count Then _row += 1
            Return _row < _result.Rows.Count
        End Function

        ''' <summary>
        ''' Only one result is ever held, so this returns False even for a batch of statements,
        ''' where the real reader moves on to the next result set.
        ''' </summary>
        Public Overrides Function NextResult() As Boolean
            _row = _result.Rows.Count
            Return False
        End Function

        Public Overrides Sub Close()
            If _closed Then Return
            _closed = True
            If _closeConnection IsNot Nothing Then _closeConnection.Close()
        End Sub

        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return _result.Names(ordinal)
        End Function

        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            For i As Integer = 0 To _result.Names.Length - 1
                If _result.Names(i) = name Then Return i
            Next
            For i As Integer = 0 To _result.Names.Length - 1
                If String.Equals(_result.Names(i), name, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Throw New IndexOutOfRangeException(name)
        End Function

        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Return _result.Types(ordinal)
        End Function

        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            Return _result.TypeNames(ordinal)
        End Function

        ''' <summary>
        ''' Closing the reader does not stop values from being read here, while the real reader
        ''' throws InvalidOperationException after Close.
        ''' </summary>
        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            If _row < 0 OrElse _row >= _result.Rows.Count Then
                Throw New InvalidOperationException("No data exists for the row/column.")
            End If
            Return _result.Rows(_row)(ordinal)
        End Function

        Public Overrides Function GetValues(ByVal values() As Object) As Integer
            Dim n As Integer = Math.Min(values.Length, FieldCount)
            For i As Integer = 0 To n - 1
                values(i) = GetValue(i)
            Next
            Return n
        End Function

        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return TypeOf GetValue(ordinal) Is DBNull
        End Function

        ''' <summary>
        ''' The typed getters convert with CType rather than cast, so for example a Long, a Decimal
        ''' or a numeric string comes back as Integer from GetInt32, where the real reader throws
        ''' InvalidCastException unless the stored type matches.
        ''' </summary>
        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return CType(GetValue(ordinal), Boolean)
        End Function

        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return CType(GetValue(ordinal), Byte)
        End Function

        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Dim data() As Byte = CType(GetValue(ordinal), Byte())
            If buffer Is Nothing Then Return data.Length
            Dim n As Integer = CInt(Math.Max(0, Math.Min(length, data.Length - dataOffset)))
            Array.Copy(data, dataOffset, buffer, bufferOffset, n)
            Return n
        End Function

        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return CStr(GetValue(ordinal))(0)
        End Function

        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Char, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Dim data As String = CStr(GetValue(ordinal))
            If buffer Is Nothing Then Return data.Length
            Dim n As Integer = CInt(Math.Max(0, Math.Min(length, data.Length - dataOffset)))
            data.CopyTo(CInt(dataOffset), buffer, bufferOffset, n)
            Return n
        End Function

        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As DateTime
            Return CType(GetValue(ordinal), DateTime)
        End Function

        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return CType(GetValue(ordinal), Decimal)
        End Function

        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return CType(GetValue(ordinal), Double)
        End Function

        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return CType(GetValue(ordinal), Single)
        End Function

        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Return CType(GetValue(ordinal), Guid)
        End Function

        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return CType(GetValue(ordinal), Short)
        End Function

        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return CType(GetValue(ordinal), Integer)
        End Function

        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return CType(GetValue(ordinal), Long)
        End Function

        ''' <summary>
        ''' CStr also turns numbers and dates into text, where the real GetString throws
        ''' InvalidCastException for a value that is not a string.
        ''' </summary>
        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return CStr(GetValue(ordinal))
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function

        ''' <summary>One row per column: name, ordinal, .NET type and provider type name, as FillSchema reads them.</summary>
        Public Overrides Function GetSchemaTable() As DataTable
            Dim t As New DataTable("SchemaTable")
            t.Columns.Add("ColumnName", GetType(String))
            t.Columns.Add("ColumnOrdinal", GetType(Integer))
            t.Columns.Add("ColumnSize", GetType(Integer))
            t.Columns.Add("NumericPrecision", GetType(Short))
            t.Columns.Add("NumericScale", GetType(Short))
            t.Columns.Add("DataType", GetType(Type))
            t.Columns.Add("ProviderType", GetType(Integer))
            t.Columns.Add("IsLong", GetType(Boolean))
            t.Columns.Add("AllowDBNull", GetType(Boolean))
            t.Columns.Add("IsReadOnly", GetType(Boolean))
            t.Columns.Add("IsUnique", GetType(Boolean))
            t.Columns.Add("IsKey", GetType(Boolean))
            t.Columns.Add("IsAutoIncrement", GetType(Boolean))
            t.Columns.Add("BaseSchemaName", GetType(String))
            t.Columns.Add("BaseCatalogName", GetType(String))
            t.Columns.Add("BaseTableName", GetType(String))
            t.Columns.Add("BaseColumnName", GetType(String))
            t.Columns.Add("DataTypeName", GetType(String))
            For i As Integer = 0 To FieldCount - 1
                t.Rows.Add(_result.Names(i), i, -1, DBNull.Value, DBNull.Value, _result.Types(i), DBNull.Value, False, True, False,
                           False, False, False, DBNull.Value, DBNull.Value, DBNull.Value, _result.Names(i), _result.TypeNames(i))
            Next
            Return t
        End Function
    End Class

End Namespace
