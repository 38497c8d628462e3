Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text
Imports System.IO
Imports System.Math
Public Class clsTBinary
    Public Sub New()

    End Sub
    ''' <summary>
    ''' 序列化 二进制字节流
    ''' </summary>
    ''' <returns>二进制字节流</returns>
    Public Function Serialize(ByVal objectIn As Object) As Byte()
        'Serialize   the   Object   to   a   Byte   Array   
        Try
            Dim Strm As New MemoryStream()
            Dim serializer As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            serializer.Serialize(Strm, objectIn)
            Dim abytRet As Byte() = Strm.ToArray()
            Return abytRet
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
            Dim strm As New MemoryStream(byteIn)
            Dim serializer As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            Dim objRet As Object = serializer.Deserialize(strm)
            Return objRet
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Public Function DataSet2Bin(ByVal datasetIn As Object) As Byte()
        Return Serialize(datasetIn)
    End Function
    Public Function Bin2DataSet(ByVal byteIn As Byte()) As Object
        Return Deserialize(byteIn)
    End Function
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
        Dim writer As New FileStream(strFileName, FileMode.OpenOrCreate)
        Dim dr As DataRow
        For i As Integer = 0 To dsIn.Tables(0).Rows.Count - 1
            dr = dsIn.Tables(0).Rows(i)
            For j As Integer = 0 To hasFields.Count - 1
                val = dr.Item(hasFields(j))
                If val.GetType Is Type.GetType("System.String") Then
                    str = CType(val, String)
                    Dim s0 As Char() = New Char(CInt(hasFieldsLen(j))) {}
                    s0 = str.ToCharArray
                    For len1 = 0 To s0.Length - 1
                        bytes = System.BitConverter.GetBytes(CType(s0(len1), Char))
                        writer.Write(bytes, 0, 1)
                    Next
                ElseIf val.GetType() Is Type.GetType("System.DateTime") Then
                    d = val
                    bytes = System.BitConverter.GetBytes(CType(d.ToOADate(), [Double]))
                    writer.Write(bytes, 0, bytes.Length)
                Else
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
        Do While reader.Position < reader.Length
            dr = dsIn.Tables(0).NewRow
            For j As Integer = 0 To hasFields.Count - 1
                dc = dsIn.Tables(0).Columns.Item(hasFields(j))
                If dc.DataType.Name = "String" Then
                    Dim cs(hasFieldsLen(j) - 1) As Char
                    For s = 0 To CType(hasFieldsLen(j) - 1, Integer)
                        b2 = New Byte(1) {}
                        len = reader.Read(b2, 0, 1)
                        cs(s) = System.BitConverter.ToChar(b2, 0)
                    Next
                    val = String.Concat(New String() {New String(cs)})
                ElseIf dc.DataType.Name = "DateTime" Then
                    len = reader.Read(bytes, 0, hasFieldsLen(j))
                    val = DateTime.FromOADate(System.BitConverter.ToDouble(bytes, 0))
                ElseIf dc.DataType.Name = "Decimal" Then
                    len = reader.Read(bytes, 0, hasFieldsLen(j))
                    val = BitConverter.ToInt32(bytes, 0)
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
                Else
                End If
                dr.Item(hasFields(j)) = val
            Next
            dsIn.Tables(0).Rows.Add(dr)
        Loop
        reader.Close()
        Return dsIn
    End Function
End Class
