Imports Xunit

Public Class StopWatchTests

    ''' <summary>
    ''' State follows Start, Pause, Continue, Stop and Reset.
    ''' </summary>
    <Fact>
    Public Sub StateFollowsStartPauseContinueStopAndReset()
        Dim watch As New BxStopWatch()
        watch.Start()
        Assert.Equal(BxStopWatchState.Running, watch.State)
        watch.Pause()
        Assert.Equal(BxStopWatchState.Pause, watch.State)
        watch.Continue()
        Assert.Equal(BxStopWatchState.Running, watch.State)
        watch.Stop()
        Assert.Equal(BxStopWatchState.Stopped, watch.State)
        watch.Continue()
        watch.Reset()
        Assert.Equal(BxStopWatchState.Stopped, watch.State)
    End Sub

End Class
