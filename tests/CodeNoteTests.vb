Imports System.IO
Imports System.Text
Imports PCLASS_B001.pub

''' <summary>
''' The source-comment tools clsTCodeNote and clsTChFileStr on small VB files the test writes (GB2312, as the tools
''' read and write them). The path-wide tools that upper-case every file name (GetPathNoteB, InsertPathCodeNote,
''' GetPathCodeNote, ReplacePathStr, ReplacePathFName) assume Windows' case-blind file names and find no file on
''' Linux; AddPathNoteB keeps the names and runs.
''' </summary>
<Collection("CurrentDirectory")>
Public Class CodeNoteTests
    Implements IDisposable

    Private Shared ReadOnly Gb As Encoding = Encoding.GetEncoding("GB2312")
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath(), "CodeNote" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _oldDirectory As String = Environment.CurrentDirectory

    Private Const Source As String =
        "Public Class clsGoods" & vbCrLf &
        "    Public Function GetPrice(ByVal strCode As String, ByVal iCount As Integer) As Decimal" & vbCrLf &
        "        Return 0 ' 价格" & vbCrLf &
        "    End Function" & vbCrLf &
        "End Class" & vbCrLf

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(_folder, "src"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' GetAllDirs moves the current directory into the folders it walks.
        Environment.CurrentDirectory = _oldDirectory
        Directory.Delete(_folder, True)
    End Sub

    Private Function Written(ByVal strName As String, ByVal strText As String) As String
        Dim strFile As String = Path.Combine(_folder, "src", strName)
        File.WriteAllText(strFile, strText, Gb)
        Return strFile
    End Function

    <Fact>
    Public Sub AddNoteBThenGetNoteBReadsTheNotesBack()
        Dim strFile As String = Written("goods.vb", Source)
        Dim n As New clsTCodeNote
        n.AddNoteB(strFile, clsTCodeNote.NoteType.NoteClass)
        n.AddNoteB(strFile, clsTCodeNote.NoteType.NoteFunc)
        n.AddNoteB(strFile, clsTCodeNote.NoteType.NoteFunc)
        Assert.Contains("        Return 0 ' 价格", File.ReadAllText(strFile, Gb))
        Dim notes As Hashtable = n.GetNoteB(strFile)
        Assert.Equal(2, notes.Count)
        Dim c As clsTCodeNote.FunctionNote = CType(notes(0), clsTCodeNote.FunctionNote)
        Assert.Equal("注释类型:类", c.NoteType)
        Assert.Equal("Public Class clsGoods", c.FuncDef)
        Dim f As clsTCodeNote.FunctionNote = CType(notes(1), clsTCodeNote.FunctionNote)
        Assert.Equal("注释类型:函数", f.NoteType)
        Assert.Equal("编码人员:admin", f.Author)
        Assert.StartsWith("参数说明:STRCODE", f.ParaDesc)
        Assert.Contains("ICOUNT", f.ParaDesc)
        Assert.StartsWith("Public Function GetPrice(", f.FuncDef)
    End Sub

    <Fact>
    Public Sub AddPathNoteBNotesTheFilesOfEachSubfolder()
        Dim strFile As String = Written("goods.vb", Source)
        Dim ht As Hashtable = New clsTCodeNote().AddPathNoteB(_folder)
        Assert.Equal(Path.Combine(_folder, "src"), ht(0))
        Assert.Equal(2, New clsTChFileStr().GetFileCodeNote(strFile).Count)
    End Sub

    <Fact>
    Public Sub InsertFileContentPutsTheTextBeforeEachMatchingLine()
        Dim strFile As String = Written("goods.vb", Source)
        Call New clsTChFileStr().InsertFileContent(strFile, "Public Function", "    ' 取价" & vbCrLf)
        Assert.Contains("    ' 取价" & vbCrLf & "    Public Function GetPrice", File.ReadAllText(strFile, Gb))
    End Sub

    <Fact>
    Public Sub ReplaceFileContentReplacesEveryOccurrence()
        Dim strFile As String = Path.Combine(_folder, "a.vb")
        File.WriteAllText(strFile, "Dim a = 1" & vbLf & "a = a + 1" & vbLf)
        Call New clsTChFileStr().ReplaceFileContent(strFile, "a", "库存")
        Assert.Equal("Dim 库存 = 1" & vbLf & "库存 = 库存 + 1" & vbLf, File.ReadAllText(strFile))
    End Sub

    <Fact>
    Public Sub ChangeFileContentByBetweenStrsReplacesTheSpan()
        Dim strFile As String = Path.Combine(_folder, "a.vb")
        File.WriteAllText(strFile, "x = 1 '<old>" & vbLf & "y = 2" & vbLf & "'</old> z = 3")
        Call New clsTChFileStr().ChangeFileContentByBetweenStrs(strFile, "'<old>", "'</old>", "'新")
        Assert.Equal("x = 1 '新 z = 3", File.ReadAllText(strFile))
    End Sub

    <Fact>
    Public Sub ChangeFileContentCutsFromTheStartLineToTheEndString()
        Dim strFile As String = Path.Combine(_folder, "a.vb")
        File.WriteAllText(strFile, "a" & vbLf & "x #region y" & vbLf & "b" & vbLf & "z #end w" & vbLf & "c" & vbLf)
        Call New clsTChFileStr().ChangeFileContent(strFile, "#region", "#end")
        Assert.Equal("a" & vbLf & "#region y" & vbLf & " w" & vbLf & "c" & vbLf, File.ReadAllText(strFile).Replace(vbCrLf, vbLf))
    End Sub
End Class
