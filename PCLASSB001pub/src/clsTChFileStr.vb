Imports System
Imports System.Collections
Imports System.Data.SqlClient
Imports System.IO
Imports System.Math
Public Class clsTChFileStr
    ''' <summary>
    ''' The constructor keeps no state; each method opens, writes and closes its own files.
    ''' </summary>
    Public Sub New()

    End Sub
    '''<summary>
    '''得到一个路径本身及其下所有的子目录
    ''' </summary>
    Function GetAllDirs(ByVal strPath As String, ByRef hasDirsIn As Hashtable) As Hashtable
        ' Directories are numbered 0, 1, 2 and so on in the order they are found. The start path
        ' goes in as key 0 only when the table is empty, so callers that loop from 0 to Count-1
        ' also handle the files directly under it. Each level adds all of its immediate
        ' subdirectories before recursing into them. For example, root R with children A and B,
        ' where A holds C, gives 0=R, 1=A, 2=B, 3=C.
        Dim hasDirs As New Hashtable
        If Not IsNothing(hasDirsIn) Then
            ' The caller's table object is reused, so it is filled in place, and the function
            ' returns that same reference.
            hasDirs = hasDirsIn
        End If
        '路径本身放在第一项,其下的文件也要处理
        If hasDirs.Count = 0 Then hasDirs.Add(0, strPath)
        Dim strCurDir As String
        Dim strDir() As String
        Try
            ' As a side effect, the process-wide current directory is changed to each visited
            ' path, and it stays at the last one visited.
            System.IO.Directory.SetCurrentDirectory(strPath)
            strDir = System.IO.Directory.GetDirectories(strPath)
            If strDir.Length > 0 Then
                For Each strCurDir In strDir
                    hasDirs.Add(hasDirs.Count, strCurDir)
                    Console.WriteLine("已添加路径:" & strCurDir)
                    Debug.WriteLine("已添加路径:" & strCurDir)
                Next
                For Each strCurDir In strDir
                    hasDirs = GetAllDirs(strCurDir, hasDirs)
                Next
            End If
        Catch ex As Exception
            ' A directory that cannot be listed is logged and skipped. The entries already
            ' collected are kept and returned.
            Console.WriteLine("路径读取失败:" & strPath & "," & ex.Message)
            Debug.WriteLine("路径读取失败:" & strPath & "," & ex.Message)
        End Try
        Return hasDirs
    End Function
    ''' <summary>
    ''' 按起始字符串和结束字符串所在行修改文件内容
    ''' </summary>
    Function ChangeFileContent(ByVal strFile As String, ByVal strStartStr As String, ByVal strEndStr As String)
        ' In both marker strings, every question mark becomes a space before the search.
        strStartStr = strStartStr.Replace("?", " ")
        strEndStr = strEndStr.Replace("?", " ")
        Dim blnNeedReplace = False
        Dim blnReadSuccess = False
        Dim Str = New StreamReader(strFile, System.Text.Encoding.GetEncoding("GB2312"))
        Dim line As String
        Dim ir2, ir4, ic46, ic2start, lc4start, lc4end As Integer
        ic46 = 0
        ' The first pass records the 1-based line number and the column of the first start marker.
        ' From that line onward, including that same line, it records the first line holding the
        ' end marker, then stops.
        Do
            line = Str.ReadLine()
            ic46 = ic46 + 1
            If Not IsNothing(line) Then
                lc4start = -1
                lc4start = line.IndexOf(strStartStr)
                If lc4start >= 0 And Not blnReadSuccess Then
                    blnReadSuccess = True
                    ir2 = ic46
                    ic2start = lc4start
                End If
                lc4start = -1
                lc4start = line.IndexOf(strEndStr)
                If lc4start >= 0 And blnReadSuccess Then
                    blnNeedReplace = True
                    ir4 = ic46
                    lc4end = lc4start
                End If
                If blnReadSuccess And blnNeedReplace Then
                    Exit Do
                End If
            End If
        Loop Until IsNothing(line)
        If blnReadSuccess And blnNeedReplace Then
            ' Nothing is rewritten when both markers fall on the same line; the end marker must be
            ' on a later line.
            If ir4 > ir2 Then
                ic46 = 0
                Str.Close()
                Str = New StreamReader(strFile, System.Text.Encoding.GetEncoding("GB2312"))
                Dim Sw As StreamWriter = New StreamWriter(strFile & ".tmp", False, System.Text.Encoding.GetEncoding("GB2312"))
                Do
                    line = Str.ReadLine()
                    ic46 = ic46 + 1
                    If Not IsNothing(line) Then
                        If ic46 < ir2 Then
                            Sw.WriteLine(line)
                        End If
                        If ic46 = ir2 Then
                            Sw.WriteLine(line.Substring(0, ic2start))
                        End If
                        If ic46 = ir4 Then
                            Sw.WriteLine(line.Substring(lc4end + strEndStr.Length, line.Length - lc4end - strEndStr.Length))
                        End If
                        If ic46 > ir4 Then
                            Try
                                Sw.WriteLine(line)
                            Catch ex As Exception
                                Console.WriteLine(ex.Message & vbCrLf)
                            End Try

                        End If
                    End If
                Loop Until IsNothing(line)
                Sw.Close()
                Str.Close()
                ' The original is deleted, the temporary file is copied in its place, and then the
                ' temporary file is removed.
                File.Delete(strFile)
                File.Copy(strFile & ".tmp", strFile)
                File.Delete(strFile & ".tmp")
                Console.WriteLine("已修改:" & strFile & vbCrLf)
            End If
        End If
    End Function
    ''' <summary>
    ''' 替换文件中起始字符串和结束字符串之间的内容
    ''' </summary>
    Function ChangeFileContentByBetweenStrs(ByVal strFile As String, ByVal strStartStr As String, ByVal strEndStr As String, ByVal strNewStr As String)
        strStartStr = strStartStr.Replace("?", " ")
        strEndStr = strEndStr.Replace("?", " ")
        Dim blnNeedReplace = False
        Dim blnReadSuccess = False
        Dim Str = New StreamReader(strFile, System.Text.Encoding.GetEncoding("GB2312"))
        Dim i2start, i2end As Integer
        Dim strSource, strOld As String
        strSource = Str.ReadToEnd
        ' The whole file is searched as one string for the first start marker and the first end
        ' marker. The end marker must come later in the file, and the block runs from the start
        ' marker through the end of the end marker. For example, "x[a]y[b]" with the markers "["
        ' and "]" gives the block "[a]".
        i2start = strSource.IndexOf(strStartStr)
        i2end = strSource.IndexOf(strEndStr)
        If i2start >= 0 And i2end > i2start Then
            strOld = strSource.Substring(i2start, i2end - i2start + strEndStr.Length)
            ' Replace swaps every copy of that exact block anywhere in the file, not just the one
            ' that was found.
            strSource = strSource.Replace(strOld, strNewStr)
            Dim Sw As StreamWriter = New StreamWriter(strFile & ".tmp", False, System.Text.Encoding.GetEncoding("GB2312"))
            Sw.Write(strSource)
            Sw.Close()
            Str.Close()
            ' A failure while swapping the files is logged rather than thrown.
            Try
                File.Delete(strFile)
                File.Copy(strFile & ".tmp", strFile)
                File.Delete(strFile & ".tmp")
                Console.WriteLine("已修改:" & strFile & vbCrLf)
                Debug.WriteLine("已修改:" & strFile & vbCrLf)
            Catch ex As Exception
                Console.WriteLine("未修改:" & ex.Message & vbCrLf)
                Debug.WriteLine("未修改:" & ex.Message & vbCrLf)
            End Try

        End If
    End Function
    ''' <summary>
    ''' 替换一个文件里的内容
    ''' </summary>
    Function ReplaceFileContent(ByVal strFile As String, ByVal strOldStr As String, ByVal strNewStr As String)
        Dim blnNeedReplace = False
        Dim blnReadSuccess = False
        Dim Str = New StreamReader(strFile, System.Text.Encoding.GetEncoding("GB2312"))
        Dim i2start As Integer
        Dim strSource As String
        strSource = Str.ReadToEnd
        ' The file is rewritten only when strOldStr occurs at least once, and then every
        ' occurrence is replaced.
        i2start = strSource.IndexOf(strOldStr)
        If i2start >= 0 Then
            strSource = strSource.Replace(strOldStr, strNewStr)
            Dim Sw As StreamWriter = New StreamWriter(strFile & ".tmp", False, System.Text.Encoding.GetEncoding("GB2312"))
            Sw.Write(strSource)
            Sw.Close()
            Str.Close()
            Try
                File.Delete(strFile)
                File.Copy(strFile & ".tmp", strFile)
                File.Delete(strFile & ".tmp")
                Console.WriteLine("已修改:" & strFile & vbCrLf)
                Debug.WriteLine("已修改:" & strFile & vbCrLf)
            Catch ex As Exception
                Console.WriteLine("未修改:" & ex.Message & vbCrLf)
                Debug.WriteLine("未修改:" & ex.Message & vbCrLf)
            End Try
        Else
            Console.WriteLine("无需修改:" & strFile & vbCrLf)
            Debug.WriteLine("无需修改:" & strFile & vbCrLf)
        End If

    End Function
    ''' <summary>
    ''' 替换一个路径下所有指定后缀文件里的内容
    ''' </summary>
    Function ReplacePathStr(ByVal strPath As String, ByVal strPattern As String, ByVal strOldStr As String, ByVal strNewStr As String) As Hashtable
        Dim hasPath, hasResult As Hashtable
        Dim strFP, strPath0, strFGP As String
        Dim strCFile() As String
        Dim strPatternUpper, strCodeNoteLine As String
        ' An empty path ends the function at once, and the result is then Nothing.
        If strPath.Length = 0 Then
            Exit Function
        End If
        strPath0 = strPath.Trim
        hasPath = New Hashtable
        Dim i2 As Integer = 0
        hasResult = New Hashtable
        strPatternUpper = strPattern.ToUpper
        i2 = 0
        hasPath = GetAllDirs(strPath, hasPath)
        ' The result is keyed by directory index. Each value is the directory path when its files
        ' were processed, or the exception message when listing or replacing failed there.
        For i As Integer = 0 To hasPath.Count - 1
            strFP = hasPath(i)
            Try
                strCFile = System.IO.Directory.GetFiles(strFP)
                For Each strFGP In strCFile
                    ' The path is upper-cased for the suffix match and passed to
                    ' ReplaceFileContent in that form. It opens the same file only on a
                    ' case-insensitive file system.
                    strFGP = strFGP.ToUpper
                    If strFGP.EndsWith(strPatternUpper) Then
                        ReplaceFileContent(strFGP, strOldStr, strNewStr)
                    End If
                Next
                Console.WriteLine(hasPath(i))
                hasResult.Add(i, hasPath(i))
            Catch e As Exception
                Console.WriteLine(e.Message)
                hasResult.Add(i, e.Message)
            End Try
        Next
        Return hasResult
    End Function
    Function ReplacePathFName(ByVal strPath As String, ByVal strOldFileStr As String, ByVal strNewFileStr As String, ByVal strPosType As EStrPosType) As Hashtable
        Dim hasPath, hasResult As Hashtable
        Dim strPath0, strFGP As String
        Dim strCFile() As String
        If strPath.Trim.Length = 0 Then
            Exit Function
        End If
        strPath0 = strPath.Trim
        hasPath = New Hashtable
        hasResult = New Hashtable
        hasPath = GetAllDirs(strPath, hasPath)
        Dim strNewFP As String
        For i As Integer = 0 To hasPath.Count - 1
            ' Unlike ReplacePathStr, this loop catches nothing, so an exception from GetFiles or
            ' File.Move ends the whole walk.
            strCFile = Directory.GetFiles(hasPath(i))
            For Each strFGP In strCFile
                strFGP = strFGP.ToUpper
                ' Matching compares the upper-cased path with the upper-cased old string, so it
                ' ignores case. The new path keeps the upper-cased parts and inserts strNewFileStr
                ' as given. With EndPos, "C:\D\A.TXT" with ".txt" to ".bak" becomes "C:\D\A.bak".
                ' With MidPos and StartPos, every occurrence inside the file name is replaced.
                ' Each rename is stored as "old->new" under the keys 0, 1, 2 and so on.
                Select Case strPosType
                    Case EStrPosType.EndPos
                        If strFGP.EndsWith(strOldFileStr.ToUpper) Then
                            strNewFP = strFGP.Remove(strFGP.Length - strOldFileStr.Length, strOldFileStr.Length) & strNewFileStr
                            File.Move(strFGP, strNewFP)
                            hasResult.Add(hasResult.Count, strFGP & "->" & strNewFP)
                        End If
                    Case EStrPosType.MidPos
                        If Path.GetFileName(strFGP).IndexOf(strOldFileStr.ToUpper) >= 0 Then
                            strNewFP = Path.Combine(Path.GetDirectoryName(strFGP), Path.GetFileName(strFGP).Replace(strOldFileStr.ToUpper, strNewFileStr))
                            File.Move(strFGP, strNewFP)
                            hasResult.Add(hasResult.Count, strFGP & "->" & strNewFP)
                        End If
                    Case EStrPosType.StartPos
                        If Path.GetFileName(strFGP).StartsWith(strOldFileStr.ToUpper) Then
                            strNewFP = Path.Combine(Path.GetDirectoryName(strFGP), Path.GetFileName(strFGP).Replace(strOldFileStr.ToUpper, strNewFileStr))
                            File.Move(strFGP, strNewFP)
                            hasResult.Add(hasResult.Count, strFGP & "->" & strNewFP)
                        End If
                End Select

            Next
        Next

        Return hasResult
    End Function
    ''' <summary>
    ''' 读入一个文件, 查找到指定行, 在该行之前插入一行
    ''' </summary>
    Function InsertFileContent(ByVal strFile As String, ByVal strNextStr As String, ByVal strInsertStr As String) As String
        Dim sr As StreamReader = New StreamReader(strFile, System.Text.Encoding.GetEncoding("GB2312"))
        Dim slineCur, slinePre, strCFile As String
        Dim ir As Integer
        ' The temporary file is opened in append mode, so any content already in strFile.tmp stays
        ' ahead of the new output.
        Dim sw As StreamWriter = New StreamWriter(strFile & ".tmp", True, System.Text.Encoding.GetEncoding("GB2312"))
        slinePre = ""
        While sr.Peek() >= 0
            slineCur = sr.ReadLine()
            ' strInsertStr goes in before a line that starts with strNextStr, unless the line
            ' before ends with "</summary>". It is written without a line break of its own, so it
            ' must end with one to land on a separate line.
            If slineCur.Trim.StartsWith(strNextStr) And slinePre.Trim.EndsWith("</summary>") = False Then
                sw.Write(strInsertStr)
                sw.WriteLine(slineCur)
            Else
                sw.WriteLine(slineCur)
            End If
            slinePre = slineCur
        End While

        sw.Close()
        sr.Close()
        Try
            File.Delete(strFile)
            File.Copy(strFile & ".tmp", strFile)
            File.Delete(strFile & ".tmp")
            Console.WriteLine("已修改:" & strFile & vbCrLf)
            Debug.WriteLine("已修改:" & strFile & vbCrLf)
        Catch ex As Exception
            Console.WriteLine("未修改:" & ex.Message & vbCrLf)
            Debug.WriteLine("未修改:" & ex.Message & vbCrLf)
        End Try
    End Function
    ''' <summary>
    ''' 向一个文件里插入代码注释，这种代码注释可以在打代码时，根据输入的括号内的参数给自动显示，要求按照VB的标准代码形式，代码行末无注释
    ''' </summary>
    Function InsertFileCodeNote(ByVal strFile As String, ByVal strNextStr As String, ByVal strInsertStr As String) As String
        Dim sr As StreamReader = New StreamReader(strFile, System.Text.Encoding.GetEncoding("GB2312"))
        Dim slineCur, slinePre, scln, strNewInsert, strNotePar, strOldNotePar(), strNotePar0 As String
        Dim ir, ic1, ic2 As Integer
        Dim sw As StreamWriter = New StreamWriter(strFile & ".tmp", True, System.Text.Encoding.GetEncoding("GB2312"))
        slinePre = ""
        While sr.Peek() >= 0
            slineCur = sr.ReadLine()
            ' Lines ending with " _" are joined with their continuation lines, keeping the CRLF
            ' breaks, so the declaration is written back unchanged. Only the copy in scln is
            ' flattened for parsing.
            While slineCur.EndsWith(" _")
                slineCur = slineCur & vbCrLf & sr.ReadLine()
            End While
            scln = slineCur.Trim
            scln = scln.Replace("  ", " ")
            scln = scln.Replace("_", "")
            scln = scln.Replace(vbCrLf, "")
            If slineCur.Trim.StartsWith(strNextStr) And slinePre.Trim.EndsWith("</summary>") = False Then
                ir = scln.IndexOf("(")
                ic2 = scln.LastIndexOf(")")
                ' The parameter text runs from the first "(" to the last ")". When the "(" is at
                ' position 0, a parenthesis is missing, or the list is empty, strInsertStr is
                ' written unchanged.
                If ir > 0 And ic2 > 0 And ic2 > ir Then
                    strNotePar = scln.Substring(ir + 1, ic2 - ir - 1)
                    If strNotePar.Length > 0 Then

                        ' Each parameter is upper-cased and stripped of ByVal, ByRef and Optional.
                        ' The text before the first "AS", minus one character, is kept, and ": "
                        ' is appended twice. For example, "(ByVal a As String, b As Integer)"
                        ' gives "A:: ;B:: ", so the label becomes "参数说明:A:: ;B:: :".
                        strOldNotePar = strNotePar.Split(",")
                        For i As Integer = 0 To strOldNotePar.Length - 1
                            strNotePar0 = strOldNotePar(i).ToUpper.Trim
                            strNotePar0 = strNotePar0.Replace("BYVAL", "").Trim
                            strNotePar0 = strNotePar0.Replace("BYREF", "").Trim
                            strNotePar0 = strNotePar0.Replace("OPTIONAL", "").Trim
                            ic1 = strNotePar0.IndexOf("AS")
                            If ic1 > 0 Then
                                strNotePar0 = strNotePar0.Substring(0, ic1 - 1).Trim
                                strNotePar0 = strNotePar0.Trim & ": "
                            End If
                            strNotePar0 = strNotePar0.Trim & ": "
                            strOldNotePar(i) = strNotePar0
                        Next
                        strNotePar = String.Join(";", strOldNotePar)
                        strNewInsert = strInsertStr.Replace("参数说明:", "参数说明:" & strNotePar & ":")
                        sw.Write(strNewInsert)
                    Else
                        sw.Write(strInsertStr)
                    End If
                Else
                    sw.Write(strInsertStr)
                End If
                sw.WriteLine(slineCur)
            Else
                sw.WriteLine(slineCur)
            End If
            slinePre = slineCur
        End While

        sw.Close()
        sr.Close()
        Try
            File.Delete(strFile)
            File.Copy(strFile & ".tmp", strFile)
            File.Delete(strFile & ".tmp")
            Console.WriteLine("已修改:" & strFile & vbCrLf)
            Debug.WriteLine("已修改:" & strFile & vbCrLf)
        Catch ex As Exception
            Console.WriteLine("未修改:" & ex.Message & vbCrLf)
            Debug.WriteLine("未修改:" & ex.Message & vbCrLf)
        End Try
    End Function
    Function InsertPathCodeNote(ByVal strPath As String, ByVal strNextStr As String, ByVal strInsertStr As String) As Hashtable
        Dim hasPath, hasCodeNote As Hashtable
        Dim strFP, strFGP As String
        Dim strCFile() As String
        hasPath = New Hashtable
        hasCodeNote = New Hashtable
        hasPath = GetAllDirs(strPath, hasPath)
        For i As Integer = 0 To hasPath.Count - 1
            strFP = hasPath(i)
            Try
                ' Every *.vb file in the tree gets InsertFileCodeNote. An exception skips the rest
                ' of that directory and stores its message under the directory's index.
                strCFile = System.IO.Directory.GetFiles(strFP, "*.vb")
                For Each strFGP In strCFile
                    strFGP = strFGP.ToUpper
                    InsertFileCodeNote(strFGP, strNextStr, strInsertStr)
                Next
                Console.WriteLine(hasPath(i))
                hasCodeNote.Add(i, hasPath(i))
            Catch e As Exception
                Console.WriteLine(e.Message)
                hasCodeNote.Add(i, e.Message)
            End Try
        Next
        Return hasCodeNote
    End Function
    Function GetFileCodeNote(ByVal strFile As String) As Hashtable
        Dim hasCodeNote As New Hashtable
        Dim iCodeCount As Integer
        Dim scodeNoteStartLine As String = "''' <summary>"
        Dim scodeNoteEndLine As String = "''' </summary>"
        Dim sr As StreamReader = New StreamReader(strFile, System.Text.Encoding.GetEncoding("GB2312"))
        Dim sline, sCodeNote, slineCN As String
        Dim slinePre As String = ""
        While sr.Peek() >= 0
            sline = sr.ReadLine()
            ' After a "''' <summary>" line, the next line is taken raw as the first text. Trimmed
            ' "'''" lines are added until the closing tag, and the line after whichever line ended
            ' that loop is treated as the declaration.
            If sline.Trim.StartsWith(scodeNoteStartLine) Then
                sCodeNote = sr.ReadLine()
                slineCN = sr.ReadLine()
                While Not IsNothing(slineCN) AndAlso slineCN.Trim <> scodeNoteEndLine AndAlso slineCN.Trim.StartsWith("'''")
                    sCodeNote = sCodeNote & vbCrLf & slineCN.Trim
                    slineCN = sr.ReadLine()
                End While
                slineCN = sr.ReadLine()
                ' A block is kept only when that declaration starts with PUBLIC, ignoring case.
                ' Its "_" continuation lines are added, and the kept blocks are keyed 0, 1, 2 in
                ' file order.
                If Not IsNothing(slineCN) AndAlso slineCN.Trim.ToUpper.StartsWith("PUBLIC") Then
                    sCodeNote = sCodeNote & vbCrLf & slineCN.Trim
                    While slineCN.EndsWith("_")
                        slineCN = sr.ReadLine()
                        sCodeNote = sCodeNote & vbCrLf & slineCN.Trim
                    End While
                    hasCodeNote.Add(iCodeCount, sCodeNote)
                    iCodeCount = iCodeCount + 1
                End If
            End If
        End While
        Return hasCodeNote
    End Function
    Function GetPathCodeNote(ByVal strPath As String) As Hashtable
        Dim hasPath, hasCodeNoteOfPath As Hashtable
        Dim strFP, strFGP As String
        Dim strCFile() As String
        hasPath = New Hashtable
        hasCodeNoteOfPath = New Hashtable
        hasPath = GetAllDirs(strPath, hasPath)
        For i As Integer = 0 To hasPath.Count - 1
            strFP = hasPath(i)
            Try
                strCFile = System.IO.Directory.GetFiles(strFP, "*.vb")
                For Each strFGP In strCFile
                    strFGP = strFGP.ToUpper
                    ' Each *.vb file adds one entry, keyed by a running count, holding the table
                    ' from GetFileCodeNote. No file names are stored, and directories that fail
                    ' are logged and add nothing.
                    hasCodeNoteOfPath.Add(hasCodeNoteOfPath.Count, GetFileCodeNote(strFGP))
                Next
                Console.WriteLine(hasPath(i))
            Catch e As Exception
                Console.WriteLine(e.Message)
            End Try
        Next
        Return hasCodeNoteOfPath
    End Function
End Class
