' Stands in for Microsoft SQL Server: the SQL Server column types the stand-in reports, and the
' conversions between them and what SQLite stores.
Imports System.Globalization

Public Class SqlType
    ''' <summary>One of nvarchar, varbinary, int, bigint, smallint, tinyint, decimal, money, datetime, bit, float.</summary>
    Public Kind As String
    ''' <summary>nvarchar: characters, varbinary: bytes; -1 = max, 0 = not declared.</summary>
    Public Length As Integer
    Public Precision As Byte = 18
    Public Scale As Byte = 0
    ''' <summary>The type as the schema declared it, e.g. decimal(18,2).</summary>
    Public Declared As String

    Public Sub New(kind As String, Optional length As Integer = 0, Optional precision As Byte = 18, Optional scale As Byte = 0)
        Me.Kind = kind
        Me.Length = length
        Me.Precision = precision
        Me.Scale = scale
        Declared = kind
    End Sub

    Public ReadOnly Property IsString As Boolean
        Get
            Return Kind = "nvarchar"
        End Get
    End Property

    ''' <summary>Reads a declared T-SQL type such as nvarchar(50), decimal(18,2), money, datetime, varchar(max).</summary>
    Public Shared Function Parse(declared As String) As SqlType
        Dim d = declared.Trim().ToLowerInvariant().Replace(" ", "")
        Dim name = d, args As String() = {}
        Dim p = d.IndexOf("("c)
        If p >= 0 Then
            name = d.Substring(0, p)
            args = d.Substring(p + 1).TrimEnd(")"c).Split(","c)
        End If
        Dim arg0 = If(args.Length > 0, args(0), "")
        Dim len = 0
        If arg0 = "max" Then
            len = -1
        ElseIf arg0 <> "" Then
            Integer.TryParse(arg0, len)
        End If
        Dim t As SqlType
        Select Case name
            ' char, varchar and nchar all become nvarchar here, so their values come back as
            ' Unicode text, whereas SQL Server's char and varchar are non-Unicode types.
            Case "char", "varchar", "nchar", "nvarchar", "sysname"
                t = New SqlType("nvarchar", If(len = 0 AndAlso p < 0, 1, len))
                If name = "sysname" Then t.Length = 128
            Case "text", "ntext", "xml"
                t = New SqlType("nvarchar", -1)
            ' A uniqueidentifier is kept as 36-character text here, not as SQL Server's own GUID
            ' type.
            Case "uniqueidentifier"
                t = New SqlType("nvarchar", 36)
            ' A binary or varbinary declared without a length gets 8000 here, where SQL Server
            ' gives 1. A timestamp or rowversion is a plain varbinary here, not the 8-byte value
            ' SQL Server generates.
            Case "binary", "varbinary", "timestamp", "rowversion"
                t = New SqlType("varbinary", If(len = 0, 8000, len))
            Case "image"
                t = New SqlType("varbinary", -1)
            Case "int", "integer"
                t = New SqlType("int")
            Case "bigint"
                t = New SqlType("bigint")
            Case "smallint"
                t = New SqlType("smallint")
            Case "tinyint"
                t = New SqlType("tinyint")
            Case "decimal", "numeric", "dec"
                Dim prec As Integer = 18, sc As Integer = 0
                If args.Length > 0 Then Integer.TryParse(args(0), prec)
                If args.Length > 1 Then Integer.TryParse(args(1), sc)
                ' Precision is clamped to 1..38 and scale to the precision, where SQL Server
                ' rejects such declarations with an error.
                t = New SqlType("decimal", 0, CByte(Math.Min(38, Math.Max(1, prec))), CByte(Math.Min(prec, Math.Max(0, sc))))
            Case "money", "smallmoney"
                t = New SqlType("money", 0, 19, 4)
            ' date, time, datetime2 and datetimeoffset all collapse to datetime, so their extra
            ' precision, ranges and offset are not kept as SQL Server keeps them.
            Case "datetime", "smalldatetime", "date", "datetime2", "datetimeoffset", "time"
                t = New SqlType("datetime")
            Case "bit"
                t = New SqlType("bit")
            Case "float", "real", "double"
                t = New SqlType("float")
            ' Any unknown type name becomes nvarchar(4000), where SQL Server refuses the
            ' declaration.
            Case Else
                t = New SqlType("nvarchar", 4000)
        End Select
        t.Declared = declared.Trim()
        Return t
    End Function

    ''' <summary>The affinity-neutral name used in SQLite's own table definition.</summary>
    Public Function SqliteDeclaration() As String
        ' SQLite accepts the T-SQL names; only (max) is not a number it takes.
        Dim d = Declared.Trim()
        If d.ToLowerInvariant().Replace(" ", "").EndsWith("(max)") Then d = d.Substring(0, d.IndexOf("("c))
        Return d
    End Function

    ' ---------------- conversions ----------------

    Private Shared Function Fail(value As Object, target As String) As SqlError
        Return New SqlError("Conversion failed when converting the nvarchar value '" & Convert.ToString(value, CultureInfo.InvariantCulture) & "' to data type " & target & ".", 245)
    End Function

    ''' <summary>A text date/time as SQL Server reads it; Nothing when it is none.</summary>
    Public Shared Function ParseDate(s As String) As DateTime?
        Dim t = s.Trim()
        If t = "" Then Return New DateTime(1900, 1, 1)
        Dim d = SqlText.ParseDateLiteral(t)
        If d.HasValue Then Return d
        Dim r As DateTime
        ' The host culture and zh-CN decide how text is read here, whereas SQL Server reads date
        ' text by the session's DATEFORMAT and LANGUAGE settings.
        If DateTime.TryParse(t, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, r) Then Return r
        If DateTime.TryParse(t, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, r) Then Return r
        If DateTime.TryParse(t, CultureInfo.GetCultureInfo("zh-CN"), DateTimeStyles.AllowWhiteSpaces, r) Then Return r
        ' a time alone is a time on 1900-01-01
        If TimeSpan.TryParse(t, CultureInfo.InvariantCulture, Nothing) Then
            Return New DateTime(1900, 1, 1).Add(TimeSpan.Parse(t, CultureInfo.InvariantCulture))
        End If
        Return Nothing
    End Function

    Private Shared Function ToDecimal(v As Object, target As String) As Decimal
        Select Case True
            Case TypeOf v Is Long : Return CDec(DirectCast(v, Long))
            Case TypeOf v Is Double
                Dim dbl = DirectCast(v, Double)
                If Double.IsNaN(dbl) OrElse Double.IsInfinity(dbl) OrElse Math.Abs(dbl) > 7.9E+28 Then Throw New SqlError("Arithmetic overflow error converting float to data type numeric.", 8115)
                Return CDec(dbl)
            Case TypeOf v Is Decimal : Return DirectCast(v, Decimal)
            Case TypeOf v Is Boolean : Return If(DirectCast(v, Boolean), 1D, 0D)
            Case TypeOf v Is String
                Dim r As Decimal
                Dim s = DirectCast(v, String).Trim()
                If Decimal.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, r) Then Return r
                Throw New SqlError("Error converting data type nvarchar to " & target & ".", 8114)
            Case Else
                Throw Fail(v, target)
        End Select
    End Function

    ''' <summary>
    ''' What SQLite should store for a value written to a column of this type (sqlserver_conv
    ''' around the values of the INSERT and UPDATE statements the stand-in runs): datetimes as 'yyyy-MM-dd HH:mm:ss', bits as 0/1, numbers as numbers.
    ''' Text that SQL Server would refuse raises the same error here.
    ''' </summary>
    Public Shared Function ToStorage(kind As String, v As Object) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
        Select Case kind
            Case "datetime"
                Return SqlText.FormatDate(ToDateTime(v))
            Case "bit"
                Return If(ToBit(v), 1L, 0L)
            Case "int", "bigint", "smallint", "tinyint"
                Return ToInt64(v, kind)
            Case "decimal", "money", "float"
                If TypeOf v Is Long OrElse TypeOf v Is Double Then Return v
                If TypeOf v Is String AndAlso DirectCast(v, String).Trim() = "" AndAlso kind <> "decimal" Then Return 0L
                Dim dd = ToDecimal(v, If(kind = "decimal", "numeric", kind))
                If dd = Decimal.Truncate(dd) AndAlso Math.Abs(dd) < 9.2E+18D Then Return CLng(dd)
                Return CDbl(dd)
            Case Else
                Return v
        End Select
    End Function

    Public Shared Function ToDateTime(v As Object) As DateTime
        Select Case True
            Case TypeOf v Is DateTime : Return DirectCast(v, DateTime)
            Case TypeOf v Is String
                Dim d = ParseDate(DirectCast(v, String))
                If Not d.HasValue Then Throw New SqlError("Conversion failed when converting date and/or time from character string.", 241)
                Return d.Value
            Case TypeOf v Is Long : Return New DateTime(1900, 1, 1).AddDays(DirectCast(v, Long))
            Case TypeOf v Is Double : Return New DateTime(1900, 1, 1).AddDays(DirectCast(v, Double))
            Case Else : Throw Fail(v, "datetime")
        End Select
    End Function

    Public Shared Function ToBit(v As Object) As Boolean
        Select Case True
            Case TypeOf v Is Boolean : Return DirectCast(v, Boolean)
            Case TypeOf v Is Long : Return DirectCast(v, Long) <> 0
            Case TypeOf v Is Double : Return DirectCast(v, Double) <> 0
            Case TypeOf v Is String
                Dim s = DirectCast(v, String).Trim()
                If s.Equals("true", StringComparison.OrdinalIgnoreCase) Then Return True
                If s.Equals("false", StringComparison.OrdinalIgnoreCase) OrElse s = "" Then Return False
                Dim dd As Decimal
                If Decimal.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, dd) Then Return dd <> 0
                Throw Fail(v, "bit")
            Case Else : Throw Fail(v, "bit")
        End Select
    End Function

    Public Shared Function ToInt64(v As Object, target As String) As Long
        Select Case True
            Case TypeOf v Is Long : Return DirectCast(v, Long)
            Case TypeOf v Is Double : Return CLng(Math.Truncate(DirectCast(v, Double)))
            Case TypeOf v Is Decimal : Return CLng(Decimal.Truncate(DirectCast(v, Decimal)))
            Case TypeOf v Is Boolean : Return If(DirectCast(v, Boolean), 1L, 0L)
            Case TypeOf v Is String
                Dim s = DirectCast(v, String).Trim()
                If s = "" Then Return 0
                Dim r As Long
                If Long.TryParse(s, NumberStyles.Integer, CultureInfo.InvariantCulture, r) Then Return r
                Throw Fail(v, target)
            Case Else : Throw Fail(v, target)
        End Select
    End Function

    ''' <summary>The .NET value sent to the client for a stored value of a column of this type.</summary>
    Public Function FromStorage(v As Object) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
        Select Case Kind
            Case "nvarchar"
                If TypeOf v Is String Then Return v
                If TypeOf v Is Double Then Return DirectCast(v, Double).ToString("R", CultureInfo.InvariantCulture)
                If TypeOf v Is Byte() Then Return System.Text.Encoding.UTF8.GetString(DirectCast(v, Byte()))
                Return Convert.ToString(v, CultureInfo.InvariantCulture)
            Case "varbinary"
                If TypeOf v Is Byte() Then Return v
                Return System.Text.Encoding.UTF8.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture))
            Case "int"
                Dim l = ToInt64(v, "int")
                If l > Integer.MaxValue OrElse l < Integer.MinValue Then Throw New SqlError("Arithmetic overflow error converting expression to data type int.", 8115)
                Return CInt(l)
            Case "smallint"
                ' Out-of-range values are clamped to the smallint or tinyint limits, whereas SQL
                ' Server raises an arithmetic overflow error, as the int case above does.
                Return CShort(Math.Max(Short.MinValue, Math.Min(Short.MaxValue, ToInt64(v, "smallint"))))
            Case "tinyint"
                Return CByte(Math.Max(0, Math.Min(255, ToInt64(v, "tinyint"))))
            Case "bigint"
                Return ToInt64(v, "bigint")
            Case "decimal", "money"
                Return Math.Round(ToDecimal(v, If(Kind = "money", "money", "numeric")), Scale, MidpointRounding.AwayFromZero)
            Case "float"
                If TypeOf v Is Double Then Return v
                Return CDbl(ToDecimal(v, "float"))
            Case "datetime"
                Return ToDateTime(v)
            Case "bit"
                Return ToBit(v)
            Case Else
                Return v
        End Select
    End Function

    ''' <summary>A type for a result column with no declared type, from the values it holds.</summary>
    Public Shared Function Infer(values As IEnumerable(Of Object)) As SqlType
        Dim anyLong = False, anyDouble = False, anyText = False, anyBlob = False
        Dim small = True
        For Each v In values
            If v Is Nothing OrElse TypeOf v Is DBNull Then Continue For
            If TypeOf v Is Long Then
                anyLong = True
                Dim l = DirectCast(v, Long)
                If l > Integer.MaxValue OrElse l < Integer.MinValue Then small = False
            ElseIf TypeOf v Is Double Then
                anyDouble = True
            ElseIf TypeOf v Is Byte() Then
                anyBlob = True
            Else
                anyText = True
            End If
        Next
        If anyText OrElse (anyBlob AndAlso (anyLong OrElse anyDouble)) Then Return New SqlType("nvarchar", 4000)
        If anyBlob Then Return New SqlType("varbinary", 8000)
        If anyDouble Then Return New SqlType("float")
        If anyLong Then Return New SqlType(If(small, "int", "bigint"))
        Return Nothing
    End Function
End Class
