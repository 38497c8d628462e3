Imports System.Data
Imports System.IO
Imports PCLASS_B001.pub

''' <summary>
''' clsTXml and clsTBinary: DataSets kept as XML and binary files, XML read by node, an XSL transform. Files go to a
''' temporary folder.
''' </summary>
Public Class FileTests
    Implements IDisposable

    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "FileTests" & Guid.NewGuid().ToString("N")) & "/"

    Public Sub New()
        Directory.CreateDirectory(_folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(_folder, True)
    End Sub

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
        Assert.Equal("", x.SaveDsXml(Goods(), "spxx.xml"))
        Dim ds As New DataSet
        ds.ReadXml(_folder & "spxx.xml")
        Assert.Equal("9901", ds.Tables("商品信息").Rows(1)("商品条码"))
    End Sub

    <Fact>
    Public Sub XmlGetDsXmlReadsWhatSaveDsXmlSaved()
        Dim x As New clsTXml
        x.sXmlPath = _folder
        Assert.Equal("", x.SaveDsXml(Goods(), "spxx.xml"))
        Assert.Equal("9900", x.GetDsXml("spxx.xml").Tables(0).Rows(0)("商品条码"))
        Assert.Equal(2, x.GetDataViewXml("spxx.xml").Count)
        Assert.Null(x.GetDsXml("none.xml"))
    End Sub

    <Fact>
    Public Sub XmlReadNodeAndGetNodeListFindTheNodes()
        File.WriteAllText(_folder & "pos.xml", "<pos><printer><port>LPT1</port><width>32</width></printer></pos>")
        Dim x As New clsTXml
        Assert.Equal("LPT1", x.ReadNode(_folder & "pos.xml", "printer", "port"))
        Assert.Equal("无", x.ReadNode(_folder & "pos.xml", "printer", "drawer", "无"))
        Assert.Equal(2, x.GetNodeList(_folder & "pos.xml", "pos", "printer", "*").Count)
    End Sub

    <Fact>
    Public Sub XmlSetTranformXmlWritesTheTransformedFile()
        Goods().WriteXml(_folder & "spxx.xml")
        File.WriteAllText(_folder & "list.xsl", "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform"">" &
            "<xsl:output method=""text""/><xsl:template match=""/""><xsl:for-each select=""//商品信息"">" &
            "<xsl:value-of select=""商品条码""/>;</xsl:for-each></xsl:template></xsl:stylesheet>")
        Assert.Equal("", New clsTXml().SetTranformXml(_folder, "spxx.xml", "list.xsl", "list.txt"))
        Assert.Equal("9900;9901;", File.ReadAllText(_folder & "list.txt"))
    End Sub

    <Fact>
    Public Sub BinaryDataSetToBytesAndBack()
        Dim b As New clsTBinary
        Dim ds As DataSet = CType(b.Bin2DataSet(b.DataSet2Bin(Goods())), DataSet)
        Assert.Equal(-3, ds.Tables("商品信息").Rows(1)("数量"))
    End Sub

    <Fact>
    Public Sub BinaryFixedLengthFileHoldsTheRows()
        Dim fields As New Hashtable From {{0, "商品条码"}, {1, "数量"}, {2, "操作时间"}}
        Dim lengths As New Hashtable From {{0, 4}, {1, 4}, {2, 8}}
        Dim b As New clsTBinary
        b.GetDatasetToBinFile(_folder & "spxx.bin", Goods(), fields, lengths)
        Assert.Equal(32, New FileInfo(_folder & "spxx.bin").Length)
        Dim empty As DataSet = Goods()
        empty.Tables(0).Rows.Clear()
        Dim t As DataTable = b.GetBinFileToDataset(_folder & "spxx.bin", empty, fields, lengths).Tables(0)
        Assert.Equal(2, t.Rows.Count)
        Assert.Equal("9901", t.Rows(1)("商品条码"))
        Assert.Equal(12, t.Rows(0)("数量"))
        Assert.Equal(New DateTime(2026, 3, 4, 5, 6, 7), t.Rows(0)("操作时间"))
    End Sub
End Class
