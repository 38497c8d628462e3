Imports System.Net
Imports System.Text
Imports PCLASS_C001.pub

''' <summary>
''' PCLASSC001pub(PCLASS_C001) 的调用示例:取一个网页(clsTWebPage,按 GB2312 读),找出表格里的商品名与条码,
''' 再给商品名配拼音简码(clsTChn)。网址由参数给出;不给时本程序自己在 127.0.0.1 上放一页价目表再去取。
''' </summary>
Module Program
    ''' <summary>
    ''' With no argument, ServePriceList starts a local listener and returns its address; when a URL
    ''' is given, listener stays Nothing.
    ''' </summary>
    Sub Main(ByVal args As String())
        Dim listener As HttpListener = Nothing
        Dim strUrl As String = If(args.Length > 0, args(0), ServePriceList(listener))

        Dim web As New clsTWebPage
        Dim strPage As String = web.GetWebPageContent(strUrl)
        ' A Nothing result is taken as a failed fetch, and the run ends there.
        If strPage Is Nothing Then
            Console.WriteLine("取不到网页: " & strUrl)
            Return
        End If
        ' Each Match… gives a Hashtable keyed 0, 1, 2 … in the page's order.
        Dim tables As Hashtable = web.MatchTable(strPage)
        For t As Integer = 0 To tables.Count - 1
            Dim cells As Hashtable = web.MatchTableTrTd(CStr(tables(t)))
            ' Cells are read in pairs of name and code; stopping at Count-2 skips an odd last
            ' cell, so 5 cells give the pairs (0,1) and (2,3).
            For i As Integer = 0 To cells.Count - 2 Step 2
                Dim strName As String = CStr(cells(i))
                Console.WriteLine(strName & vbTab & clsTChn.GetPyAbbr(strName) & vbTab & CStr(cells(i + 1)))
            Next
        Next
        ' Codes are searched in the whole page, not per table, so they can repeat what the table
        ' loop printed.
        Dim codes As Hashtable = web.GetTmCodeContent(strPage)
        For i As Integer = 0 To codes.Count - 1
            Console.WriteLine("页内条码: " & CStr(codes(i)))
        Next
        ' Only the local server is stopped; its worker thread has already answered its one
        ' request.
        If listener IsNot Nothing Then listener.Stop()
    End Sub

    ''' <summary>在 127.0.0.1 的一个空闲端口上放一页 GB2312 的价目表(只答一次),返回其网址。</summary>
    Private Function ServePriceList(ByRef listener As HttpListener) As String
        ' Port 0 lets the system choose a free port, which is read back and then released so
        ' HttpListener can take it.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim iPort As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        listener = New HttpListener
        ' HttpListener prefixes must end with "/"; the returned address adds price.htm under this
        ' prefix, so it matches.
        listener.Prefixes.Add("http://127.0.0.1:" & iPort & "/")
        listener.Start()
        ' A ByRef parameter cannot be used inside a lambda, so the listener is copied to a local
        ' first.
        Dim l As HttpListener = listener
        Threading.ThreadPool.QueueUserWorkItem(
            Sub()
                ' GetContext blocks this pool thread until the first request and is called only
                ' once.
                Dim c As HttpListenerContext = l.GetContext()
                Dim b As Byte() = Encoding.GetEncoding("GB2312").GetBytes(
                    "<html><body><h1>价目表</h1><table><tr><td>矿泉水</td><td>6901234567892</td></tr>" &
                    "<tr><td>绿茶饮料</td><td>6921234567890</td></tr></table></body></html>")
                ' The charset in the header matches the GB2312 bytes written below.
                c.Response.ContentType = "text/html; charset=gb2312"
                c.Response.OutputStream.Write(b, 0, b.Length)
                c.Response.Close()
            End Sub)
        Return "http://127.0.0.1:" & iPort & "/price.htm"
    End Function
End Module
