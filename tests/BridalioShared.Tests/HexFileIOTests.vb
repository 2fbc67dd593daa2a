Imports System.IO
Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX
Imports Xunit

Public Class HexFileIOTests

    Private Shared ReadOnly Data As Byte() = MakeData()

    Private Shared Function MakeData() As Byte()
        Dim d(99) As Byte
        For i As Integer = 0 To d.Length - 1
            d(i) = CByte((i * 37 + 11) And &HFF)
        Next
        Return d
    End Function

    Friend Shared Function TempFile(ext As String) As String
        Return Path.Combine(Path.GetTempPath(), "bxs_" & Guid.NewGuid().ToString("N") & ext)
    End Function

    ''' <summary>
    ''' A file written by BxFileIO.SaveFile reads back to the same bytes through LoadFile, with the
    ''' format found by detection (a JEDEC file over 1000 bytes by its name). A saved straight-hex file ends with a line break, which its
    ''' detection rule never accepts, so it is read back with its format named.
    ''' </summary>
    <Theory>
    <InlineData(HexFileFormat.Intel, ".hex", True)>
    <InlineData(HexFileFormat.Tektronix, ".tek", True)>
    <InlineData(HexFileFormat.TektronixExtended, ".tex", True)>
    <InlineData(HexFileFormat.Jedec, ".jed", True)>
    <InlineData(HexFileFormat.AsciiSpace, ".asc", True)>
    <InlineData(HexFileFormat.AsciiHex, ".ahx", True)>
    <InlineData(HexFileFormat.Binary, ".bin", True)>
    <InlineData(HexFileFormat.StraightHex, ".txt", False)>
    Public Sub SavedFileReadsBackThroughDetection(format As HexFileFormat, ext As String, detectable As Boolean)
        Dim file As String = TempFile(ext)
        Try
            Dim buffer As Byte() = CType(Data.Clone(), Byte())
            BxFileIO.SaveFile(file, format, buffer)
            Dim loadAs As HexFileFormat = If(detectable, HexFileFormat.Auto, format)
            If detectable Then Assert.Equal(format, BxFileFormatDetection.GetHexFileFormat(file))
            Using doc As BxBinaryDocument = BxFileIO.LoadFile(file, loadAs)
                Assert.Equal(Data, doc.ReadAll().Take(Data.Length).ToArray())
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' The detection chain names the right format for a small file of each kind.
    ''' </summary>
    <Theory>
    <InlineData(":03000000010203F7|:00000001FF|", HexFileFormat.Intel)>
    <InlineData("S1060000010203F3|S9030000FC|", HexFileFormat.Motorola)>
    <InlineData("000102030405060708090A0B0C0D0E0F|101112131415161718191A1B1C1D1E1F", HexFileFormat.StraightHex)>
    <InlineData("/0000030301020306|/00000000|", HexFileFormat.Tektronix)>
    <InlineData("%1461F80000000001020304|%0E81E800000000|", HexFileFormat.TektronixExtended)>
    <InlineData("0000 01 02 03|0003 04 05|", HexFileFormat.AsciiSpace)>
    <InlineData("\x02|$A0000,|01 02 03|\x03|$S0006,|", HexFileFormat.AsciiHex)>
    <InlineData("\x02|*|QF16*|L0 0000000100000010*|\x03", HexFileFormat.Jedec)>
    <InlineData("\x00\x01\xFF\x10", HexFileFormat.Binary)>
    Public Sub DetectionPicksTheFormatOfASmallFile(content As String, expected As HexFileFormat)
        Dim file As String = TempFile(".dat")
        Try
            Dim text As String = content.Replace("|", vbLf).Replace("\x02", ChrW(2)).Replace("\x03", ChrW(3)).Replace("\x00", ChrW(0)).Replace("\x01", ChrW(1)).Replace("\xFF", ChrW(255)).Replace("\x10", ChrW(16))
            If expected = HexFileFormat.Jedec Then text &= JedecSum(text)
            IO.File.WriteAllBytes(file, text.Select(Function(c) CByte(AscW(c))).ToArray())
            Assert.Equal(expected, BxFileFormatDetection.GetHexFileFormat(file))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' A JEDEC transmission checksum: the byte sum from STX to ETX, four hex digits.
    ''' </summary>
    Private Shared Function JedecSum(text As String) As String
        Return (text.Sum(Function(c) AscW(c)) And &HFFFF).ToString("X4")
    End Function

End Class
