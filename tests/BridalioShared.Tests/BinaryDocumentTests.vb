Imports System.IO
Imports Bridalio.Shared.CALTAVEX
Imports Xunit

Public Class BinaryDocumentTests

    Private Shared Function Pattern(length As Integer) As Byte()
        Dim d(length - 1) As Byte
        For i As Integer = 0 To d.Length - 1
            d(i) = CByte(i And &HFF)
        Next
        Return d
    End Function

    ''' <summary>
    ''' Overwrite, insert, remove and fill on a document made from a file read back as the same
    ''' edits on a List(Of Byte); cancelling the changes gives the file content again.
    ''' </summary>
    <Fact>
    Public Sub EditsReadBackAndCancelRestoresTheFile()
        Dim file As String = HexFileIOTests.TempFile(".bin")
        Dim original As Byte() = Pattern(300)
        IO.File.WriteAllBytes(file, original)
        Try
            Using doc As New BxBinaryDocument(file)
                Dim expected As New List(Of Byte)(original)

                doc.Seek(10, SeekOrigin.Begin)
                doc.Write(New Byte() {&HAA, &HBB, &HCC}, 0, 3)
                expected(10) = &HAA : expected(11) = &HBB : expected(12) = &HCC

                doc.Seek(50, SeekOrigin.Begin)
                doc.Insert(New Byte() {1, 2, 3, 4}, 0, 4)
                expected.InsertRange(50, New Byte() {1, 2, 3, 4})

                doc.Seek(100, SeekOrigin.Begin)
                Assert.Equal(20L, doc.Remove(20))
                expected.RemoveRange(100, 20)

                doc.Seek(150, SeekOrigin.Begin)
                doc.Insert(&H77, 30)
                expected.InsertRange(150, Enumerable.Repeat(CByte(&H77), 30))

                doc.Seek(200, SeekOrigin.Begin)
                doc.Write(&H55, 25)
                For i As Integer = 200 To 224 : expected(i) = &H55 : Next

                ' Seeking past the end fills the gap with the fill value.
                doc.FillValue = &HEE
                doc.Seek(expected.Count + 5, SeekOrigin.Begin)
                doc.Write(New Byte() {9}, 0, 1)
                expected.AddRange(Enumerable.Repeat(CByte(&HEE), 5))
                expected.Add(9)

                Assert.Equal(CLng(expected.Count), doc.Length)
                Assert.Equal(expected.ToArray(), doc.ReadAll())

                doc.CancelChanges()
                Assert.Equal(original, doc.ReadAll())
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' SaveAs writes the edited bytes, including a block too large for a memory delta, to a file.
    ''' </summary>
    <Fact>
    Public Sub SaveAsWritesTheEditedBytes()
        Dim file As String = HexFileIOTests.TempFile(".bin")
        Dim target As String = HexFileIOTests.TempFile(".bin")
        Dim original As Byte() = Pattern(1000)
        IO.File.WriteAllBytes(file, original)
        Try
            Using doc As New BxBinaryDocument(file)
                Dim big As Byte() = Pattern(70000)
                doc.Seek(500, SeekOrigin.Begin)
                doc.Insert(big, 0, big.Length)
                doc.SaveAs(target)
                Dim expected As New List(Of Byte)(original)
                expected.InsertRange(500, big)
                Assert.Equal(expected.ToArray(), IO.File.ReadAllBytes(target))
            End Using
        Finally
            IO.File.Delete(file)
            IO.File.Delete(target)
        End Try
    End Sub

    ''' <summary>
    ''' SaveAs to another file copies the unchanged regions of a file too large for a memory delta
    ''' that stay at their own offset, around an overwritten block.
    ''' </summary>
    <Fact>
    Public Sub SaveAsCopiesTheUnchangedRegionsOfALargeFile()
        Dim file As String = HexFileIOTests.TempFile(".bin")
        Dim target As String = HexFileIOTests.TempFile(".bin")
        Dim original As Byte() = Pattern(21 * 1024 * 1024)
        IO.File.WriteAllBytes(file, original)
        Try
            Using doc As New BxBinaryDocument(file)
                doc.Seek(1000, SeekOrigin.Begin)
                doc.Write(New Byte() {&HAA, &HBB, &HCC}, 0, 3)
                doc.SaveAs(target)
                original(1000) = &HAA : original(1001) = &HBB : original(1002) = &HCC
                Assert.Equal(original, IO.File.ReadAllBytes(target))
            End Using
        Finally
            IO.File.Delete(file)
            IO.File.Delete(target)
        End Try
    End Sub

    ''' <summary>
    ''' Saving in place, with Save and with SaveAsBinaryAsync, after inserting a block longer than
    ''' a stream buffer before an unchanged region of a large file that is longer than the copy
    ''' buffer moves the region up intact.
    ''' </summary>
    <Fact>
    Public Sub SavingInPlaceAfterAnInsertMovesALargeRegionIntact()
        Dim file As String = HexFileIOTests.TempFile(".bin")
        Dim original As Byte() = Pattern(21 * 1024 * 1024)
        Dim block As Byte() = Pattern(70000)
        Dim expected As New List(Of Byte)(original)
        expected.InsertRange(1000, block)
        Try
            For Each inBackground As Boolean In {False, True}
                IO.File.WriteAllBytes(file, original)
                Using doc As New BxBinaryDocument(file), done As New Threading.ManualResetEvent(False)
                    AddHandler doc.SaveBinaryCompleted, Sub(sender, e) done.Set()
                    doc.Seek(1000, SeekOrigin.Begin)
                    doc.Insert(block, 0, block.Length)
                    If inBackground Then doc.SaveAsBinaryAsync(file) Else doc.Save() : done.Set()
                    Assert.True(done.WaitOne(60000))
                End Using
                Assert.Equal(expected.ToArray(), IO.File.ReadAllBytes(file))
            Next
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' Saving in place with SaveAsBinaryAsync after removing bytes at the start of a file large
    ''' enough for the save to report its progress moves the rest down intact.
    ''' </summary>
    <Fact>
    Public Sub SavingInPlaceInTheBackgroundAfterRemovingTheStartMovesTheRestDown()
        Dim file As String = HexFileIOTests.TempFile(".bin")
        Dim chunk As Byte() = Pattern(1024 * 1024)
        Using stream As New FileStream(file, FileMode.Create)
            For i As Integer = 1 To 512 : stream.Write(chunk, 0, chunk.Length) : Next
        End Using
        Try
            Dim saved As Object = Nothing
            Using doc As New BxBinaryDocument(file), done As New Threading.ManualResetEvent(False)
                AddHandler doc.SaveBinaryCompleted,
                    Sub(sender, e)
                        saved = e.Result
                        done.Set()
                    End Sub
                doc.Remove(10)
                doc.SaveAsBinaryAsync(file)
                Assert.True(done.WaitOne(60000))
            End Using
            Assert.Equal(True, saved)
            Assert.Equal(512L * chunk.Length - 10, New FileInfo(file).Length)
            ' Each 1 MB of the saved file holds the pattern shifted by the 10 removed bytes.
            Dim expected As Byte() = chunk.Skip(10).Concat(chunk.Take(10)).ToArray()
            Dim buffer(chunk.Length - 1) As Byte
            Using stream As New FileStream(file, FileMode.Open)
                For i As Integer = 1 To 512
                    Dim count As Integer = stream.Read(buffer, 0, buffer.Length)
                    Assert.Equal(If(i < 512, buffer.Length, buffer.Length - 10), count)
                    For j As Integer = 0 To count - 1
                        If buffer(j) <> expected(j) Then Assert.Equal(expected(j), buffer(j))
                    Next
                Next
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

End Class
