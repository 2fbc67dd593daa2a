''' <summary>
''' argument arrives as Object, so handlers must cast it themselves.
''' </summary>
Public Delegate Sub HeavyLoadProgress(ByVal worker As BxBackgroundWorker, ByVal argument As Object)
