Imports System.Drawing
Imports PCLASS_B001.pub

''' <summary>
''' clsTBarCode drawing Code 39 and UPC-A into a Bitmap (System.Drawing over Mono's libgdiplus), read back column by
''' column; and the company code of a Chinese (690-694) barcode.
''' </summary>
Public Class BarCodeTests
    ''' <summary>"1" for each dark pixel of row y from x0 to x1, "0" for each light one.</summary>
    Private Shared Function Row(ByVal bmp As Bitmap, ByVal y As Integer, ByVal x0 As Integer, ByVal x1 As Integer) As String
        Dim s As String = ""
        For x As Integer = x0 To x1
            s &= If(bmp.GetPixel(x, y).R < 128, "1", "0")
        Next
        Return s
    End Function

    Private Shared Function Blank(ByVal w As Integer, ByVal h As Integer, ByRef g As Graphics) As Bitmap
        Dim bmp As New Bitmap(w, h)
        g = Graphics.FromImage(bmp)
        g.Clear(Color.White)
        Return bmp
    End Function

    <Fact>
    Public Sub DrawsCode39BarsBetweenStartAndStopCharacters()
        Dim g As Graphics = Nothing
        Dim bmp As Bitmap = Blank(80, 40, g)
        Dim b As New clsTBarCode
        b.SetBarCodePara("a1", 30, 80, "", 1)
        b.PrintBarCode(g, "")
        ' *, A, 1, * at 16 one-pixel columns each from x 4; bars from y 2 to 25.
        Assert.Equal("0000" & "1000101110111010" & "1110101000101110" & "1110100010101110" & "1000101110111010" & "0000", Row(bmp, 10, 0, 71))
        Assert.Equal(Row(bmp, 10, 0, 71), Row(bmp, 25, 0, 71))
        Assert.DoesNotContain("1", Row(bmp, 27, 0, 79))
        b.PrintC39Text(g, "A1")
        Assert.Contains("1", Row(bmp, 27, 0, 79))
    End Sub

    <Fact>
    Public Sub Code39LeavesOutACharacterItHasNoPatternFor()
        Dim g As Graphics = Nothing
        Dim bmp As Bitmap = Blank(80, 40, g)
        Dim b As New clsTBarCode
        b.SetBarCodePara("a#1", 30, 80, "", 1)
        b.PrintBarCode(g, "")
        Assert.Equal("0000" & "1000101110111010" & "1110101000101110" & "1110100010101110" & "1000101110111010" & "0000", Row(bmp, 10, 0, 71))
    End Sub

    <Fact>
    Public Sub DrawsCode39SymbolsWithThreeWideSpaces()
        Dim g As Graphics = Nothing
        Dim bmp As Bitmap = Blank(112, 40, g)
        Dim b As New clsTBarCode
        b.SetBarCodePara("$/+%", 30, 112, "", 1)
        b.PrintBarCode(g, "")
        Assert.Equal("1000100010001010" & "1000100010100010" & "1000101000100010" & "1010001000100010", Row(bmp, 10, 20, 83))
    End Sub

    <Fact>
    Public Sub DrawsUpcAWithGuardsAndTheDigitsBelow()
        Dim g As Graphics = Nothing
        Dim bmp As Bitmap = Blank(104, 40, g)
        Dim b As New clsTBarCode
        b.SetBarCodePara("012345678905", 30, 104, "UPC-A", 1)
        b.PrintBarCode(g, "upc-a")
        Dim strLeft As String = "0001101" & "0011001" & "0010011" & "0111101" & "0100011" & "0110001"
        Dim strRight As String = "1010000" & "1000100" & "1001000" & "1110100" & "1110010" & "1001110"
        Assert.Equal("101" & strLeft & "01010" & strRight & "101", Row(bmp, 10, 4, 98))
        b.PrintUpcText(g, "012345678905")
        ' The digit bars are cut short for the text; the guard bars keep their length.
        Assert.Equal("1", Row(bmp, 24, 4, 4))
        Assert.Equal("1", Row(bmp, 24, 52, 52))
        Assert.Equal("1", Row(bmp, 24, 98, 98))
    End Sub

    <Fact>
    Public Sub GetCoCodeFromBarCodeTakesTheCompanyPrefix()
        Dim b As New clsTBarCode
        Assert.Equal("6901234", b.GetCoCodeFromBarCode("6901234567892"))
        Assert.Equal("69212345", b.GetCoCodeFromBarCode("6921234567890"))
        Assert.Equal("", b.GetCoCodeFromBarCode("4901234567894"))
        Assert.Equal("", b.GetCoCodeFromBarCode("690"))
        Assert.Equal("", b.GetCoCodeFromBarCode("690123"))
        Assert.Equal("", b.GetCoCodeFromBarCode("6921234"))
    End Sub
End Class
