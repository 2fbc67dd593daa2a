Public Class BxMapRemoverWrongManufacturer
    Inherits BxEngineMapSearcher

    Protected Friend Overrides Sub StartAnalyserTool()

        Dim mapIndex As Integer = 0
        Dim map As BxEngineMap
        Dim boschProbability As Integer
        Dim siemensProbability As Integer
        Dim unknownProbability As Integer

        Dim manufacturer As BxEngineControlManufacturer = BxEngineControlManufacturer.NotSpecified

        While mapIndex < mEngineControlData.GetEngineMapCount()

            map = mEngineControlData.GetEngineMap(mapIndex)
            Select Case map.Manufacturer
                Case BxEngineControlManufacturer.Bosch

                    boschProbability += map.ProbabilityTotal

                Case BxEngineControlManufacturer.Siemens

                    siemensProbability += map.ProbabilityTotal

                Case BxEngineControlManufacturer.NotSpecified
                    unknownProbability += map.ProbabilityTotal

                ' Other makers count toward no total.
                Case Else

            End Select
            mapIndex += 1
        End While

        ' A maker wins only with more than ten times the summed probability of the other and
        ' unspecified maps, e.g. Bosch 1100 against 100 combined.
        If boschProbability > ((siemensProbability + unknownProbability) * 10) Then
            manufacturer = BxEngineControlManufacturer.Bosch

        ElseIf siemensProbability > ((boschProbability + unknownProbability) * 10) Then
            manufacturer = BxEngineControlManufacturer.Siemens

        End If

        mapIndex = 0

        ' Without a clear winner nothing is removed.
        If manufacturer <> BxEngineControlManufacturer.NotSpecified Then


            While mapIndex < mEngineControlData.GetEngineMapCount()

                map = mEngineControlData.GetEngineMap(mapIndex)

                ' Unspecified maps are dropped too once a maker wins; the index only advances when
                ' nothing was removed.
                If map.Manufacturer <> manufacturer Then
                    mEngineControlData.GetEngineMapCollection.Remove(map)
                Else
                    mapIndex += 1
                End If
            End While
        End If

    End Sub

End Class
