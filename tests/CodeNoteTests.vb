Imports System.IO
Imports System.Text
Imports PCLASS_B001.pub

''' <summary>
''' The source-comment tools clsTCodeNote and clsTChFileStr on small VB files the test writes (GB2312, as the tools
''' read and write them). The path-wide tools that upper-case every file name (GetPathNoteB, InsertPathCodeNote,
''' GetPathCodeNote, ReplacePathStr, ReplacePathFName) assume Windows' case-blind file names and find no file on
''' Linux; AddPathNoteB keeps the names and runs. Each walks the folder given and every folder below it.
''' </summary>
<Collection("CurrentDirectory")>
Public Class CodeNoteTests
    Implements IDisposable

    ''' <summary>
    ''' This is the encoding the tools read and write in, so the test files and the results are
    ''' compared as the tools see them.
    ''' </summary>
    Private Shared ReadOnly Gb As Encoding = Encoding.GetEncoding("GB2312")
    ''' <summary>
    ''' A fresh folder for each test instance keeps runs from sharing files, and Dispose removes it
    ''' with everything the tools wrote.
    ''' </summary>
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "CodeNote" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' It is taken when the instance is built, before any tool runs, so Dispose has the value to
    ''' restore.
    ''' </summary>
    Private ReadOnly _oldDirectory As String = Environment.CurrentDirectory

    ''' <summary>
    ''' One class, one function with two parameters, and a trailing Chinese comment. That is enough
    ''' for a class note, a function note with parameter names, and a check that code lines are left
    ''' untouched.
    ''' </summary>
    Private Const Source As String =
        "Public Class clsGoods" & vbCrLf &
        "    Public Function GetPrice(ByVal strCode As String, ByVal iCount As Integer) As Decimal" & vbCrLf &
        "        Return 0 ' 价格" & vbCrLf &
        "    End Function" & vbCrLf &
        "End Class" & vbCrLf

    ''' <summary>
    ''' Written puts every file under src, so AddPathNoteB always has a subfolder below the root to
    ''' walk.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Path.Combine(_folder, "src"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' GetAllDirs moves the current directory into the folders it walks.
        Environment.CurrentDirectory = _oldDirectory
        ' This recursive delete comes after the working directory is restored, so the folder is no
        ' longer current when it goes.
        Directory.Delete(_folder, True)
    End Sub

    ''' <summary>
    ''' Writes the text in GB2312 under src and returns the full path the tools take.
    ''' </summary>
    Private Function Written(ByVal strName As String, ByVal strText As String) As String
        Dim strFile As String = Path.Combine(_folder, "src", strName)
        File.WriteAllText(strFile, strText, Gb)
        Return strFile
    End Function

    <Fact>
    Public Sub AddNoteBThenGetNoteBReadsTheNotesBack()
        Dim strFile As String = Written("goods.vb", Source)
        Dim n As New clsTCodeNote
        ' It is called once for the class and twice for functions, yet only two notes are read
        ' back. So a function that already has a note gets no second one.
        n.AddNoteB(strFile, clsTCodeNote.NoteType.NoteClass)
        n.AddNoteB(strFile, clsTCodeNote.NoteType.NoteFunc)
        n.AddNoteB(strFile, clsTCodeNote.NoteType.NoteFunc)
        ' Noting must leave the code line and its trailing comment exactly as they were.
        Assert.Contains("        Return 0 ' 价格", File.ReadAllText(strFile, Gb))
        ' Notes are keyed 0, 1 and so on in file order: the class note first, then the function's.
        Dim notes As Hashtable = n.GetNoteB(strFile)
        Assert.Equal(2, notes.Count)
        Dim c As clsTCodeNote.FunctionNote = CType(notes(0), clsTCodeNote.FunctionNote)
        Assert.Equal("注释类型:类", c.NoteType)
        Assert.Equal("Public Class clsGoods", c.FuncDef)
        Dim f As clsTCodeNote.FunctionNote = CType(notes(1), clsTCodeNote.FunctionNote)
        Assert.Equal("注释类型:函数", f.NoteType)
        Assert.Equal("编码人员:admin", f.Author)
        ' Parameter names come back upper-cased, STRCODE first and then ICOUNT.
        Assert.StartsWith("参数说明:STRCODE", f.ParaDesc)
        Assert.Contains("ICOUNT", f.ParaDesc)
        Assert.StartsWith("Public Function GetPrice(", f.FuncDef)
    End Sub

    <Fact>
    Public Sub AddPathNoteBNotesTheFilesOfTheFolderAndEachSubfolder()
        ' One file sits in src and one in the root, so both levels of the walk are checked.
        Dim strFile As String = Written("goods.vb", Source)
        Dim strRootFile As String = Path.Combine(_folder, "root.vb")
        File.WriteAllText(strRootFile, Source, Gb)
        ' The returned table lists the folders walked: the root at key 0, then src.
        Dim ht As Hashtable = New clsTCodeNote().AddPathNoteB(_folder)
        Assert.Equal(_folder, ht(0))
        Assert.Equal(Path.Combine(_folder, "src"), ht(1))
        ' Two notes in each file (class and function) show that files in both folders were noted.
        Assert.Equal(2, New clsTChFileStr().GetFileCodeNote(strFile).Count)
        Assert.Equal(2, New clsTChFileStr().GetFileCodeNote(strRootFile).Count)
    End Sub

    <Fact>
    Public Sub GetNoteBTakesNothingFromTheNoteBefore()
        ' A function note with a parameter line, followed by a class note without one.
        Dim strFile As String = Written("two.vb",
            "''' <summary>" & vbCrLf & "''' 注释类型:函数" & vbCrLf & "''' 参数说明:X" & vbCrLf & "''' </summary>" & vbCrLf &
            "Public Function F(ByVal X As Integer) As Integer" & vbCrLf & "End Function" & vbCrLf &
            "''' <summary>" & vbCrLf & "''' 注释类型:类" & vbCrLf & "''' </summary>" & vbCrLf & "Public Class B" & vbCrLf & "End Class" & vbCrLf)
        ' Item 1 is the class note. Its ParaDesc must stay Nothing rather than carry over X from
        ' the function note before it.
        Dim c As clsTCodeNote.FunctionNote = CType(New clsTCodeNote().GetNoteB(strFile)(1), clsTCodeNote.FunctionNote)
        Assert.Equal("Public Class B", c.FuncDef)
        Assert.Null(c.ParaDesc)
    End Sub

    <Fact>
    Public Sub GetFileCodeNoteReadsIndentedNotesUpToTheEndOfTheFile()
        ' The notes are indented inside the class, and a summary at the very end of the file is
        ' never closed.
        Dim strFile As String = Written("indent.vb",
            "Public Class A" & vbCrLf & "    ''' <summary>" & vbCrLf & "    ''' 取价" & vbCrLf & "    ''' </summary>" & vbCrLf &
            "    Public Function GetPrice() As Decimal" & vbCrLf & "        Return 0" & vbCrLf & "    End Function" & vbCrLf &
            "End Class" & vbCrLf & "''' <summary>" & vbCrLf & "''' 未完")
        Dim ht As Hashtable = New clsTChFileStr().GetFileCodeNote(strFile)
        ' The unclosed summary at the end adds no entry, so only the indented function's note is
        ' counted.
        Assert.Equal(1, ht.Count)
        ' The entry ends with the declaration that follows the note, with its indentation kept.
        Assert.EndsWith("Public Function GetPrice() As Decimal", CStr(ht(0)))
    End Sub

    <Fact>
    Public Sub InsertFileContentPutsTheTextBeforeEachMatchingLine()
        Dim strFile As String = Written("goods.vb", Source)
        ' The inserted text goes above the indented function line and brings its own indentation.
        Call New clsTChFileStr().InsertFileContent(strFile, "Public Function", "    ' 取价" & vbCrLf)
        Assert.Contains("    ' 取价" & vbCrLf & "    Public Function GetPrice", File.ReadAllText(strFile, Gb))
    End Sub

    <Fact>
    Public Sub ReplaceFileContentReplacesEveryOccurrence()
        Dim strFile As String = Path.Combine(_folder, "a.vb")
        File.WriteAllText(strFile, "Dim a = 1 ' 数量" & vbLf & "a = a + 1" & vbLf, Gb)
        ' A plain substring replace: all three occurrences of a change, and the LF line endings
        ' stay as written.
        Call New clsTChFileStr().ReplaceFileContent(strFile, "a", "库存")
        Assert.Equal("Dim 库存 = 1 ' 数量" & vbLf & "库存 = 库存 + 1" & vbLf, File.ReadAllText(strFile, Gb))
    End Sub

    <Fact>
    Public Sub ChangeFileContentByBetweenStrsReplacesTheSpan()
        Dim strFile As String = Path.Combine(_folder, "a.vb")
        ' Written with the default UTF-8 but all ASCII apart from what is replaced, so reading it
        ' back as GB2312 still matches.
        File.WriteAllText(strFile, "x = 1 '<old>" & vbLf & "y = 2" & vbLf & "'</old> z = 3")
        ' The span from '<old> through '</old> becomes '新, with both markers and the line breaks
        ' inside it gone. Text outside the span stays.
        Call New clsTChFileStr().ChangeFileContentByBetweenStrs(strFile, "'<old>", "'</old>", "'新")
        Assert.Equal("x = 1 '新 z = 3", File.ReadAllText(strFile, Gb))
        ' Only the end string: nothing to replace.
        Call New clsTChFileStr().ChangeFileContentByBetweenStrs(strFile, "'<new>", "z", "-")
        ' The file is left exactly as it was.
        Assert.Equal("x = 1 '新 z = 3", File.ReadAllText(strFile, Gb))
    End Sub

    <Fact>
    Public Sub ChangeFileContentCutsFromTheStartLineToTheEndString()
        Dim strFile As String = Path.Combine(_folder, "a.vb")
        ' Lines a and c lie outside the cut, and the markers sit mid-line to show where the cut
        ' starts and stops.
        File.WriteAllText(strFile, "a" & vbLf & "x #region y" & vbLf & "b" & vbLf & "z #end w" & vbLf & "c" & vbLf)
        Call New clsTChFileStr().ChangeFileContent(strFile, "#region", "#end")
        ' The cut starts at #region inside its line and stops just after #end. So "x " and " w"
        ' remain with their line breaks, and line endings are normalised before comparing.
        Assert.Equal("a" & vbLf & "x " & vbLf & " w" & vbLf & "c" & vbLf, File.ReadAllText(strFile).Replace(vbCrLf, vbLf))
    End Sub
End Class
