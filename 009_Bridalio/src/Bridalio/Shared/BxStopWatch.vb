Imports System.Diagnostics.Stopwatch

Namespace Bridalio.[Shared]
''' <summary>
''' Start must be called before any other member, because the inner Stopwatch is created only there.
''' </summary>
Public Class BxStopWatch

    Private myInternalStopwatch As Stopwatch
    Private myState As BxStopWatchState

    Public ReadOnly Property State As BxStopWatchState
        Get
            Return myState
        End Get
    End Property


    Public ReadOnly Property ElapsedTime As TimeSpan
        Get
            Return myInternalStopwatch.Elapsed
        End Get
    End Property

    ''' <summary>
    ''' Stop and Pause differ only in State: elapsed time is kept and Continue resumes it.
    ''' </summary>
    Public Sub [Stop]()
        myInternalStopwatch.Stop()
        myState = BxStopWatchState.Stopped
    End Sub

    Public Sub Pause()
        myInternalStopwatch.Stop()
        myState = BxStopWatchState.Pause
    End Sub

    ''' <summary>
    ''' Creates a fresh Stopwatch, so elapsed time starts again at zero. Restart depends on this.
    ''' </summary>
    Public Sub [Start]()
        myInternalStopwatch = System.Diagnostics.Stopwatch.StartNew()
        myState = BxStopWatchState.Running
    End Sub

    Public Sub Reset()
        myInternalStopwatch.Reset()
        myState = BxStopWatchState.Stopped
    End Sub

    ''' <summary>
    ''' Sets intern Stopwatch value to zero and restarts it measuring.
    ''' </summary>
    Public Sub Restart()
        [Start]()
    End Sub

    Public Sub [Continue]()
        myInternalStopwatch.Start()
        myState = BxStopWatchState.Running
    End Sub

End Class

End Namespace
