Imports System.Collections
Imports System.Drawing
Imports System.Web
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.DBNull
Imports System.IO

'''<summary>
'''-----------------------------------------------------------------------------
''' Namespace:  PCLASS_B001.PUB
''' Project:    PCLASS_B001
''' Class:      clsTCodeNote
''' 
'''-----------------------------------------------------------------------------
''' <summary>
''' 用来为程序加注解
''' </summary>
''' <remarks>
''' </remarks>
''' <history>
'''     [Administrator]	2005-07-09	Created
''' </history>
'''-----------------------------------------------------------------------------
'''</summary>
Public Class clsTCodeNote

    '''<summary>
    ''' 注释类型
    ''' </summary>
    Public Enum NoteType
        ''' <summary>
        ''' Picks which comment block AddNoteB and AddNoteC build. Any other value leaves both the
        ''' declaration prefix and the comment text empty, and the insert call is still made with
        ''' them.
        ''' </summary>
        NoteClass = 0
        NoteFunc = 1
        NoteSub = 2
    End Enum

#Region "类"
    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''  用来返回一个类的注释结构
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    '''-----------------------------------------------------------------------------
    Public Structure ClassNote
        Dim FileName As String
        Dim FuncDesc As String
        Dim ModiTime As String
        Dim Author As String
    End Structure

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 用来返回一个函数的注释
    ''' </summary>
    ''' <history>
    ''' 	[Administrator]	2005-07-09	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Structure FunctionNote
        ''' <summary>
        ''' Each text field holds the whole trimmed comment line with its label still in front. For
        ''' example, FuncDesc holds "功能说明:..." rather than only the text after the colon. FileName
        ''' is the path as it was passed to GetNoteB, so it is upper case when the call comes
        ''' through GetPathNoteB.
        ''' </summary>
        Dim NoteType As String
        Dim FileName As String
        Dim FuncDesc As String
        Dim ModiTime As String
        Dim Author As String
        Dim ParaDesc As String
        Dim RetDesc As String
        ''' <summary>
        ''' FuncDef gets the last line in the block that starts with PUBLIC in any letter case.
        ''' </summary>
        Dim FuncDef As String
    End Structure


    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 为文件中的类、函数或子程序作注解
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    '''-----------------------------------------------------------------------------
    Public Function AddNoteB(ByVal strFile As String, _
                             ByVal ntIn As NoteType)
        Dim rt As Object
        Dim strFunc As String = ""
        Dim strNote As String = ""

        ' The function and sub blocks differ only in the type label, and the class block leaves
        ' out the parameter and return lines. The label texts before each colon are the same
        ' prefixes GetNoteB matches, so a change to a label here needs the same change there.
        Select Case ntIn
            Case NoteType.NoteFunc
                strFunc = "Public Function "
                strNote &= "''' <summary>" & vbCrLf
                strNote &= "''' 注释类型:函数" & vbCrLf
                strNote &= "''' 功能说明:" & vbCrLf
                ' Now().ToString uses the current culture's date format, so the stamped time text
                ' can differ from machine to machine.
                strNote &= "''' 修改时间:" & Now().ToString & vbCrLf
                strNote &= "''' 编码人员:admin" & vbCrLf
                strNote &= "''' 参数说明:" & vbCrLf
                strNote &= "''' 返回值说明:" & vbCrLf
                strNote &= "''' </summary>" & vbCrLf

            Case NoteType.NoteSub
                strFunc = "Public Sub "
                strNote &= "''' <summary>" & vbCrLf
                strNote &= "''' 注释类型:子程序" & vbCrLf
                strNote &= "''' 功能说明:" & vbCrLf
                strNote &= "''' 修改时间:" & Now().ToString & vbCrLf
                strNote &= "''' 编码人员:admin" & vbCrLf
                strNote &= "''' 参数说明:" & vbCrLf
                strNote &= "''' 返回值说明:" & vbCrLf
                strNote &= "''' </summary>" & vbCrLf

            Case NoteType.NoteClass
                strFunc = "Public Class "
                strNote &= "''' <summary>" & vbCrLf
                strNote &= "''' 注释类型:类" & vbCrLf
                strNote &= "''' 功能说明:" & vbCrLf
                strNote &= "''' 修改时间:" & Now().ToString & vbCrLf
                strNote &= "''' 编码人员:admin" & vbCrLf
                strNote &= "''' </summary>" & vbCrLf
        End Select

        ' The file path, the declaration prefix (for example "Public Function ") and the finished
        ' block are handed to the shared clsTch instance. This method does not open the file
        ' itself.
        clsTch.InsertFileCodeNote(strFile, strFunc, strNote)

        Return rt

    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 为整个目录的程序加注解
    ''' </summary>
    ''' <param name="strPath"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-07-09	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Function AddPathNoteB(ByVal strPath As String) As Hashtable
        ' The result table uses the same integer keys as the directory table. Each key maps to the
        ' directory path when all of its files went through, or to the exception message when one
        ' of them failed.
        Dim htDirs As New Hashtable
        Dim htRes As New Hashtable
        '获得所有的目录
        htDirs = clsTch.GetAllDirs(strPath, htDirs)
        ' GetAllDirs' result is read by integer key from 0 to Count-1, so it must hold directory
        ' paths under consecutive integer keys.
        For i As Integer = 0 To htDirs.Count - 1
            strPath = CStr(htDirs.Item(i))
            Try
                ' GetFiles searches only the top level of each listed directory. Deeper folders
                ' are covered only if they appear in the list themselves.
                Dim Files() As String = System.IO.Directory.GetFiles(strPath, "*.vb")
                ' Each file gets three passes in a fixed order: class, then function, then sub.
                ' Each pass goes through AddNoteB before the next one starts.
                For Each strFile As String In Files
                    '加类的注解
                    Me.AddNoteB(strFile, NoteType.NoteClass)
                    '加函数和子程序的注解
                    Me.AddNoteB(strFile, NoteType.NoteFunc)
                    Me.AddNoteB(strFile, NoteType.NoteSub)
                Next
                Console.WriteLine(htDirs.Item(i))
                htRes.Add(i, htDirs.Item(i))
            Catch ex As Exception
                ' An exception from any file skips the remaining files of that directory, but the
                ' loop carries on with the next directory.
                Console.WriteLine(ex.Message)
                htRes.Add(i, ex.Message)
            End Try

        Next
        Return htRes
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 读取一个文件的注解
    ''' </summary>
    ''' <param name="strFile"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-07-09	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Function GetNoteB(ByVal strFile As String) As Hashtable
        ' Reads back one file's comment blocks as FunctionNote values, under the same integer keys
        ' as the block table returned by GetFileCodeNote.
        Dim rt As FunctionNote
        Dim ht As New Hashtable
        Dim htRes As New Hashtable
        '首先得到所有函数的注释
        ht = clsTch.GetFileCodeNote(strFile)
        '接着处理每个函数的注释
        For i As Integer = 0 To ht.Count - 1
            Dim tmp As String = CStr(ht.Item(i))
            '每条注释从空的结构开始,不带上一条的内容
            rt = New FunctionNote
            Dim j As Integer
            Dim str As String
            Dim strArr() As String
            ' Splitting on carriage return alone leaves the line feed at the start of each
            ' following piece, and the Trim below removes it.
            strArr = tmp.Split(Chr(13))
            For j = 0 To strArr.Length - 1
                Dim strTmp As String = strArr(j).Trim
                ' Apostrophes are stripped after the first trim and spaces are trimmed again, so
                ' "''' 修改时间:..." becomes "修改时间:..." with its label kept. Slashes are not stripped,
                ' so lines of the /// blocks written by AddNoteC match none of the checks below.
                str = strTmp.TrimStart("'").Trim
                rt.FileName = strFile
                '注释类型
                If str.StartsWith("注释类型") Then
                    rt.NoteType = str
                End If
                '功能说明
                If str.StartsWith("功能说明") Then
                    rt.FuncDesc = str
                End If
                '修改时间
                If str.StartsWith("修改时间") Then
                    rt.ModiTime = str
                End If
                '编码人员
                If str.StartsWith("编码人员") Then
                    rt.Author = str
                End If
                '参数说明
                If str.StartsWith("参数说明") Then
                    rt.ParaDesc = str
                End If
                '返回值说明
                If str.StartsWith("返回值说明") Then
                    rt.RetDesc = str
                End If
                ' This is checked on every line, so a later matching line overwrites an earlier
                ' one.
                If str.ToUpper.StartsWith("PUBLIC") Then
                    rt.FuncDef = str
                End If
            Next
            ' FunctionNote is a structure, so the table receives a boxed copy and later changes to
            ' rt do not reach it.
            htRes.Add(i, rt)
        Next
        Return htRes
    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 读取一个目录下的所有文件注解
    ''' </summary>
    ''' <param name="strPath"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 	[Administrator]	2005-07-09	Created
    ''' </history>
    '''-----------------------------------------------------------------------------
    Public Function GetPathNoteB(ByVal strPath As String) As Hashtable
        Dim htDirs As New Hashtable
        ' Unlike AddPathNoteB, the result is not kept per directory. Every note of every file is
        ' added under the next free integer key, so the keys run from 0 to Count-1 across all
        ' directories.
        Dim htRes As New Hashtable
        Dim htResInOneFile As New Hashtable
        '获得所有的目录
        htDirs = clsTch.GetAllDirs(strPath, htDirs)
        For i As Integer = 0 To htDirs.Count - 1
            strPath = CStr(htDirs.Item(i))
            Try
                Dim Files() As String = System.IO.Directory.GetFiles(strPath, "*.vb")
                For Each strFile As String In Files
                    ' The path is upper-cased before reading, so each note's FileName is upper
                    ' case. Opening the file this way relies on a file system that ignores case,
                    ' such as the usual Windows one.
                    strFile = strFile.ToUpper
                    htResInOneFile = Me.GetNoteB(strFile)
                    For j As Integer = 0 To htResInOneFile.Count - 1
                        htRes.Add(htRes.Count, htResInOneFile.Item(j))
                    Next
                Next

                Console.WriteLine(htDirs.Item(i))

            Catch ex As Exception
                ' Errors are only printed. A failing file drops the remaining files of that
                ' directory, and nothing for them appears in the result.
                Console.WriteLine(ex.Message)
            End Try

        Next
        Return htRes
    End Function

