Option Explicit On

''' <summary>
''' Keeps only maps whose total probability reaches the configured minimum; an equal value is kept.
''' </summary>
Public Class BxMapProbabilityToLowRemover
    Inherits BxEngineMapSearcher


    Protected Friend Overrides Sub StartAnalyserTool()

        Dim index As Integer
        Dim engineMap As BxEngineMap
        Dim mapsToKeep As New System.Collections.ObjectModel.Collection(Of BxEngineMap)

        index = 0
        Dim percentStep As Integer = 0
        Dim totalPercentSteps As Integer = mEngineControlData.GetEngineMapCount()
        mapsToKeep.Clear()

        While index < mEngineControlData.GetEngineMapCount()

            engineMap = mEngineControlData.GetEngineMap(index)

            If engineMap.ProbabilityTotal >= mEngineControlData.SearchSettings.MinProbability Then
                mapsToKeep.Add(engineMap)
            End If

            index += 1
            percentStep += 1

            Me.PercentDone = (percentStep / totalPercentSteps) * 30 + 70

        End While

        ' The list is replaced only after the scan, so indices stay stable while reading.
        mEngineControlData.GetEngineMapCollection.Clear()
        mEngineControlData.SetEngineMapCollection(mapsToKeep)

    End Sub

End Class
