Imports System
Imports System.IO
Imports System.Xml


'''<summary>
'''-----------------------------------------------------------------------------
''' Namespace:  PCLASS_B001.PUB
''' Project:    PCLASS_B001
''' Class:      clsTConfig
''' 
'''-----------------------------------------------------------------------------
''' <summary>
''' 本类提供了操作程序配置文件的方法
''' </summary>
''' <remarks>
''' </remarks>
''' <history>
'''     [Administrator]	2005-06-30	Created
''' </history>
'''-----------------------------------------------------------------------------
'''</summary>
Public Class clsTConfig
    ''' <summary>
    ''' Holds the path given to the constructor. Every method reloads the file from this path, and
    ''' nothing is cached between calls.
    ''' </summary>
    Private ConfigFile As String

    ''' <summary>
    ''' Returns the key's value, or the last match if the key appears more than once. When the key
    ''' is absent, an add element with an empty value is appended and the result is Nothing. A
    ''' missing file returns "".
    ''' </summary>
    Public Function GetConfigValue(ByVal strKeyName As String) As String
        Dim strvalue As String
        Dim boolfound As Boolean
        Try
            If File.Exists(ConfigFile) = True Then
                Dim domConfig As XmlDocument = New XmlDocument()
                ' With no resolver, Load does not fetch external DTDs or entities.
                domConfig.XmlResolver = Nothing
                domConfig.Load(ConfigFile)
                '找configuration结点
                If IsNothing(domConfig("configuration")) = False Then
                    '找appSetting结点
                    If IsNothing(domConfig("configuration")("appSettings")) = False Then
                        '找指定的项
                        Dim xn As XmlNode
                        For Each xn In domConfig("configuration")("appSettings")
                            If xn.Name = "add" Then
                                If xn.Attributes.GetNamedItem("key").Value = strKeyName Then
                                    '找到了该项，读取值
                                    strvalue = xn.Attributes.GetNamedItem("value").Value
                                    '设置找到的标记 
                                    boolfound = True
                                End If
                            End If

                        Next
                        '没有找到该key，添加该key
                        If boolfound = False Then
                            Dim xe As XmlElement
                            Dim xat1 As XmlAttribute
                            Dim xat2 As XmlAttribute
                            Dim xnAddArea As XmlNode
                            '找到appSettings结点                    
                            xnAddArea = domConfig("configuration")("appSettings")
                            '增加一个子元素          
                            xe = domConfig.CreateElement("add")
                            '增加一个Attribute 
                            xat1 = domConfig.CreateAttribute("key")
                            xat1.Value = strKeyName
                            xat2 = domConfig.CreateAttribute("value")
                            xat2.Value = ""
                            xe.Attributes.Append(xat1)
                            xe.Attributes.Append(xat2)
                            ' The new element goes at the end of appSettings, after any existing
                            ' entries.
                            xnAddArea.AppendChild(xe)
                        End If
                        ' The file is written back on every call that reaches appSettings, even
                        ' when the key was found, so the file must be writable.
                        domConfig.Save(ConfigFile)
                        Return strvalue

                    End If
                End If
            Else
                Return ""
            End If
        Catch exc As Exception
            '已读到的值照样返回(如配置文件只读,保存失败时)
            Return strvalue & ""
        End Try

    End Function

    ''' <summary>
    ''' Changes every add element whose key matches, or appends one when none does, then saves.
    ''' Unlike GetConfigValue, load and save errors are not caught and reach the caller. The only
    ''' explicit result is "" for a missing file; otherwise the result is Nothing.
    ''' </summary>
    Public Function SetConfigValue(ByVal strKeyName As String, _
                                   ByVal strKeyValue As String) As String
        Dim boolfound As Boolean
        If File.Exists(ConfigFile) = True Then
            Dim domConfig As XmlDocument = New XmlDocument()
            domConfig.XmlResolver = Nothing
            domConfig.Load(ConfigFile)
            '找configuration结点
            If IsNothing(domConfig("configuration")) = False Then
                '找appSetting结点
                If IsNothing(domConfig("configuration")("appSettings")) = False Then
                    '找指定的项
                    Dim xn As XmlNode
                    For Each xn In domConfig("configuration")("appSettings")
                        If xn.Name = "add" Then
                            If xn.Attributes.GetNamedItem("key").Value = strKeyName Then
                                '找到了该项，修改值
                                xn.Attributes.GetNamedItem("value").Value = strKeyValue
                                '设置找到的标记 
                                boolfound = True
                            End If
                        End If
                    Next
                    '没有找到该key，添加该key
                    If boolfound = False Then
                        Dim xe As XmlElement
                        Dim xat1 As XmlAttribute
                        Dim xat2 As XmlAttribute
                        Dim xnAddArea As XmlNode
                        '找到appSettings结点                    
                        xnAddArea = domConfig("configuration")("appSettings")
                        '增加一个子元素          
                        xe = domConfig.CreateElement("add")
                        '增加一个Attribute 
                        xat1 = domConfig.CreateAttribute("key")
                        xat1.Value = strKeyName
                        xat2 = domConfig.CreateAttribute("value")
                        xat2.Value = strKeyValue
                        xe.Attributes.Append(xat1)
                        xe.Attributes.Append(xat2)
                        xnAddArea.AppendChild(xe)
                    End If
                    domConfig.Save(ConfigFile)
                End If
            End If
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Only stores the path; the file is not touched until a method runs.
    ''' </summary>
    Public Sub New(ByVal strConfigFile As String)
        ConfigFile = strConfigFile
    End Sub

End Class
