Imports System.IO
Imports Bridalio.Shared.CALTAVEX
Imports Xunit

Public Class HexFileLoadTests

    Private Shared Function WriteTemp(ext As String, lines As String()) As String
        Dim file As String = HexFileIOTests.TempFile(ext)
        IO.File.WriteAllText(file, String.Join(vbLf, lines) & vbLf)
        Return file
    End Function

    ''' <summary>
    ''' The $A start-address line is optional: a file with data and its $S sum alone is found to be
    ''' ASCII hex and loads.
    ''' </summary>
    <Fact>
    Public Sub AsciiHexWithoutAnAddressLineIsDetected()
        Dim file As String = WriteTemp(".dat", {ChrW(2), "01 02 03", ChrW(3), "$S0006,"})
        Try
            Assert.Equal(HexFileFormat.AsciiHex, BxFileFormatDetection.GetHexFileFormat(file))
            Using doc As BxBinaryDocument = BxFileIO.LoadFile(file)
                Assert.Equal(New Byte() {1, 2, 3}, doc.ReadAll())
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' An ASCII-hex file whose $S sum does not match its data is refused.
    ''' </summary>
    <Fact>
    Public Sub AsciiHexWithAWrongChecksumIsRefused()
        Dim file As String = WriteTemp(".ahx", {ChrW(2), "$A0000,", "01 02 03", ChrW(3), "$S0007,"})
        Try
            Assert.Throws(Of FormatException)(Function() BxFileIO.LoadFile(file, HexFileFormat.AsciiHex))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' An Intel-hex record whose checksum does not match its bytes is refused, not loaded.
    ''' </summary>
    <Fact>
    Public Sub IntelHexRecordWithAWrongChecksumIsRefused()
        Dim file As String = WriteTemp(".hex", {":03000000010203F6", ":00000001FF"})
        Try
            Assert.Throws(Of BxIntelHexFormatException)(Function() BxFileIO.LoadFile(file, HexFileFormat.Intel))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' Data at an extended linear address past the 16 MiB load buffer is left out and does not
    ''' stretch the buffer: the buffer ends after the last byte that was stored.
    ''' </summary>
    <Fact>
    Public Sub IntelHexDataPastTheBufferDoesNotGrowIt()
        Dim file As String = WriteTemp(".hex", {":0400000001020304F2", ":020000040200F8", ":02000000AABB99", ":00000001FF"})
        Try
            Dim buffer(0) As Byte
            BxFileIO.LoadFile(file, HexFileFormat.Intel, buffer)
            Assert.Equal(New Byte() {1, 2, 3, 4}, buffer)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' An S-record file with a line cut short after its count field fails to load instead of
    ''' handing back the buffer as the loader left it: the loader passes its index error on, and
    ''' so does BxFileIO.LoadFile.
    ''' </summary>
    <Fact>
    Public Sub SRecordLineCutShortFailsTheLoad()
        Dim file As String = WriteTemp(".s19", {"S00600004844521B", "S113", "S9030000FC"})
        Try
            Dim buffer(0) As Byte
            Assert.Throws(Of IndexOutOfRangeException)(Sub() BxFileIO.LoadFile(file, HexFileFormat.Motorola, buffer))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

End Class
