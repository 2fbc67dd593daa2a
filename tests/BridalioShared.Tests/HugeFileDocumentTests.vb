Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX
Imports Xunit

Public Class HugeFileDocumentTests

    Private Shared Function Pattern(length As Integer) As Byte()
        Dim d(length - 1) As Byte
        For i As Integer = 0 To d.Length - 1
            d(i) = CByte((i * 7) And &HFF)
        Next
        Return d
    End Function

    Private Shared Function NewFile(content As Byte()) As String
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "hfd_" & Guid.NewGuid().ToString("N") & ".bin")
        IO.File.WriteAllBytes(file, content)
        Return file
    End Function

    Private Shared Function ReadAll(doc As HugeFileDocument) As Byte()
        Dim result(CInt(doc.ByteCount) - 1) As Byte
        Assert.Equal(result.Length, doc.Read(0, result, result.Length))
        Return result
    End Function

    ''' <summary>
    ''' The same edits on a List(Of Byte), step by step: overwrite (also across pieces and past
    ''' the end), the indexer, insert, delete, fill and inserted fill, and a block too large for a
    ''' memory delta. Returns the expected content after each step.
    ''' </summary>
    Private Shared Function EditAll(doc As HugeFileDocument, original As Byte()) As List(Of Byte())
        Dim expected As New List(Of Byte)(original)
        Dim states As New List(Of Byte())
        states.Add(expected.ToArray())

        doc.Write(10, New Byte() {&HAA, &HBB, &HCC}, 0, 3)
        expected(10) = &HAA : expected(11) = &HBB : expected(12) = &HCC
        states.Add(expected.ToArray())

        doc(20) = &H11
        expected(20) = &H11
        states.Add(expected.ToArray())

        doc.Insert(50, New Byte() {1, 2, 3, 4}, 0, 4)
        expected.InsertRange(50, New Byte() {1, 2, 3, 4})
        states.Add(expected.ToArray())

        Assert.Equal(20L, doc.Remove(100, 20))
        expected.RemoveRange(100, 20)
        states.Add(expected.ToArray())

        doc.InsertFill(150, &H77, 30)
        expected.InsertRange(150, Enumerable.Repeat(CByte(&H77), 30))
        states.Add(expected.ToArray())

        doc.Fill(200, &H55, 25)
        For i As Integer = 200 To 224 : expected(i) = &H55 : Next
        states.Add(expected.ToArray())

        ' From inside the inserted run over the following original bytes.
        doc.Write(48, New Byte() {9, 9, 9, 9, 9, 9, 9, 9}, 0, 8)
        For i As Integer = 48 To 55 : expected(i) = 9 : Next
        states.Add(expected.ToArray())

        Dim big As Byte() = Pattern(70000)
        doc.Insert(5, big, 0, big.Length)
        expected.InsertRange(5, big)
        states.Add(expected.ToArray())

        ' The last bytes and 3 more: the document grows by 3.
        Dim tail As Byte() = {&HE1, &HE2, &HE3, &HE4, &HE5}
        doc.Write(expected.Count - 2, tail, 0, tail.Length)
        expected.RemoveRange(expected.Count - 2, 2)
        expected.AddRange(tail)
        states.Add(expected.ToArray())

        doc.Fill(expected.Count - 1, &H66, 4)
        expected(expected.Count - 1) = &H66
        expected.AddRange(Enumerable.Repeat(CByte(&H66), 3))
        states.Add(expected.ToArray())

        Return states
    End Function

    <Fact>
    Public Sub EditsOfADocumentFromAFileReadBack()
        Dim original As Byte() = Pattern(300)
        Dim file As String = NewFile(original)
        Try
            Dim doc As New HugeFileDocument(file)
            Assert.Equal(300L, doc.ByteCount)
            Assert.False(doc.IsModified)

            Dim states As List(Of Byte()) = EditAll(doc, original)

            Assert.True(doc.IsModified)
            Assert.Equal(states.Last(), ReadAll(doc))
            Assert.Equal(states.Last()(70050), doc(70050))
            ' The file itself is untouched until saved.
            Assert.Equal(original, IO.File.ReadAllBytes(file))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub UndoAndRedoRestoreEachStep()
        Dim original As Byte() = Pattern(300)
        Dim file As String = NewFile(original)
        Try
            Dim doc As New HugeFileDocument(file)
            Dim states As List(Of Byte()) = EditAll(doc, original)

            For i As Integer = states.Count - 2 To 0 Step -1
                doc.Undo()
                Assert.Equal(states(i), ReadAll(doc))
            Next
            Assert.False(doc.CanUndo)

            For i As Integer = 1 To states.Count - 1
                doc.Redo()
                Assert.Equal(states(i), ReadAll(doc))
            Next
            Assert.False(doc.CanRedo)

            ' A new edit after an undo drops what could be redone.
            doc.Undo()
            doc(0) = &HFF
            Assert.False(doc.CanRedo)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' The edits reach the BxBinaryDocument (what checksums and the programmer read) and the
    ''' saved file; editing and undoing go on after that.
    ''' </summary>
    <Fact>
    Public Sub BinaryDocumentAndSaveCarryTheEdits()
        Dim original As Byte() = Pattern(300)
        Dim file As String = NewFile(original)
        Try
            Dim doc As New HugeFileDocument(file)
            Dim states As List(Of Byte()) = EditAll(doc, original)

            Assert.Equal(states.Last(), doc.BinaryDocument.ReadAll())
            doc.Save()
            Assert.False(doc.IsModified)
            Assert.Equal(states.Last(), IO.File.ReadAllBytes(file))

            doc.Undo()
            Assert.Equal(states(states.Count - 2), ReadAll(doc))
            Assert.Equal(states(states.Count - 2), doc.BinaryDocument.ReadAll())
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' A document opened from an Intel hex file is saved back as Intel hex.
    ''' </summary>
    <Fact>
    Public Sub SaveKeepsTheFormatTheFileWasOpenedIn()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "hfd_" & Guid.NewGuid().ToString("N") & ".hex")
        Dim original As Byte() = Pattern(64)
        BxFileIO.SaveFile(file, HexFileFormat.Intel, original)
        Try
            Dim doc As New HugeFileDocument(file)
            Assert.Equal(original, ReadAll(doc))
            doc.Write(3, New Byte() {&HDE, &HAD}, 0, 2)
            doc.Save()

            Assert.Equal(HexFileFormat.Intel, BxFileFormatDetection.GetHexFileFormat(file))
            Dim expected As Byte() = CType(original.Clone(), Byte())
            expected(3) = &HDE : expected(4) = &HAD
            Using saved As BxBinaryDocument = BxFileIO.LoadFile(file)
                Assert.Equal(expected, saved.ReadAll())
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub OffsetOfFindsForwardAndBackward()
        Dim doc As New HugeFileDocument(New BxBinaryDocument())
        doc.Insert(0, New Byte() {1, 2, 3, 2, 1}, 0, 5)

        Assert.Equal(1L, doc.OffsetOf(2, 0, False))
        Assert.Equal(3L, doc.OffsetOf(2, 2, False))
        Assert.Equal(-1L, doc.OffsetOf(3, 3, False))
        Assert.Equal(2L, doc.OffsetOf(3, 3, True))
        Assert.Equal(3L, doc.LastOffsetOf(2, 5, False))
        Assert.Equal(1L, doc.LastOffsetOf(2, 2, False))
        Assert.Equal(-1L, doc.LastOffsetOf(3, 1, False))
        Assert.Equal(2L, doc.LastOffsetOf(3, 1, True))
    End Sub

End Class
