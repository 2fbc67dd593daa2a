''' <summary>
''' Background worker of the heavy-load helpers (see HeavyLoadProgress): reports progress and can
''' be cancelled.
''' </summary>
Public Class BxBackgroundWorker
    Inherits ComponentModel.BackgroundWorker

    Public Sub New()
        MyBase.New()
        WorkerReportsProgress = True
        WorkerSupportsCancellation = True
    End Sub
End Class
