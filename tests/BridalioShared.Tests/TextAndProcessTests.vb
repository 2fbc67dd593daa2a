Imports Bridalio.Shared
Imports Xunit

Public Class TextAndProcessTests

    ''' <summary>
    ''' A program that writes much to its error output before its last output line still runs to
    ''' the end, and every output line reaches the line action.
    ''' </summary>
    <Fact>
    Public Sub ProgramWithMuchErrorOutputRunsToTheEnd()
        Dim lines As New List(Of String)
        Dim run = Task.Run(Function() BxProcess.StartAndProcessAllLines("/bin/sh", "-c ""head -c 200000 /dev/zero >&2; echo done""", Sub(l) lines.Add(l)))
        Assert.True(run.Wait(TimeSpan.FromSeconds(30)), "the program did not end")
        run.Result.Dispose()
        Assert.Equal({"done"}, lines.ToArray())
    End Sub

    ''' <summary>
    ''' In a plain-text replace a "$" in the replacement is inserted as written: "0x0F" replaced by
    ''' "$0F" gives "$0F", not the match followed by "F".
    ''' </summary>
    <Fact>
    Public Sub PlainTextReplacementKeepsItsDollarSign()
        Dim searcher As New BxTextSearcher() With {.Text = "MOV A,#0x0F"}
        Dim options As New BxFindReplaceOptions() With {.FindReplaceMethod = SearchAlgorithm.FullText, .SearchPattern = "0x0F", .ReplacePattern = "$0F"}
        Assert.Equal(1, searcher.ReplaceAll(options))
        Assert.Equal("MOV A,#$0F", searcher.Text)
    End Sub

    ''' <summary>
    ''' Repeated Find moves on to the next match instead of returning the same one again.
    ''' </summary>
    <Fact>
    Public Sub RepeatedFindMovesToTheNextMatch()
        Dim searcher As New BxTextSearcher() With {.Text = "NOP" & vbLf & "NOP" & vbLf & "RET"}
        Dim options As New BxFindReplaceOptions() With {.FindReplaceMethod = SearchAlgorithm.FullText, .SearchPattern = "NOP"}
        Assert.Equal(0L, searcher.Find(options).Offset)
        Assert.Equal(4L, searcher.Find(options).Offset)
    End Sub

    ''' <summary>
    ''' A text built from its content needs no file at its path: the content is taken, with CrLf
    ''' as Lf and a closing line break added.
    ''' </summary>
    <Fact>
    Public Sub RawTextFromContentNeedsNoFile()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".c")
        Dim raw As New Text.BxRawText(path, "int a;" & vbCrLf & "int b;", True)
        Assert.Equal("int a;" & vbLf & "int b;" & vbLf, raw.Text)
        Assert.Equal(path, raw.FilePath)
    End Sub

End Class
