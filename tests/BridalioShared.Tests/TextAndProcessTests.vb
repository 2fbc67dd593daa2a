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

End Class
