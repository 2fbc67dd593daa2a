Imports System.IO
Imports System.Text
Imports Bridalio.Shared.Security
Imports Xunit

''' <summary>
''' More checksum cases: data handed over in parts, slices and incomplete blocks.
''' </summary>
Partial Public Class ChecksumTests

    Private Shared Function Pattern(length As Integer) As Byte()
        Dim data(length - 1) As Byte
        For i As Integer = 0 To length - 1
            data(i) = CByte((i * 29 + 7) And &HFF)
        Next
        Return data
    End Function

    ''' <summary>
    ''' A stream that hands out at most 100 bytes per Read, as a pipe or a network stream may.
    ''' </summary>
    Private Class PieceStream
        Inherits MemoryStream

        Public Sub New(data As Byte())
            MyBase.New(data)
        End Sub

        Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
            Return MyBase.Read(buffer, offset, Math.Min(count, 100))
        End Function
    End Class

    ''' <summary>
    ''' CRC-16 of "123456789" fed in two parts is the CRC of the whole, BB3D.
    ''' </summary>
    <Fact>
    Public Sub Crc16OfDataFedInTwoPartsIsTheCrcOfTheWhole()
        Dim data As Byte() = Encoding.ASCII.GetBytes("123456789")
        Dim crc As New CRC16HashProvider()
        crc.TransformBlock(data, 0, 5, Nothing, 0)
        crc.TransformFinalBlock(data, 5, 4)
        Assert.Equal(New Byte() {&HBB, &H3D}, crc.Hash)
    End Sub

    ''' <summary>
    ''' EPT1CRC16 runs over the complete 256-byte blocks only: 700 bytes give the checksum of
    ''' their first 512.
    ''' </summary>
    <Fact>
    Public Sub Ept1Crc16CountsOnlyTheCompleteBlocks()
        Dim data As Byte() = Pattern(700)
        Dim firstTwoBlocks(511) As Byte
        Array.Copy(data, firstTwoBlocks, 512)
        Assert.Equal(ChecksumProvider.CalculateChecksum(ChecksumProvider.HashAlgorithm.EPT1CRC16, firstTwoBlocks),
                     ChecksumProvider.CalculateChecksum(ChecksumProvider.HashAlgorithm.EPT1CRC16, data))
    End Sub

    ''' <summary>
    ''' EPT1CRC16 of a slice (offset 16, length 512) is the checksum of the slice's bytes.
    ''' </summary>
    <Fact>
    Public Sub Ept1Crc16OfASliceCoversTheSliceBytes()
        Dim data As Byte() = Pattern(600)
        Dim slice(511) As Byte
        Array.Copy(data, 16, slice, 0, 512)
        Assert.Equal(ChecksumProvider.CalculateChecksum(ChecksumProvider.HashAlgorithm.EPT1CRC16, slice),
                     ChecksumProvider.CalculateChecksum(ChecksumProvider.HashAlgorithm.EPT1CRC16, data, 16, 512))
    End Sub

    ''' <summary>
    ''' The EPT1CRC16 of a stream that hands out its bytes in pieces covers all of them.
    ''' </summary>
    <Fact>
    Public Sub Ept1Crc16OfAStreamReadInPiecesCoversAllItsBytes()
        Dim data As Byte() = Pattern(512)
        Using stream As New PieceStream(data)
            Assert.Equal(ChecksumProvider.CalculateChecksum(ChecksumProvider.HashAlgorithm.EPT1CRC16, data),
                         ChecksumProvider.CalculateChecksum(ChecksumProvider.HashAlgorithm.EPT1CRC16, stream))
        End Using
    End Sub

    ''' <summary>
    ''' A 528-byte page asked to be split into 4 cells gets a layout whose ECC bytes stay inside
    ''' the page; the code written there repairs a flipped bit.
    ''' </summary>
    <Fact>
    Public Sub HammingCodeOfAPageAskedForFourCellsStaysInsideThePage()
        Dim pages(1055) As Byte
        For i As Integer = 0 To pages.Length - 1
            pages(i) = If(i Mod 528 < 512, CByte((i * 7 + 1) And &HFF), CByte(&HFF))
        Next
        Dim hamming As New BxHammingProvider()
        hamming.InsertHammingECC(pages, 528, 16, 4)
        Assert.Equal(CByte((528 * 7 + 1) And &HFF), pages(528))
        Dim damaged As Byte() = CType(pages.Clone(), Byte())
        damaged(528 + 40) = damaged(528 + 40) Xor CByte(1 << 2)

        hamming.VerifyHammingECC(damaged, 0, 528, 16, 4)

        Assert.Equal(1, hamming.HammingErrorCount)
        Assert.Equal(BxHammingErrorType.CorrectableOneBitError, hamming(0).ErrorType)
        Assert.Equal(568L, hamming(0).ErrorWordAddress)
        Assert.Equal(pages, damaged)
    End Sub

End Class
