Imports System.Data
Imports System.Drawing
Imports System.IO
Imports PCLASS_B001.pub

''' <summary>
''' PCLASSB001pub(PCLASS_B001) 的调用示例:商品表存为 XML 再读回(clsTXml),条码画成 PNG(clsTBarCode),
''' 再把结果发一封信(clsTMail,SMTP 服务器取自 PCLASSB001Demo.exe.config)。文件写到参数给的目录,缺省为当前目录。
''' </summary>
Module Program
    ''' <summary>
    ''' The first argument picks the output directory, "." by default; GetFullPath makes it absolute
    ''' and the added separator lets file names be appended directly, so running with "." in /tmp
    ''' gives "/tmp/".
    ''' </summary>
    Sub Main(ByVal args As String())
        Dim strDir As String = Path.GetFullPath(If(args.Length > 0, args(0), ".")) & Path.DirectorySeparatorChar

        ' 1. DataSet → XML 文件 → DataSet
        Dim ds As New DataSet("dsSpxx")
        ' The table and column names must match the lookup below, since the row is read back
        ' through back.Tables("商品信息").
        Dim t As DataTable = ds.Tables.Add("商品信息")
        t.Columns.Add("商品条码", GetType(String))
        t.Columns.Add("商品名称", GetType(String))
        t.Columns.Add("预设售价", GetType(Decimal))
        t.Rows.Add("690123456789", "矿泉水", 1.5D)
        Dim xml As New clsTXml
        ' SaveDsXml gets only the file name, so the directory is set here first and the read-back
        ' path strDir & "spxx.xml" has to agree with it.
        xml.sXmlPath = strDir
        xml.SaveDsXml(ds, "spxx.xml")
        Dim back As New DataSet
        ' A fresh DataSet is filled from the file, so the values printed show what the XML holds,
        ' not the table in memory.
        back.ReadXml(strDir & "spxx.xml")
        Dim r As DataRow = back.Tables("商品信息").Rows(0)
        Console.WriteLine("XML 读回: " & r("商品条码") & " " & r("商品名称") & " " & r("预设售价"))

        ' 2. UPC-A 条码画进位图,存为 PNG
        Dim bar As New clsTBarCode
        ' The 30 and 104 passed here are the same sizes as the bitmap made below.
        bar.SetBarCodePara(CStr(r("商品条码")), 30, 104, "UPC-A", 1)
        ' Both resources close when the block ends, the Graphics before the Bitmap, so Save runs
        ' while drawing is still possible.
        Using bmp As New Bitmap(104, 30), g As Graphics = Graphics.FromImage(bmp)
            ' A new Bitmap starts transparent, so it is cleared to white before the bars are
            ' drawn.
            g.Clear(Color.White)
            bar.PrintBarCode(g, "UPC-A")
            bar.PrintUpcText(g, CStr(r("商品条码")))
            bmp.Save(strDir & "barcode.png", Imaging.ImageFormat.Png)
        End Using
        Console.WriteLine("条码图: " & strDir & "barcode.png,厂商代码 " & bar.GetCoCodeFromBarCode(CStr(r("商品条码"))))

        ' 3. 发信
        Console.WriteLine("发信: " & New clsTMail().SendMail("boss@shop.example", "", "商品 " & r("商品名称"),
                                                           "条码 " & r("商品条码") & ",售价 " & r("预设售价")))
    End Sub
End Module
