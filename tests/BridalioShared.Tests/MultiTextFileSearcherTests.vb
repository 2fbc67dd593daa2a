Imports System.IO
Imports Bridalio.Shared
Imports Xunit

Public Class MultiTextFileSearcherTests

    Private Shared Function WriteFile(folder As String, name As String, text As String) As String
        Dim file As String = Path.Combine(folder, name)
        IO.File.WriteAllText(file, text)
        Return file
    End Function

    Private Shared Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "bxs_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' The IDE clears and refills one searcher for every search. A shorter new list is searched
    ''' from its first file, and the text of a file from the old list is not searched again.
    ''' </summary>
    <Fact>
    Public Sub ARefilledListIsSearchedFromItsOwnFiles()
        Dim folder As String = NewFolder()
        Try
            Dim searcher As New MultiTextFileSearcher()
            Dim options As New BxFindReplaceOptions() With {.SearchPattern = "beta", .FindReplaceMethod = SearchAlgorithm.FullText}
            searcher.AddFileRange({WriteFile(folder, "a.c", "int alpha;" & vbLf),
                                   WriteFile(folder, "b.c", "int gamma;" & vbLf),
                                   WriteFile(folder, "c.c", "int beta;" & vbLf)})
            Dim first As BxFindReplaceResult = searcher.Find(options, 0)
            Assert.True(first.Success)
            Assert.EndsWith("c.c", searcher.CurrentFilePath)

            searcher.ClearFilelist()
            searcher.AddFile(WriteFile(folder, "d.c", "int delta;" & vbLf & "int beta;" & vbLf))
            Dim second As BxFindReplaceResult = searcher.Find(options, 0)

            Assert.True(second.Success)
            Assert.EndsWith("d.c", searcher.CurrentFilePath)
            Assert.Equal(15L, second.Offset)
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary>
    ''' Find next after a one-character hit at the very end of a file goes on to the next file
    ''' instead of returning the same hit again.
    ''' </summary>
    <Fact>
    Public Sub FindNextAfterAHitAtTheEndOfAFileMovesOn()
        Dim folder As String = NewFolder()
        Try
            Dim searcher As New MultiTextFileSearcher()
            Dim options As New BxFindReplaceOptions() With {.SearchPattern = "}", .FindReplaceMethod = SearchAlgorithm.FullText}
            Dim a As String = WriteFile(folder, "a.c", "void f(void) {}")
            Dim b As String = WriteFile(folder, "b.c", "void g(void)" & vbLf & "{ }" & vbLf)
            searcher.AddFileRange({a, b})
            searcher.SetStart(a, 0)

            Dim first As BxFindReplaceResult = searcher.Find(options)
            Assert.True(first.Success)
            Assert.Equal(14L, first.Offset)
            Assert.EndsWith("a.c", searcher.CurrentFilePath)

            Dim second As BxFindReplaceResult = searcher.Find(options)
            Assert.True(second.Success)
            Assert.EndsWith("b.c", searcher.CurrentFilePath)
            Assert.Equal(15L, second.Offset)
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary>
    ''' A source file with an upper-case extension has its CRs removed like a lower-case one, so
    ''' offsets count each CRLF as one character, as the editor does.
    ''' </summary>
    <Fact>
    Public Sub OffsetsInAnUpperCaseSourceFileCountCrLfAsOneCharacter()
        Dim folder As String = NewFolder()
        Try
            Dim searcher As New MultiTextFileSearcher()
            Dim options As New BxFindReplaceOptions() With {.SearchPattern = "mov", .FindReplaceMethod = SearchAlgorithm.FullText}
            searcher.AddFile(WriteFile(folder, "MAIN.ASM", "; a" & vbCrLf & "; b" & vbCrLf & "mov a,#1" & vbCrLf))
            Dim result As BxFindReplaceResult = searcher.Find(options, 0)
            Assert.True(result.Success)
            Assert.Equal(8L, result.Offset)
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

End Class
