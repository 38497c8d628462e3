Imports System.Data
Imports System.IO
Imports PCLASS_B001.pub

''' <summary>
''' clsTXml and clsTBinary: DataSets kept as XML and binary files, XML read by node, an XSL transform. Files go to a
''' temporary folder.
''' </summary>
Public Class FileTests
    Implements IDisposable

    ''' <summary>
    ''' Ends with a slash so file names can be appended with &amp;, and sXmlPath gets a folder path
    ''' that ends in a separator.
    ''' </summary>
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "FileTests" & Guid.NewGuid().ToString("N")) & "/"

    Public Sub New()
        Directory.CreateDirectory(_folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(_folder, True)
    End Sub

    ''' <summary>
    ''' Two rows of a string, an Integer (one of them negative) and a DateTime, which the XML and
    ''' binary tests read back.
    ''' </summary>
    Private Shared Function Goods() As DataSet
        Dim ds As New DataSet("dsSpxx")
        Dim t As DataTable = ds.Tables.Add("商品信息")
        t.Columns.Add("商品条码", GetType(String))
        t.Columns.Add("数量", GetType(Integer))
        t.Columns.Add("操作时间", GetType(DateTime))
        t.Rows.Add("9900", 12, New DateTime(2026, 3, 4, 5, 6, 7))
        t.Rows.Add("9901", -3, New DateTime(2026, 1, 2))
        Return ds
    End Function

    <Fact>
    Public Sub XmlSavesTheDataSetToItsFolder()
        Dim x As New clsTXml
        x.sXmlPath = _folder
        ' An empty string means the save succeeded.
        Assert.Equal("", x.SaveDsXml(Goods(), "spxx.xml"))
        Dim ds As New DataSet
        ' Read back with DataSet.ReadXml directly, so the file is plain DataSet XML placed in the
        ' folder set in sXmlPath.
        ds.ReadXml(_folder & "spxx.xml")
        Assert.Equal("9901", ds.Tables("商品信息").Rows(1)("商品条码"))
    End Sub

    <Fact>
    Public Sub XmlGetDsXmlReadsWhatSaveDsXmlSaved()
        Dim x As New clsTXml
        x.sXmlPath = _folder
        Assert.Equal("", x.SaveDsXml(Goods(), "spxx.xml"))
        Assert.Equal("9900", x.GetDsXml("spxx.xml").Tables(0).Rows(0)("商品条码"))
        ' A view over the two saved rows.
        Assert.Equal(2, x.GetDataViewXml("spxx.xml").Count)
        ' A missing file gives Nothing.
        Assert.Null(x.GetDsXml("none.xml"))
    End Sub

    <Fact>
    Public Sub XmlReadNodeAndGetNodeListFindTheNodes()
        File.WriteAllText(_folder & "pos.xml", "<pos><printer><port>LPT1</port><width>32</width></printer></pos>")
        Dim x As New clsTXml
        Assert.Equal("LPT1", x.ReadNode(_folder & "pos.xml", "printer", "port"))
        ' The fourth argument comes back when the child node is absent.
        Assert.Equal("无", x.ReadNode(_folder & "pos.xml", "printer", "drawer", "无"))
        ' Two nodes match: port and width under printer.
        Assert.Equal(2, x.GetNodeList(_folder & "pos.xml", "pos", "printer", "*").Count)
    End Sub

    <Fact>
    Public Sub XmlSetTranformXmlWritesTheTransformedFile()
        ' WriteXml makes each row a 商品信息 element that the stylesheet loops over.
        Goods().WriteXml(_folder & "spxx.xml")
        File.WriteAllText(_folder & "list.xsl", "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform"">" &
            "<xsl:output method=""text""/><xsl:template match=""/""><xsl:for-each select=""//商品信息"">" &
            "<xsl:value-of select=""商品条码""/>;</xsl:for-each></xsl:template></xsl:stylesheet>")
        ' Folder, input, stylesheet and output names are given separately, and the output lands in
        ' the same folder.
        Assert.Equal("", New clsTXml().SetTranformXml(_folder, "spxx.xml", "list.xsl", "list.txt"))
        ' Text output: each barcode followed by a semicolon.
        Assert.Equal("9900;9901;", File.ReadAllText(_folder & "list.txt"))
    End Sub

    <Fact>
    Public Sub BinaryDataSetToBytesAndBack()
        Dim b As New clsTBinary
        ' A round trip through bytes keeps the values, including the negative quantity.
        Dim ds As DataSet = CType(b.Bin2DataSet(b.DataSet2Bin(Goods())), DataSet)
        Assert.Equal(-3, ds.Tables("商品信息").Rows(1)("数量"))
    End Sub

    <Fact>
    Public Sub BinaryFixedLengthFileHoldsTheRows()
        ' Field names and byte lengths are both keyed by column position.
        Dim fields As New Hashtable From {{0, "商品条码"}, {1, "数量"}, {2, "操作时间"}}
        ' 4 + 4 + 8 gives 16 bytes per row.
        Dim lengths As New Hashtable From {{0, 4}, {1, 4}, {2, 8}}
        Dim b As New clsTBinary
        b.GetDatasetToBinFile(_folder & "spxx.bin", Goods(), fields, lengths)
        ' Two rows of 16 bytes make 32, so the file has no header or separators.
        Assert.Equal(32, New FileInfo(_folder & "spxx.bin").Length)
        ' An empty set with the same schema, for the file's rows to be read into.
        Dim empty As DataSet = Goods()
        empty.Tables(0).Rows.Clear()
        Dim t As DataTable = b.GetBinFileToDataset(_folder & "spxx.bin", empty, fields, lengths).Tables(0)
        Assert.Equal(2, t.Rows.Count)
        Assert.Equal("9901", t.Rows(1)("商品条码"))
        Assert.Equal(12, t.Rows(0)("数量"))
        ' The DateTime comes back to the second from its eight bytes.
        Assert.Equal(New DateTime(2026, 3, 4, 5, 6, 7), t.Rows(0)("操作时间"))
    End Sub

    <Fact>
    Public Sub BinaryReadsBackDataSetsOnly()
        Dim b As New clsTBinary
        ' Serialize and Deserialize take any object, and a DataTable comes back as a DataTable.
        Assert.IsType(Of DataTable)(b.Deserialize(b.Serialize(Goods().Tables(0))))
        ' Bin2DataSet gives Nothing when the bytes hold something other than a DataSet.
        Assert.Null(b.Bin2DataSet(b.DataSet2Bin(New ArrayList From {"9900"})))
    End Sub

    ''' <summary>A table of these column types and rows, written to a fixed-length file with these field lengths and read back.</summary>
    Private Function BinFile(ByVal types() As Type, ByVal lengths() As Integer, ParamArray rows As Object()()) As DataTable
        ' The table lives inside a DataSet because both bin-file methods take a DataSet.
        Dim t As DataTable = New DataSet().Tables.Add("t")
        Dim fields As New Hashtable, fieldLengths As New Hashtable
        For j As Integer = 0 To types.Length - 1
            t.Columns.Add("c" & j, types(j))
            fields(j) = "c" & j
            fieldLengths(j) = lengths(j)
        Next
        For Each r As Object() In rows
            t.Rows.Add(r)
        Next
        Dim b As New clsTBinary
        b.GetDatasetToBinFile(_folder & "t.bin", t.DataSet, fields, fieldLengths)
        ' The rows are cleared so that whatever comes back was read from the file.
        t.Rows.Clear()
        Return b.GetBinFileToDataset(_folder & "t.bin", t.DataSet, fields, fieldLengths).Tables(0)
    End Function

    <Fact>
    Public Sub BinaryFileFillsAShortStringToItsField()
        ' "99" is shorter than its 4-byte field. It comes back without padding, and the next row's
        ' fields still line up.
        Dim t As DataTable = BinFile({GetType(String), GetType(Integer)}, {4, 4}, New Object() {"99", 5}, New Object() {"9901", 6})
        Assert.Equal(2, t.Rows.Count)
        Assert.Equal("99", t.Rows(0)(0))
        Assert.Equal(6, t.Rows(1)(1))
    End Sub

    <Fact>
    Public Sub BinaryFileKeepsChineseText()
        ' A 9-byte field holds the three characters, and they read back whole.
        Assert.Equal("矿泉水", BinFile({GetType(String)}, {9}, New Object() {"矿泉水"}).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub BinaryFileRewrittenHoldsOnlyTheNewRows()
        BinFile({GetType(Integer)}, {4}, New Object() {1}, New Object() {2})
        ' Writing one row to the same file replaces what was there instead of appending.
        Assert.Equal(1, BinFile({GetType(Integer)}, {4}, New Object() {3}).Rows.Count)
    End Sub

    <Fact>
    Public Sub BinaryFileWritesANullField()
        ' A null string and a null Integer in different rows, while the non-null fields next to
        ' them read back intact.
        Dim t As DataTable = BinFile({GetType(String), GetType(Integer)}, {4, 4}, New Object() {DBNull.Value, 7}, New Object() {"ab", DBNull.Value})
        Assert.Equal(7, t.Rows(0)(1))
        Assert.Equal("ab", t.Rows(1)(0))
    End Sub

    <Fact>
    Public Sub BinaryFileKeepsDecimals()
        ' A small and a large Decimal in an 8-byte field both come back exactly.
        Dim t As DataTable = BinFile({GetType(Decimal)}, {8}, New Object() {1.5D}, New Object() {123456789012.25D})
        Assert.Equal(1.5D, t.Rows(0)(0))
        Assert.Equal(123456789012.25D, t.Rows(1)(0))
    End Sub

    <Fact>
    Public Sub BinaryFileReadsADoubleField()
        ' A Double in 8 bytes followed by an Integer, which checks the offset after the Double.
        Dim t As DataTable = BinFile({GetType(Double), GetType(Integer)}, {8, 4}, New Object() {2.5, 7})
        Assert.Equal(2.5, t.Rows(0)(0))
        Assert.Equal(7, t.Rows(0)(1))
    End Sub
End Class
