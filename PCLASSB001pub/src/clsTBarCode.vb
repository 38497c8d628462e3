''' <summary>
''' Keeps one barcode's settings and draws it as one-pixel columns on a Graphics surface:
''' PrintBarCode draws the bars, then PrintUpcText or PrintC39Text writes the text over them.
''' SetBarCodePara must run first, because every drawing method reads _code and _height.
''' GetCoCodeFromBarCode reads no fields.
''' </summary>
Public Class clsTBarCode

    Private _code As String
    Private _height As Integer
    Private _width As Integer
    Private _mode As String
    Private _text As Integer

    ''' <summary>
    ''' Seven-module patterns for the first six UPC digits, indexed by digit value; '1' is a
    ''' one-pixel black column and '0' a one-pixel gap.
    ''' </summary>
    Private Left() As String = {"0001101", "0011001", "0010011", "0111101", "0100011", "0110001", _
            "0101111", "0111011", "0110111", "0001011"}
    ''' <summary>
    ''' Patterns for the last six digits, indexed and read the same way as Left.
    ''' </summary>
    Private Rght() As String = {"1110010", "1100110", "1101100", "1000010", "1011100", "1001110", _
            "1010000", "1000100", "1001000", "1110100"}

    ''' <summary>
    ''' Only stores the settings for later drawing calls; it draws nothing and does not check
    ''' the code's length or characters.
    ''' </summary>
    Public Sub SetBarCodePara(ByVal strCode As String, ByVal iHeight As Integer, ByVal iWidth As Integer, _
        ByVal strMode As String, ByVal iText As Integer)

        _code = strCode
        _height = iHeight
        _width = iWidth
        _mode = strMode

        ' Any value other than 0 or 1, e.g. 5 or -1, is stored as 0.
        If iText <> 0 And iText <> 1 Then
            iText = 0
        End If
        _text = iText
    End Sub

    Public Sub PrintUpcText(ByVal graph As Drawing.Graphics, ByVal code As String)
        ' Two white strips blank the lower part of the digit bars so the text can be read:
        ' with PrintUpc's columns, x 8 to 48 covers the left digits and x 54 to 95 the right
        ' ones, while the guard bars at x 4, 6, 50, 52, 96 and 98 stay full length.
        graph.FillRectangle(System.Drawing.Brushes.White, 8, 18, 41, 9)
        graph.FillRectangle(System.Drawing.Brushes.White, 54, 18, 42, 9)
        Dim strprint As String
        ' The text comes from the _code field, not the code argument, and needs at least 12
        ' characters, e.g. "012345678905" is shown as "012345 678905".
        strprint = _code.Substring(0, 6) & Space(1) & _code.Substring(6, 6)
        graph.DrawString(strprint, New System.Drawing.Font("Courier New", 8), _
            System.Drawing.Brushes.Black, 7, 17)
    End Sub

    Public Sub PrintC39Text(ByVal graph As Drawing.Graphics, ByVal code As String)

        Dim str As String = String.Empty

        ' A space goes after every character to spread the monospaced text out, e.g. "AB1"
        ' becomes "A B 1 ".
        For Each letter As Char In code
            str += letter.ToString & " "
        Next

        ' Nothing is blanked first, so the text is drawn over whatever is already at (4, 21).
        graph.DrawString(str, New System.Drawing.Font("Courier New", 9), _
            System.Drawing.Brushes.Black, 4, 21)
    End Sub

    Public Sub PrintBarCode(ByVal graph As Drawing.Graphics, ByVal mode As String)
        ' The match ignores case; any other mode, including an empty string, draws Code 39.
        ' The argument is used here, not the stored _mode.
        If mode.ToLower = "upc-a" Then
            PrintUpc(graph)
        Else
            PrintCode39(graph)
        End If
    End Sub

#Region "Print UPC black bars"

    Private Sub PrintUpc(ByVal graph As Drawing.Graphics)

        Dim pattern As String

        Dim CurrentX As Integer
        Dim y1 As Integer, y2 As Integer

        Dim LeftStr As String
        Dim RhtStr As String

        Dim x1Location As Integer
        Dim ycode As Integer

        Dim tmpScale As Integer

        ' Bars run from y = 2 to y = _height - 5; e.g. _height 30 gives bars from 2 to 25,
        ' reaching into the strip that PrintUpcText blanks from y 18 to 26.
        tmpScale = _height - 7

        x1Location = 4
        ycode = 2


        y2 = ycode + tmpScale


        ' _code needs at least 12 characters, and only the first 12 are drawn, six on each
        ' side of the middle guard.
        LeftStr = _code.Substring(0, 6)
        RhtStr = _code.Substring(6, 6)

        ' Each module is one pixel wide, so from x = 4 the start guard takes x 4 to 6, the
        ' left digits 7 to 48, the middle guard 49 to 53, the right digits 54 to 95 and the
        ' end guard 96 to 98: 95 columns in all.
        CurrentX = x1Location


        'draw the start sequence (101)
        y1 = ycode
        graph.DrawLine(System.Drawing.Pens.Black, CurrentX, y1, CurrentX, y2)
        CurrentX = CurrentX + 1
        ' Skip for a white bar
        CurrentX = CurrentX + 1
        graph.DrawLine(System.Drawing.Pens.Black, CurrentX, y1, CurrentX, y2)
        CurrentX = CurrentX + 1

        For Each i As Char In LeftStr
            ' Val turns the digit character into the table index; a non-digit gives 0 and is
            ' drawn with digit 0's pattern.
            Dim q As Integer = Val(i)
            pattern = Left(q)
            For Each j As Char In pattern
                If j = "1"c Then
                    graph.DrawLine(System.Drawing.Pens.Black, CurrentX, y1, CurrentX, y2)
                    CurrentX = CurrentX + 1
                Else
                    ' Skip for a white bar
                    CurrentX = CurrentX + 1
                End If
            Next
        Next

        'draw the middle sequence (01010)
        ' Skip for a white bar
        CurrentX = CurrentX + 1
        graph.DrawLine(System.Drawing.Pens.Black, CurrentX, y1, CurrentX, y2)
        CurrentX = CurrentX + 1
        ' Skip for a white bar
        CurrentX = CurrentX + 1
        graph.DrawLine(System.Drawing.Pens.Black, CurrentX, y1, CurrentX, y2)
        CurrentX = CurrentX + 1
        ' Skip for a white bar
        CurrentX = CurrentX + 1

        For Each k As Char In RhtStr
            Dim q As Integer = Val(k)
            pattern = Rght(q)
            For Each j As Char In pattern
                If j = "1"c Then
                    graph.DrawLine(System.Drawing.Pens.Black, CurrentX, y1, CurrentX, y2)
                    CurrentX = CurrentX + 1
                Else
                    ' Skip for a white bar
                    CurrentX = CurrentX + 1
                End If
            Next
        Next

        'draw the end sequence (101)
        graph.DrawLine(System.Drawing.Pens.Black, CurrentX, y1, CurrentX, y2)
        CurrentX = CurrentX + 1
        ' Skip for a white bar
        CurrentX = CurrentX + 1
        graph.DrawLine(System.Drawing.Pens.Black, CurrentX, y1, CurrentX, y2)
        CurrentX = CurrentX + 1
    End Sub

#End Region

#Region "Print Code39 black bars"

    Private Sub PrintCode39(ByVal graph As Drawing.Graphics)

        Dim strMsg As String
        Dim pattern As String

        Dim CurrentX As Integer
        Dim y1 As Integer, y2 As Integer

        Dim i As Integer
        Dim tmpCode As String
        Dim x1Location As Integer
        Dim ycode As Integer

        Dim tmpScale As Integer

        'decrease the height With thr scale height
        tmpScale = _height - 7

        'Current Y position On the object.

        x1Location = 4
        ycode = 2
        y2 = ycode + tmpScale

        CurrentX = x1Location

        ' Any asterisks in the code are removed and one is added at each end as start and stop
        ' characters, e.g. "A*1" becomes "*A1*".
        strMsg = "*" & Replace(_code, "*", "") & "*"

        ' Each character adds 16 one-pixel columns, so "*A1*" spans 64 columns, from x 4 to
        ' 67.
        For i = 0 To strMsg.Length - 1
            tmpCode = GetC39Pattern(strMsg.Substring(i, 1))
            For Each j As Char In tmpCode
                If j = "1"c Then
                    graph.DrawLine(System.Drawing.Pens.Black, CurrentX, ycode, CurrentX, y2)
                    CurrentX = CurrentX + 1
                Else
                    ' Skip for a white bar
                    CurrentX = CurrentX + 1
                End If
            Next
        Next
    End Sub

#Region "Patterns for Code-39 Barcode"

    ' We need to do this for Barcode patterns to be separate.
    Private Function GetC39Pattern(ByVal letter As String) As String
        ' A character with no Code 39 pattern, e.g. "#", gets an empty one and is not drawn.
        Dim pattern As String = ""
        ' Upper-casing first lets lowercase letters share the upper-case patterns, e.g. "a"
        ' draws as "A".
        Select Case letter.ToUpper
            Case "1" : pattern = "1110100010101110"
            Case "2" : pattern = "1011100010101110"
            Case "3" : pattern = "1110111000101010"
            Case "4" : pattern = "1010001110101110"
            Case "5" : pattern = "1110100011101010"
            Case "6" : pattern = "1011100011101010"
            Case "7" : pattern = "1010001011101110"
            Case "8" : pattern = "1110100010111010"
            Case "9" : pattern = "1011100010111010"
            Case "0" : pattern = "1010001110111010"
            Case "A" : pattern = "1110101000101110"
            Case "B" : pattern = "1011101000101110"
            Case "C" : pattern = "1110111010001010"
            Case "D" : pattern = "1010111000101110"
            Case "E" : pattern = "1110101110001010"
            Case "F" : pattern = "1011101110001010"
            Case "G" : pattern = "1010100011101110"
            Case "H" : pattern = "1110101000111010"
            Case "I" : pattern = "1011101000111010"
            Case "J" : pattern = "1010111000111010"
            Case "K" : pattern = "1110101010001110"
            Case "L" : pattern = "1011101010001110"
            Case "M" : pattern = "1110111010100010"
            Case "N" : pattern = "1010111010001110"
            Case "O" : pattern = "1110101110100010"
            Case "P" : pattern = "1011101110100010"
            Case "Q" : pattern = "1010101110001110"
            Case "R" : pattern = "1110101011100010"
            Case "S" : pattern = "1011101011100010"
            Case "T" : pattern = "1010111011100010"
            Case "U" : pattern = "1110001010101110"
            Case "V" : pattern = "1000111010101110"
            Case "W" : pattern = "1110001110101010"
            Case "X" : pattern = "1000101110101110"
            Case "Y" : pattern = "1110001011101010"
            Case "Z" : pattern = "1000111011101010"
            Case "-" : pattern = "1000101011101110"
            Case "." : pattern = "1110001010111010"
            Case " " : pattern = "1000111010111010"
            Case "*" : pattern = "1000101110111010"
            Case "$" : pattern = "1000100010001010"
            Case "/" : pattern = "1000100010100010"
            Case "+" : pattern = "1000101000100010"
            Case "%" : pattern = "1010001000100010"
        End Select
        Return pattern
    End Function

#End Region
#End Region

    ''' <summary>
    ''' Returns a leading part of strCode chosen by its first three characters, compared as text:
    ''' 690 or 691 gives the first 7 characters, and 692 to 694 gives the first 8. Any other prefix
    ''' (letters too), or a code shorter than 4 characters or than the part it asks for, gives an
    ''' empty string. E.g. "6921234567890" returns "69212345".
    ''' </summary>
    Public Function GetCoCodeFromBarCode(ByVal strCode As String) As String
        If strCode.Length < 4 Then
            Return ""
        End If
        Dim strPrefix As String = strCode.Substring(0, 3)
        If (strPrefix = "690" Or strPrefix = "691") And strCode.Length >= 7 Then
            Return strCode.Substring(0, 7)
        Else
            If (strPrefix = "692" Or strPrefix = "693" Or strPrefix = "694") And strCode.Length >= 8 Then
                Return strCode.Substring(0, 8)
            End If
        End If
        Return ""
    End Function

End Class
