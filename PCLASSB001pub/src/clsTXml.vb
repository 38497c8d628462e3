''' <summary>
''' Saves DataSets as UTF-16 XML files in sXmlPath, which defaults to the temp folder, and reads
''' them back from the same folder by file name. It also applies an XSL file to an XML file within
''' one folder, and reads node text or node lists from XML files by path. A file written by
''' SaveDsXml is found by GetDsXml under the same name only while sXmlPath is unchanged.
''' </summary>
Public Class clsTXml
    ''' <summary>
    ''' The file name is appended directly, so any replacement path must end with a directory
    ''' separator, as the temp path does.
    ''' </summary>
    Public sXmlPath As String = System.IO.Path.GetTempPath '将XML文件放置到临时文件路径中
    '将DataSet存为xml格式文件
    Public Function SaveDataSetXml(ByVal ds As DataSet, ByVal sFileName As String) As String
        'System.IO 命令空间
        'DataSet.WriteXml Sub 方法
        '传入参数：ByVal ds As DataSet
        '返回值：字符串
        '功能：将一个DataSet存为Xml文件
        Dim Path As String = sXmlPath & sFileName
        If IO.File.Exists(Path) Then
            System.IO.File.Delete(Path)      '删除原文件
        End If
        Dim FS As New System.IO.FileStream(Path, IO.FileMode.Create)    '建立一个文件流
        Dim Write As New System.Xml.XmlTextWriter(FS, System.Text.Encoding.Unicode)
        ds.WriteXml(Write)  '将DataSet转换为XML格式
        ' Closing the writer also closes the underlying FileStream. The function never assigns its
        ' return value.
        Write.Close()
        ds = Nothing
    End Function
    Public Function SaveDsXml(ByVal ds As DataSet, ByVal sFileName As String) As String
        Try
            SaveDataSetXml(ds, sFileName)
            '调试信息”“--保存DataSet到XML文件
            SaveDsXml = ""
        Catch ex As Exception
            ' Returns "" on success and the exception text otherwise, for example when the file is
            ' locked.
            SaveDsXml = ex.Message
            '错误信息显示-----------调试
            '调试信息（）--保存DataSet到XML文件
        End Try
    End Function
    '保存网络占用表（XmlDocWLZT.xml）
    Public Function SaveDsWLZTXml(ByVal ds As DataSet) As String
        ' Uses a fixed file name, so GetDsXml("XmlDocWLZT.xml") reads the same file back.
        Me.SaveDsXml(ds, "XmlDocWLZT.xml")
    End Function

    '从指定的XML文件中，读取一个DataSet
    Public Function GetDsXml(ByVal sFileName As String) As DataSet
        Dim ds As New DataSet
        Dim Path As String
        Path = sXmlPath & sFileName   '获取XML文件的路径,与保存时同一个文件夹
        If System.IO.File.Exists(Path) Then    '如果文件存在才执行下列代码
            Try
                ' The file was written without a schema, so ReadXml infers one and columns come
                ' back as strings. A DateTime column saved earlier is read back as text.
                ds.ReadXml(Path)      '因为文件存在时,它执行Try部分
                Return ds
            Catch
                ' A missing file and an unreadable one both give Nothing.
                Return Nothing   '当读取时发生异常
            End Try   '文件读取失败
        Else
            Return Nothing
        End If
    End Function

    '生成ADO DataView
    Public Function GetDataViewXml(ByVal sFileName As String) As DataView
        '仿真DataView  数据形式源于xml文件
        Dim DSComm1 As New DataSet
        DSComm1 = GetDsXml(sFileName)
        If Not IsNothing(DSComm1) Then
            ' Only the first table is used, copied so the view does not depend on the loaded
            ' DataSet.
            Return New DataView(DSComm1.Tables(0).Copy)
        Else
            Return Nothing
        End If
    End Function
    '<Param "strMapPath">
    'Input: 指定路径存放XSL的的类型为string
    '<Param "strXMLFilename">
    'Input: 需转换XML档案名称传类型为string
    '<Param "strXSLFilename">
    'Input: 需转换XSL档案名称传类型为string
    '<Param "strOutFilename">
    'Output: 已转换档案名称的类型为string

    '<Return>
    '   类型为String的值
    '</Return>

    '<Summary>
    '使用XML对象模块的XSL功能, 将一个或多个XML档案转成HTML或XML或字串档案 
    '</Summary>
    '<Events of SetTranformXml>
    'NULL
    '<Methods of SetTranformXml>
    'NULL
    '<Properties of SetTranformXml>

    Public Function SetTranformXml(ByVal strMapPath As String, ByVal strXMLFilename As String, ByVal strXSLFilename As String, ByVal strOutFilename As String)
        ' The XSL file is loaded outside the Try, so a missing or malformed stylesheet throws to
        ' the caller instead of returning a message.
        Dim xmlStyle As New Xml.XPath.XPathDocument(strMapPath & strXSLFilename)
        Dim objXsl As New System.Xml.Xsl.XslTransform()
        Try
            objXsl.Load(xmlStyle, Nothing, Nothing)
            ' Input, stylesheet and output all sit under strMapPath, and an existing output file
            ' is overwritten.
            objXsl.Transform(strMapPath & strXMLFilename, strMapPath & strOutFilename, Nothing)
            SetTranformXml = ""
        Catch ex As Exception
            SetTranformXml = ex.Message
        End Try
    End Function
    Public Function ReadNode(ByVal strFile As String, _
                     ByVal strSection As String, _
                     ByVal strKey As String, _
                     Optional ByVal aDefaultValue As String = "") As String
        Dim strFN As String = strFile
        Dim xmlDoc As Xml.XmlDocument = New Xml.XmlDocument()
        Dim node As Xml.XmlNode
        Try
            ' Without a resolver, no external DTD or entities are fetched while loading.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(strFN)
            ' The path is relative to the root element. For example, in
            ' <config><db><server>x</server></db></config>, section "db" and key "server" give
            ' "x".
            node = xmlDoc.DocumentElement.SelectSingleNode(strSection & "/" & strKey)
            If node Is Nothing Then
                Return aDefaultValue
            Else
                Return node.InnerText
            End If
        Catch ex As Exception
            ' A load or path error returns "", not aDefaultValue.
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' This overload loads into the caller's document, so the returned nodes can be edited and the
    ''' document saved afterwards.
    ''' </summary>
    Public Function GetNodeList(ByVal strFile As String, ByRef xmlDocIn As Xml.XmlDocument, ByVal strFirstNodeName As String, Optional ByVal strSecondNodeName As String = "", Optional ByVal strThirdNodeName As String = "") As Xml.XmlNodeList
        If Not System.IO.File.Exists(strFile) Then
            GetNodeList = Nothing
            Return GetNodeList
        End If
        Dim strFN As String = strFile
        '设置节点
        Dim strPath As String = "/" & strFirstNodeName
        If strSecondNodeName <> "" Then
            strPath &= "/" & strSecondNodeName
            If strThirdNodeName <> "" Then
                strPath &= "/" & strThirdNodeName
            End If
        End If
        '获取节点列表
        Try
            xmlDocIn.XmlResolver = Nothing
            xmlDocIn.Load(strFN)
            Dim root As Xml.XmlElement = xmlDocIn.DocumentElement
            Return root.SelectNodes(strPath)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Same as the overload above, but it loads into a local document that the caller cannot reach.
    ''' </summary>
    Public Function GetNodeList(ByVal strFile As String, ByVal strFirstNodeName As String, Optional ByVal strSecondNodeName As String = "", Optional ByVal strThirdNodeName As String = "") As Xml.XmlNodeList
        If Not System.IO.File.Exists(strFile) Then
            GetNodeList = Nothing
            Return GetNodeList
        End If
        Dim strFN As String = strFile
        Dim xmlDoc As Xml.XmlDocument = New Xml.XmlDocument()
        '设置节点
        Dim strPath As String = "/" & strFirstNodeName
        If strSecondNodeName <> "" Then
            strPath &= "/" & strSecondNodeName
            If strThirdNodeName <> "" Then
                strPath &= "/" & strThirdNodeName
            End If
        End If
        '获取节点列表
        Try
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(strFN)
            Dim root As Xml.XmlElement = xmlDoc.DocumentElement
            Return root.SelectNodes(strPath)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