#End Region

#Region "类"
    ''' <summary>
    ''' Same flow as AddNoteB, but it writes /// comment lines and uses lower-case declaration
    ''' prefixes for C# source.
    ''' </summary>
    Public Function AddNoteC(ByVal strFile As String, _
                             ByVal ntIn As NoteType)
        Dim rt As Object
        Dim strFunc As String = ""
        Dim strNote As String = ""

        Select Case ntIn
            Case NoteType.NoteFunc
                strFunc = "public static "
                strNote &= "/// <summary>" & vbCrLf
                strNote &= "/// 注释类型:函数" & vbCrLf
                strNote &= "/// 功能说明:" & vbCrLf
                strNote &= "/// 修改时间:" & Now().ToString & vbCrLf
                strNote &= "/// 编码人员:admin" & vbCrLf
                strNote &= "/// 参数说明:" & vbCrLf
                strNote &= "/// 返回值说明:" & vbCrLf
                strNote &= "/// </summary>" & vbCrLf

            Case NoteType.NoteSub
                strFunc = "public void "
                strNote &= "/// <summary>" & vbCrLf
                strNote &= "/// 注释类型:子程序" & vbCrLf
                strNote &= "/// 功能说明:" & vbCrLf
                strNote &= "/// 修改时间:" & Now().ToString & vbCrLf
                strNote &= "/// 编码人员:admin" & vbCrLf
                strNote &= "/// 参数说明:" & vbCrLf
                strNote &= "/// 返回值说明:" & vbCrLf
                strNote &= "/// </summary>" & vbCrLf

            Case NoteType.NoteClass
                strFunc = "public class "
                strNote &= "/// <summary>" & vbCrLf
                strNote &= "/// 注释类型:类" & vbCrLf
                strNote &= "/// 功能说明:" & vbCrLf
                strNote &= "/// 修改时间:" & Now().ToString & vbCrLf
                strNote &= "/// 编码人员:admin" & vbCrLf
                strNote &= "/// </summary>" & vbCrLf
        End Select

        clsTch.InsertFileCodeNote(strFile, strFunc, strNote)

        Return rt

    End Function

    ''' <summary>
    ''' Does nothing and returns Nothing; AddNoteD below behaves the same way.
    ''' </summary>
    Public Function GetNoteC()
        Dim rt As Object
        Return rt
    End Function

#End Region

    Public Function AddNoteD()
        Dim rt As Object
        Return rt
    End Function

#Region "函数"

    ''' <summary>
    ''' One clsTChFileStr instance is created with each clsTCodeNote and shared by every method that
    ''' lists directories, reads notes or inserts notes.
    ''' </summary>
    Dim clsTch As New clsTChFileStr

#End Region

End Class
