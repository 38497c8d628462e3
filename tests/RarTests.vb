Imports System.IO
Imports System.Text
Imports PCLASS_C001.pub

''' <summary>
''' clsTRar extracts a RAR archive. Debian has no RAR packer, so WriteStoredRar writes a RAR 4.x archive
''' holding one stored (uncompressed) file. These tests change the current directory: any test that
''' depends on it belongs to the collection "CurrentDirectory" too.
''' </summary>
<Collection("CurrentDirectory")>
Public Class RarTests
    <Fact>
    Public Sub UnRARSpaceFileExtractsIntoTheFolder()
        Dim strDir As String = NewFolder()
        WriteStoredRar(Path.Combine(strDir, "ydsale.rar"), "ydsale.mdb", Encoding.UTF8.GetBytes("商品信息"))
        ' The caller builds <app>\ydsale.rar and <app>\ with Windows separators.
        Assert.True(New clsTRar().UnRARSpaceFile(strDir & "\ydsale.rar", strDir & "\"))
        Assert.Equal("商品信息", File.ReadAllText(Path.Combine(strDir, "ydsale.mdb"), Encoding.UTF8))
        Directory.Delete(strDir, True)
    End Sub

    <Fact>
    Public Sub UnRARExtractsInTheCurrentDirectory()
        Dim strOld As String = Environment.CurrentDirectory
        Dim strDir As String = NewFolder()
        Try
            Environment.CurrentDirectory = strDir
            WriteStoredRar("DownData.rar", "DownData.exe", New Byte() {&H4D, &H5A, 0, 1, 2})
            Assert.True(New clsTRar().UnRAR("", "DownData.rar", ""))
            Assert.Equal(New Byte() {&H4D, &H5A, 0, 1, 2}, File.ReadAllBytes("DownData.exe"))
            File.WriteAllText("Bad.rar", "not a rar")
            Assert.False(New clsTRar().UnRAR("", "Bad.rar", ""))
        Finally
            Environment.CurrentDirectory = strOld
            Directory.Delete(strDir, True)
        End Try
    End Sub

    Private Shared Function NewFolder() As String
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "rar" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strDir)
        Return strDir
    End Function

    ''' <summary>Marker block, archive header, file header (method 0x30 = stored), data, end block.</summary>
    Private Shared Sub WriteStoredRar(ByVal strRar As String, ByVal strName As String, ByVal data() As Byte)
        Dim name() As Byte = Encoding.ASCII.GetBytes(strName)
        Using w As New BinaryWriter(File.Create(strRar))
            w.Write(New Byte() {&H52, &H61, &H72, &H21, &H1A, &H7, &H0})
            WriteBlock(w, &H73, &H0, New Byte(5) {})
            Dim h As New MemoryStream
            Using hw As New BinaryWriter(h)
                hw.Write(CUInt(data.Length))             ' PACK_SIZE
                hw.Write(CUInt(data.Length))             ' UNP_SIZE
                hw.Write(CByte(0))                       ' HOST_OS: MS-DOS
                hw.Write(Crc32(data))                    ' FILE_CRC
                hw.Write(&H58210000UI)                   ' FTIME: 2024-01-01 00:00 (DOS)
                hw.Write(CByte(20))                      ' UNP_VER 2.0
                hw.Write(CByte(&H30))                    ' METHOD: stored
                hw.Write(CUShort(name.Length))           ' NAME_SIZE
                hw.Write(&H20UI)                         ' ATTR: archive
                hw.Write(name)
            End Using
            WriteBlock(w, &H74, &H8000US, h.ToArray())   ' LONG_BLOCK: data follows
            w.Write(data)
            WriteBlock(w, &H7B, &H4000US, New Byte() {})
        End Using
    End Sub

    ''' <summary>HEAD_CRC (low 16 bits of the CRC32 of the rest), HEAD_TYPE, HEAD_FLAGS, HEAD_SIZE, body.</summary>
    Private Shared Sub WriteBlock(ByVal w As BinaryWriter, ByVal bType As Byte, ByVal iFlags As UShort, ByVal body() As Byte)
        Dim ms As New MemoryStream
        ms.WriteByte(bType)
        ms.Write(BitConverter.GetBytes(iFlags), 0, 2)
        ms.Write(BitConverter.GetBytes(CUShort(7 + body.Length)), 0, 2)
        ms.Write(body, 0, body.Length)
        Dim head() As Byte = ms.ToArray()
        w.Write(CUShort(Crc32(head) And &HFFFFUI))
        w.Write(head)
    End Sub

    Private Shared Function Crc32(ByVal data() As Byte) As UInteger
        Dim crc As UInteger = &HFFFFFFFFUI
        For Each b As Byte In data
            crc = crc Xor b
            For k As Integer = 1 To 8
                If (crc And 1UI) <> 0 Then crc = (crc >> 1) Xor &HEDB88320UI Else crc = crc >> 1
            Next
        Next
        Return Not crc
    End Function
End Class
