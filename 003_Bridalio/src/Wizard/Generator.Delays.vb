Namespace Bridalio.Progstudio

    Partial Public Class Generator

        ''' <summary>Recomputes the reload values of both timers for the current clock and divider.</summary>
        Friend Sub UpdateTimerDelays()
            UpdateTimer.RecalculateTimings()
            PollTimer.RecalculateTimings()
        End Sub

    End Class

End Namespace
