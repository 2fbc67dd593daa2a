Imports System.IO
Imports System.Text
Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Shared.Security
Imports Xunit

Public Class ChecksumTests

    ''' <summary>
    ''' Each checksum kind over "123456789" gives its published check value.
    ''' </summary>
    <Theory>
    <InlineData(ChecksumProvider.HashAlgorithm.Sum, "01DD")>
    <InlineData(ChecksumProvider.HashAlgorithm.Sum32, "000001DD")>
    <InlineData(ChecksumProvider.HashAlgorithm.CRC32, "CBF43926")>
    <InlineData(ChecksumProvider.HashAlgorithm.MD5, "25F9E794323B453885F5181F1B624D0B")>
    <InlineData(ChecksumProvider.HashAlgorithm.SHA1, "F7C3BC1D808E04732ADF679965CCC34CA7AE3441")>
    Public Sub ChecksumOfKnownData(algorithm As ChecksumProvider.HashAlgorithm, expected As String)
        Dim data As Byte() = Encoding.ASCII.GetBytes("123456789")
        Assert.Equal(expected, ChecksumProvider.CalculateChecksum(algorithm, data))
    End Sub

    ''' <summary>
    ''' CRC-16 (reflected polynomial A001, start 0) of "123456789" is BB3D.
    ''' </summary>
    <Fact>
    Public Sub Crc16OfKnownData()
        Dim data As Byte() = Encoding.ASCII.GetBytes("123456789")
        Assert.Equal(New Byte() {&HBB, &H3D}, New CRC16HashProvider().ComputeHash(data))
    End Sub

    ''' <summary>
    ''' EPT1CRC16 runs the 256-byte blocks from the last to the first: two blocks give the value
    ''' of a CRC-16 (polynomial 1021) fed with the second block and then the first.
    ''' </summary>
    <Fact>
    Public Sub Ept1Crc16HashesTheBlocksLastToFirst()
        Dim data(511) As Byte
        For i As Integer = 0 To 255
            data(i) = CByte((i * 7 + 3) And &HFF)
            data(256 + i) = CByte((i * 13 + 5) And &HFF)
        Next
        Assert.Equal("2586", ChecksumProvider.CalculateChecksum(ChecksumProvider.HashAlgorithm.EPT1CRC16, data))
    End Sub

    ''' <summary>
    ''' The checksum of a hex file is taken over the bytes it holds, read through a stream over the
    ''' loaded document.
    ''' </summary>
    <Fact>
    Public Sub ChecksumOfAHexFileCoversItsData()
        Dim file As String = HexFileIOTests.TempFile(".hex")
        Try
            Dim data As Byte() = Encoding.ASCII.GetBytes("123456789")
            BxFileIO.SaveFile(file, HexFileFormat.Intel, data)
            Assert.Equal("CBF43926", ChecksumProvider.CalculateChecksum(ChecksumProvider.HashAlgorithm.CRC32, file, HexFileFormat.Auto))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' A Hamming code written into the spare area repairs a single flipped data bit and reports
    ''' where it was.
    ''' </summary>
    <Fact>
    Public Sub HammingCodeRepairsASingleBitError()
        Dim page(527) As Byte
        For i As Integer = 0 To 511
            page(i) = CByte((i * i + 3 * i) And &HFF)
        Next
        For i As Integer = 512 To 527
            page(i) = &HFF
        Next
        Dim hamming As New BxHammingProvider()
        hamming.InsertHammingECC(page, 528, 16, 1)
        Dim damaged As Byte() = CType(page.Clone(), Byte())
        damaged(300) = damaged(300) Xor CByte(1 << 5)

        hamming.VerifyHammingECC(damaged, 0, 528, 16, 1)

        Assert.Equal(1, hamming.HammingErrorCount)
        Assert.Equal(BxHammingErrorType.CorrectableOneBitError, hamming(0).ErrorType)
        Assert.Equal(300L, hamming(0).ErrorWordAddress)
        Assert.Equal(5, hamming(0).ErrorBitNumber)
        Assert.Equal(page, damaged)
    End Sub

End Class
