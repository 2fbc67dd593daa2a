Namespace Bridalio.Shared
''' <summary>
''' Implicit values are 0, 1 and 2, so Stopped is what an unassigned field holds.
''' </summary>
Public Enum BxStopWatchState
    Stopped
    Running
    Pause
End Enum
End Namespace
