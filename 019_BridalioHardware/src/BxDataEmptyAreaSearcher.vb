''' <summary>
''' Records runs of at least 128 equal words as empty ranges.
''' </summary>
Public Class BxDataEmptyAreaSearcher
    Inherits BxEngineMapSearcher

    Protected Friend Overrides Sub StartAnalyserTool()
        Dim AreaSize As Integer = 0
        Dim LastWordValue As Integer = -1

        For i As Integer = 0 To mEngineControlData.GetDataLastAddress

            Dim WordValue As Integer = mEngineControlData.GetValue(i)
            AreaSize += 1
            ' A run also closes at the last address, so a trailing run is kept.
            If WordValue <> LastWordValue Or i = mEngineControlData.GetDataLastAddress Then

                Dim RunStart As Integer = i - AreaSize
                If WordValue = LastWordValue Then AreaSize += 1
                If AreaSize >= 128 Then

                    Dim EmptyRange As New BxEngineDataRange(RunStart, AreaSize)
                    mEngineControlData.AddEmptyRange(EmptyRange)
                End If
                AreaSize = 0
            End If

            LastWordValue = WordValue
        Next
    End Sub

End Class
