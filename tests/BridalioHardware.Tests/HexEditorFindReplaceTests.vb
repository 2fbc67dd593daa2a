Imports Bridalio.Shared
Imports Xunit

' The find and replace dialog of a hex editor (ByteSearcher) on text and on words of two bytes.
Public Class HexEditorFindReplaceTests

    Private Shared Function Editor(data As Byte(), bytesPerWord As Integer) As BxHexeditor
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "bxfind-" & Guid.NewGuid().ToString("N") & ".bin")
        IO.File.WriteAllBytes(path, data)
        Return New BxHexeditor With {.Document = New HugeFileDocument(path), .BytesPerWord = bytesPerWord}
    End Function

    <Fact>
    Public Sub SearchIgnoringCaseFindsTextWrittenInSmallLetters()
        Using form = HexEditorFindReplaceForm.GetInstance(Editor(System.Text.Encoding.ASCII.GetBytes("find me: hello world"), 1))
            form.cboMode.SelectedIndex = 1
            form.chkCaseSensitive.Checked = False
            form.txtSearch.Text = "Hello"
            Assert.True(form.FindNext())
            Assert.Equal("Found at 9", form.lblStatus.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ReplaceInTwoByteWordsWritesWhereTheMatchStarts()
        Dim hexEditor = Editor(New Byte() {0, 1, 2, 3, 4, 5, 6, 7}, 2)
        Using form = HexEditorFindReplaceForm.GetInstance(hexEditor)
            form.txtSearch.Text = "03 04"
            form.txtReplace.Text = "AA BB"
            form.Replace()
        End Using
        Dim data(7) As Byte
        hexEditor.Document.Read(0, data, 8)
        Assert.Equal(New Byte() {0, 1, 2, &HAA, &HBB, 5, 6, 7}, data)
    End Sub

End Class
