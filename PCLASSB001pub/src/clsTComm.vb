Imports System
Imports System.Drawing
Imports System.Web
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Configuration
Imports System.Net
Imports System.DBNull
Imports System.IO
Imports System.Xml


'''<summary>
'''-----------------------------------------------------------------------------
''' Namespace:  PCLASS_B001.PUB
''' Project:    PCLASS_B001
''' Class:      clsTComm
''' 
'''-----------------------------------------------------------------------------
''' <summary>
''' 本类提供用修改参数表和代码表的公共类
''' </summary>
''' <remarks>
''' </remarks>
''' <history>
'''     [Administrator]	2005-06-30	Created
'''     [Administrator]	2005-07-3	已测试
''' </history>
'''-----------------------------------------------------------------------------
'''</summary>
Public Class clsTComm
    '序列号
    Private iSeed As Integer = 0

#Region "函数"
    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 产生流水号
    ''' </summary>
    ''' <returns>5位流水号</returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-06-23	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Private Function GetSeed() As String
        ' iSeed belongs to the instance, so each new clsTComm starts its sequence again at 1, and
        ' separate instances can hand out the same numbers. The first call returns "00001"; after
        ' "99999" the counter wraps to 0 and returns "00000".
        iSeed += 1
        If iSeed > 99999 Then iSeed = 0
        Return iSeed.ToString.PadLeft(5, "0"c)
    End Function


    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 生成操作ID
    ''' </summary>
    ''' <returns>返回生成的操作ID</returns>
    ''' <param name="sTypeNum">生成什么类型的,应该带100的倍数,如操作表202</param>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-06-24	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Function GetCZID(ByVal sTypeNum As String) As String
        ' The type code is cut to its first three characters, so "20299" becomes "202"; an input
        ' shorter than three characters makes Substring throw. The result is 23 characters: 3 of
        ' type, 15 of yyMMddHHmmssfff time, then 5 of sequence, for example "202" followed by
        ' fifteen time digits and "00001".
        sTypeNum = sTypeNum.Substring(0, 3)
        Return sTypeNum + System.DateTime.Now.ToString("yyMMddHHmmssfff") + GetSeed()
    End Function

    Public Function GetCZID(ByVal sTypeNum As String, ByVal iAdd As Integer) As String
        Dim strId As String
        sTypeNum = sTypeNum.Substring(0, 3)
        ' The time loses one fractional digit for each character of iAdd, so the part after the
        ' type stays 15 characters long. For example, iAdd 7 gives 14 time digits plus "7", and
        ' iAdd 42 gives 13 plus "42". A negative one-digit value counts as length 2 because of its
        ' minus sign. With four or more characters, iAdd is left out and only the 15-digit time
        ' follows the type.
        Select Case iAdd.ToString.Length
            Case 1
                strId = sTypeNum + System.DateTime.Now.ToString("yyMMddHHmmssff") + iAdd.ToString
            Case 2
                strId = sTypeNum + System.DateTime.Now.ToString("yyMMddHHmmssf") + iAdd.ToString
            Case 3
                strId = sTypeNum + System.DateTime.Now.ToString("yyMMddHHmmss") + iAdd.ToString
            Case Else
                strId = sTypeNum + System.DateTime.Now.ToString("yyMMddHHmmssfff")

        End Select
        Return strId

    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 接点击生成操作ID
    ''' </summary>
    ''' <returns>返回生成的操作ID</returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-07-13	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Function GetCZID() As String
        ' Uses the fixed type code "311" and the same 23-character layout as the one-argument
        ' overload, and shares its sequence counter.
        Return "311" + System.DateTime.Now.ToString("yyMMddHHmmssfff") + GetSeed()
    End Function


    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 将回车转换成<br>标签
    ''' </summary>
    ''' <param name="sIn"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-06-23	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Function GetEnterToHtml(ByVal sIn As String) As String
        ' CRLF pairs are replaced first so that each pair becomes a single <br>. A lone LF is
        ' replaced after that, while a lone CR stays in the text.
        Return Replace(Replace(sIn, vbCrLf, "<br>"), vbLf, "<br>")
    End Function


    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 产生序列号
    ''' </summary>
    ''' <param name="appMain">系统内存变量</param>
    ''' <param name="sMapPath">文件夹</param>
    ''' <param name="sFileName">存储序列号的文件名</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-06-23	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Function CountAdd(ByVal appMain As HttpApplicationState, _
                             ByVal sMapPath As String, _
                             ByVal sFileName As String) As String
        ' Reads the stored number, adds one, publishes it in application state under "Counter",
        ' and writes it back so the file holds the last value handed out. A missing or unreadable
        ' file counts as 0, so the first call yields 1.
        Dim iCount As Integer
        Dim strFileName As String

        iCount = ReadCount(sMapPath, sFileName)
        iCount += 1
        appMain.Lock()
        appMain("Counter") = iCount
        appMain.UnLock()

        ' Paths are joined by plain concatenation, so sMapPath must end with a directory
        ' separator.
        strFileName = sMapPath + sFileName

        Try
            Dim sw As StreamWriter
            ' Either branch leaves the file holding only the new number: a missing file is
            ' created, and an existing one is overwritten.
            If Not File.Exists(strFileName) Then
                sw = New StreamWriter(strFileName, True)
            Else
                sw = New StreamWriter(strFileName, False)
            End If
            sw.WriteLine(iCount)
            sw.Close()
            ' An empty string means success; any other result is the error text.
            Return ""

        Catch ex As Exception
            Return "无法写入文件," & ex.Message
        Finally
        End Try
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 读取记数文件
    ''' </summary>
    ''' <param name="sMapPath">文件夹</param>
    ''' <param name="sFileName">存储序列号的文件名</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-06-22	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Function ReadCount(ByVal sMapPath As String, ByVal sFileName As String) As Integer
        ' Only the first line is read. The result is 0 for a missing file, an empty file, or a
        ' first line that is not an integer.
        Dim rtn As Integer = 0
        Dim strFileName As String

        strFileName = sMapPath + sFileName

        Try

            Dim sr As StreamReader = New StreamReader(strFileName)
            If sr.Peek() <> -1 Then
                Dim c As String = sr.ReadLine()
                rtn = Integer.Parse(c)
            End If
            sr.Close()
            Return rtn
        Catch ex As Exception
            Return 0
        Finally
        End Try
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 记数增加
    ''' </summary>
    ''' <param name="appMain"></param>
    ''' <param name="iCount"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-06-23	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Function VisitsAdd(ByVal appMain As HttpApplicationState, _
                              ByVal iCount As Integer) As Integer
        ' A missing "Vistors" entry reads as 0, so the first call stores and returns iCount. The
        ' key is used exactly as spelled and must match any other code that reads the same entry.
        appMain.Lock()
        Dim iTot As Integer = 0
        iTot = CType(appMain("Vistors"), Integer)
        If IsNothing(iTot) Then
            iTot = 1
            Dim xtot As Object = iTot
            appMain.Add("Vistors", xtot)
        End If
        ' The addition and the read-back both happen before UnLock, so the returned total includes
        ' this call's increment.
        appMain("Vistors") = appMain("Vistors") + iCount
        VisitsAdd = appMain("Vistors")
        appMain.UnLock()

    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 应用程序访问记数增加
    ''' </summary>
    ''' <param name="AppName"></param>
    ''' <param name="sMapPath"></param>
    ''' <param name="appMain"></param>
    ''' <param name="iCount"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-06-23	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Function AppVisitsAdd(ByVal AppName As String, _
                                  ByVal sMapPath As String, _
                                  ByVal appMain As HttpApplicationState, _
                                  ByVal iCount As Integer) As String
        ' Keeps one in-memory total per application under AppName + "Vistors". When iCount is
        ' above 0, it also raises a file counter named AppName + "Count.txt" in sMapPath and
        ' copies it to AppName + "Counter", the same way CountAdd handles its single counter.
        appMain.Lock()
        Dim iTot As Integer = 0
        iTot = CType(appMain(AppName + "Vistors"), Integer)
        If IsNothing(iTot) Then
            iTot = 1
            Dim xtot As Object = iTot
            appMain.Add(AppName + "Vistors", xtot)

        End If
        appMain(AppName + "Vistors") = appMain(AppName + "Vistors") + iCount
        appMain.UnLock()
        ' When iCount is zero or negative, only the in-memory total changes and the function
        ' returns Nothing.
        If iCount > 0 Then
            Dim iseq As Integer
            Dim strFileName As String = AppName + "Count.txt"
            iseq = ReadCount(sMapPath, strFileName)
            iseq += 1
            appMain.Lock()
            appMain(AppName + "Counter") = iseq
            appMain.UnLock()
            Dim strFileFullName As String = sMapPath + strFileName
            Try
                Dim sw As StreamWriter
                If Not File.Exists(strFileFullName) Then
                    sw = New StreamWriter(strFileFullName, True)
                Else
                    sw = New StreamWriter(strFileFullName, False)
                End If
                sw.WriteLine(iseq)
                sw.Close()
                Return "写入成功"

            Catch ex As Exception
                Return "无法写入文件," & ex.Message
            Finally
            End Try
        End If

    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 对字串进行HTML编码
    ''' </summary>
    ''' <param name="strIn">需要编码的字符串</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-06-23	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Function HtmlEncode(ByVal strIn As String) As String
        ' Each space becomes two &nbsp; entities and each LF becomes <br>. The <br> is added after
        ' the angle brackets are escaped, so it is not escaped itself. For example, "a b<c" gives
        ' "a&nbsp;&nbsp;b&lt;c". Ampersands and CR are left as they are.
        Dim rtn As String
        rtn = strIn
        rtn = Replace(rtn, " ", "&nbsp;&nbsp;")
        rtn = Replace(rtn, "<", "&lt;")
        rtn = Replace(rtn, ">", "&gt;")
        rtn = Replace(rtn, vbLf, "<br>")
        Return rtn
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 对字串进行HTML解码
    ''' </summary>
    ''' <param name="strIn"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-06-23	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Function HtmlDiscode(ByVal strIn As String) As String
        Dim rtn As String
        rtn = strIn
        ' The steps mirror HtmlEncode. Because &lt; and &gt; are decoded before <br>, text that
        ' read "<br>" before encoding also comes back as a line feed. A single &nbsp; that is not
        ' followed by another one is left unchanged.
        rtn = Replace(rtn, "&nbsp;&nbsp;", " ")
        rtn = Replace(rtn, "&lt;", "<")
        rtn = Replace(rtn, "&gt;", ">")
        rtn = Replace(rtn, "<br>", vbLf)
        Return rtn
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 输入只能是数字
    ''' </summary>
    ''' <param name="e">系统事件参数,不用改变,完全引用</param>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-06-26	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Sub KeyPressLimitNum(ByVal e As KeyPressEventArgs)
        ' Returning without setting Handled lets the key through, and setting it to True drops the
        ' key. Char.IsNumber accepts any Unicode numeric character, not only 0 to 9.
        If Char.IsNumber(e.KeyChar) Then
            Exit Sub
        End If

        '下面允许DEL键、CTRL+S等控制键以及小数输入
        If e.KeyChar = ChrW(127) Or _
           e.KeyChar = ChrW(7) Or _
           e.KeyChar = ChrW(4) Or _
           e.KeyChar = ChrW(19) Or _
           e.KeyChar = "."c Then
            Exit Sub
        End If

        '允许控制键Ctrl的组合键操作
        If Char.IsControl(e.KeyChar) AndAlso e.KeyChar <> ChrW(Keys.Return) Then Exit Sub

        '禁止回车换行屏幕行数改变
        If e.KeyChar = ChrW(Keys.Return) Then
            ' Enter is swallowed and replaced by a Tab key press, which moves focus to the next
            ' control instead of adding a line.
            e.Handled = True
            SendKeys.Send("{TAB}")
            Exit Sub
        Else
        End If

        '禁止输入
        e.Handled = True
    End Sub


    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 获取配置文件中的字符串或者值
    ''' </summary>
    ''' <param name="strKeyName">配置文件的key</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-06-30	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Function GetConfigKeyValue(ByVal strKeyName) As String
        ' The parameter is untyped and passed straight to AppSettings. A missing key yields
        ' Nothing, which VB compares as equal to "".
        Return ConfigurationSettings.AppSettings.Item(strKeyName)
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 改变配置文件的内容
    ''' </summary>
    ''' <param name="strConfigFile"></param>
    ''' <param name="strKeyName"></param>
    ''' <param name="strKeyValue"></param>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-07-09	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Sub ModiConfig(ByVal strConfigFile As String, _
                          ByVal strKeyName As String, _
                          ByVal strKeyValue As String)
        ' Only existing add elements under configuration/appSettings are changed, and every one
        ' with a matching key is updated. When none matches, the file is saved unchanged. A
        ' missing configuration or appSettings element, or an add element without a key or value
        ' attribute, raises a NullReferenceException.
        Dim blnHasKey As Boolean
        Dim doc As New System.Xml.XmlDocument
        ' Setting XmlResolver to Nothing stops Load from fetching external DTDs or entities.
        doc.XmlResolver = Nothing
        doc.Load(strConfigFile)
        Dim nodes As XmlNode
        For Each nodes In doc("configuration")("appSettings")
            If nodes.Name = "add" Then
                If nodes.Attributes.GetNamedItem("key").Value = strKeyName Then
                    nodes.Attributes.GetNamedItem("value").Value = strKeyValue
                    blnHasKey = True
                End If
            End If
        Next
        If blnHasKey = False Then
        End If

        doc.Save(strConfigFile)
    End Sub

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 检查是否能连接到互联网
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-07-13	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Function CheckIsConnectToNet() As Boolean
        Try
            ' IIf evaluates both branches, so the setting is read twice; when NetCheckHost is
            ' missing or empty, a default host name is used. Only name resolution is tested, and
            ' any lookup failure returns False.
            Dim hst As IPHostEntry = Dns.GetHostByName(IIf(GetConfigKeyValue("NetCheckHost") <> "", GetConfigKeyValue("NetCheckHost"), "masterhost.example"))
            If Not hst Is Nothing Then
                Return True
            Else
                Return False
            End If
        Catch exc As Exception
            Return False
        End Try
    End Function

#End Region

#Region "常量"

    ''' <summary>
    ''' Index 0 is Sunday, matching DayOfWeek, so mWeekName(CInt(d.DayOfWeek)) gives the name of the
    ''' day.
    ''' </summary>
    Public mWeekName() As String = {"星期天", "星期一", "星期二", "星期三", "星期四", "星期五", "星期六"}


#End Region
End Class
