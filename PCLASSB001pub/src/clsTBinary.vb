Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text
Imports System.IO
Imports System.Math
Public Class clsTBinary
    ''' <summary>
    ''' The constructor sets nothing up, and the class has no fields, so every method works only
    ''' from its arguments and one instance can be reused for any number of calls.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' 序列化 二进制字节流
    ''' </summary>
    ''' <returns>二进制字节流</returns>
    Public Function Serialize(ByVal objectIn As Object) As Byte()
        'Serialize   the   Object   to   a   Byte   Array   
        Try
            ' BinaryFormatter writes the whole object graph into an in-memory stream, and ToArray
            ' copies out the bytes that were written. Any exception, such as a type in the graph
            ' that is not marked serializable, makes the function return Nothing instead of
            ' throwing, so callers have to check for Nothing.
            Dim Strm As New MemoryStream()
            Dim serializer As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            serializer.Serialize(Strm, objectIn)
            Return Strm.ToArray()
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' 反序列化 一个二进制流 为 一个数据集
    ''' </summary>
    ''' <param name="byteIn">二进制流</param>
    Public Function Deserialize(ByVal byteIn As Byte()) As Object

        'Deserialize   the   Byte   Array   back   into   the   Object   
        Try
            ' Reads back a byte array of the kind Serialize produces. The Binder is set before
            ' Deserialize, so every type named in the stream goes through
            ' DataSetBinder.BindToType. A rejected type throws, and the Catch turns that into
            ' Nothing, just as it does for a null or truncated array.
            Dim strm As New MemoryStream(byteIn)
            Dim serializer As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            serializer.Binder = New DataSetBinder
            Return serializer.Deserialize(strm)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' 只允许还原数据集、数据表(及其派生类)和它们序列化时所带的版本号
    ''' </summary>
    Private Class DataSetBinder
        Inherits System.Runtime.Serialization.SerializationBinder
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            ' The type is resolved from its assembly-qualified name, and Type.GetType gives
            ' Nothing when it cannot be found, which is rejected too. Only DataSet, DataTable,
            ' their subclasses and System.Version pass. For example, a stream that names
            ' System.Collections.Hashtable gets a SerializationException carrying that type name.
            Dim t As Type = Type.GetType(typeName & ", " & assemblyName)
            If t Is Nothing OrElse Not (GetType(DataSet).IsAssignableFrom(t) OrElse GetType(DataTable).IsAssignableFrom(t) OrElse t Is GetType(Version)) Then
                Throw New System.Runtime.Serialization.SerializationException(typeName)
            End If
            Return t
        End Function
    End Class
    ''' <summary>
    ''' DataSet2Bin and Bin2DataSet only forward to Serialize and Deserialize. The result of
    ''' Bin2DataSet is typed Object, but it can only be an object that the binder admits, or
    ''' Nothing.
    ''' </summary>
    Public Function DataSet2Bin(ByVal datasetIn As Object) As Byte()
        Return Serialize(datasetIn)
    End Function
    Public Function Bin2DataSet(ByVal byteIn As Byte()) As Object
        Return Deserialize(byteIn)
    End Function
    ''' <summary>
    ''' Writes each row of the first table as a fixed-width binary record, with no header and no
    ''' separators, and recreates the file on each call. The fields go in key order 0 to Count-1 of
    ''' hasFields, which gives the column name for each position; hasFieldsLen gives the byte width
    ''' under the same key. GetBinFileToDataset needs the same two tables to read the file back.
    ''' </summary>
    Function GetDatasetToBinFile(ByVal strFileName As String, ByVal dsIn As DataSet, ByVal hasFields As Hashtable, ByVal hasFieldsLen As Hashtable)
        Dim len, len1, s As Integer
        Dim val As Object
        Dim bytes As Byte()
        Dim b2 As Byte()
        Dim message As Char()
        Dim str As String
        Dim d As Date
        Dim blc As Boolean()
        ' encoder for strings, may be scurrent encoding or Unicode 
        Dim ec As UTF8Encoding = New UTF8Encoding
        Dim writer As New FileStream(strFileName, FileMode.Create)
        Dim dr As DataRow
        For i As Integer = 0 To dsIn.Tables(0).Rows.Count - 1
            dr = dsIn.Tables(0).Rows(i)
            For j As Integer = 0 To hasFields.Count - 1
                val = dr.Item(hasFields(j))
                If val.GetType Is Type.GetType("System.String") Then
                    str = CType(val, String)
                    ' A string is UTF-8 encoded into a zero-filled buffer of the configured width.
                    ' Longer text is cut at the byte limit, and shorter text is padded. For
                    ' example, "ab" with width 4 is written as the bytes 61 62 00 00.
                    Dim s0 As Byte() = New Byte(CInt(hasFieldsLen(j)) - 1) {}
                    bytes = ec.GetBytes(str)
                    Array.Copy(bytes, s0, Min(bytes.Length, s0.Length))
                    writer.Write(s0, 0, s0.Length)
                ElseIf val.GetType() Is Type.GetType("System.DateTime") Then
                    d = val
                    ' A date is stored as the 8-byte Double that ToOADate returns, whatever width
                    ' is configured, so the reader stays aligned only if that column's width is 8.
                    bytes = System.BitConverter.GetBytes(CType(d.ToOADate(), [Double]))
                    writer.Write(bytes, 0, bytes.Length)
                ElseIf val.GetType() Is Type.GetType("System.Decimal") Then
                    ' A decimal is converted to Double and written as 8 bytes, so it keeps only
                    ' what a Double can hold.
                    bytes = System.BitConverter.GetBytes(CType(val, [Double]))
                    writer.Write(bytes, 0, bytes.Length)
                ElseIf val Is DBNull.Value Then
                    ' A DBNull value writes a zero-filled block of the configured width. The
                    ' reader decodes that block as 0, an empty string or the OLE Automation base
                    ' date, not as null.
                    writer.Write(New Byte(CInt(hasFieldsLen(j)) - 1) {}, 0, hasFieldsLen(j))
                Else
                    ' BitConverter.GetBytes is picked at run time from the boxed type through late
                    ' binding. Only the first hasFieldsLen(j) bytes are written, in machine byte
                    ' order; for example, an Int32 with width 4 writes its four bytes.
                    b2 = System.BitConverter.GetBytes(val)
                    writer.Write(b2, 0, hasFieldsLen(j))
                End If
            Next
        Next
        writer.Close()
    End Function
    Function GetBinFileToDataset(ByVal strFileName As String, ByVal dsIn As DataSet, ByVal hasFields As Hashtable, ByVal hasFieldsLen As Hashtable) As DataSet
        Dim len, len1, s As Integer
        Dim val As Object
        ' One 101-byte scratch buffer serves every field that is not a string. The converters
        ' always read from offset 0, so each width must be 101 bytes or fewer.
        Dim bytes(100) As Byte
        Dim b2 As Byte()
        Dim message As Char()
        Dim str As String
        Dim d As Date
        Dim blc As Boolean()
        ' encoder for strings, may be scurrent encoding or Unicode 
        Dim ec As UTF8Encoding = New UTF8Encoding
        Dim reader As New FileStream(strFileName, FileMode.Open)
        Dim Len2 As Integer
        Dim dc As DataColumn
        Dim dr As DataRow
        ' One DataRow is built per record until the stream position reaches the file length. Each
        ' field is decoded by the DataType of the column in dsIn, not by what was written, so the
        ' schema, hasFields and hasFieldsLen must match the ones used when writing. The rows are
        ' appended to dsIn, and that same object is returned.
        Do While reader.Position < reader.Length
            dr = dsIn.Tables(0).NewRow
            For j As Integer = 0 To hasFields.Count - 1
                dc = dsIn.Tables(0).Columns.Item(hasFields(j))
                If dc.DataType.Name = "String" Then
                    ' A string field gets a fresh buffer of its exact width. The trailing NUL
                    ' padding added by the writer is trimmed off.
                    Dim cs(hasFieldsLen(j) - 1) As Byte
                    len = reader.Read(cs, 0, cs.Length)
                    val = ec.GetString(cs).TrimEnd(ChrW(0))
                ElseIf dc.DataType.Name = "DateTime" Then
                    len = reader.Read(bytes, 0, hasFieldsLen(j))
                    val = DateTime.FromOADate(System.BitConverter.ToDouble(bytes, 0))
                ElseIf dc.DataType.Name = "Decimal" Then
                    len = reader.Read(bytes, 0, hasFieldsLen(j))
                    val = CType(BitConverter.ToDouble(bytes, 0), Decimal)
                ElseIf dc.DataType.Name = "Int16" Then
                    len = reader.Read(bytes, 0, hasFieldsLen(j))
                    val = BitConverter.ToInt16(bytes, 0)
                ElseIf dc.DataType.Name = "Int32" Then
                    len = reader.Read(bytes, 0, hasFieldsLen(j))
                    val = BitConverter.ToInt32(bytes, 0)
                ElseIf dc.DataType.Name = "Int64" Then
                    len = reader.Read(bytes, 0, hasFieldsLen(j))
                    val = BitConverter.ToInt64(bytes, 0)
                ElseIf dc.DataType.Name = "Boolean" Then
                    len = reader.Read(bytes, 0, hasFieldsLen(j))
                    val = BitConverter.ToBoolean(bytes, 0)
                ElseIf dc.DataType.Name = "Double" Then
                    len = reader.Read(bytes, 0, hasFieldsLen(j))
                    val = BitConverter.ToDouble(bytes, 0)
                ElseIf dc.DataType.Name = "Single" Then
                    len = reader.Read(bytes, 0, hasFieldsLen(j))
                    val = BitConverter.ToSingle(bytes, 0)
                Else
                    ' A column type not listed here still consumes its width from the file, so the
                    ' fields after it stay aligned; the field itself is set to DBNull.
                    len = reader.Read(bytes, 0, hasFieldsLen(j))
                    val = DBNull.Value
                End If
                dr.Item(hasFields(j)) = val
            Next
            dsIn.Tables(0).Rows.Add(dr)
        Loop
        reader.Close()
        Return dsIn
    End Function
End Class
