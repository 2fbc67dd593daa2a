Option Explicit On

Public Class BxMapProbabilityInheriter
    Inherits BxEngineMapSearcher

    ''' <summary>
    ''' For each map, finds maps starting right after its last word and exchanges separate
    ''' probabilities with them before computing the total.
    ''' </summary>
    Protected Friend Overrides Sub StartAnalyserTool()

        Dim mapsToDelete As New System.Collections.ObjectModel.Collection(Of BxEngineMap)
        Dim mapIndex As Integer = 0
        Dim FirstMapNumberAfterMap As Integer
        Dim map As BxEngineMap
        Dim mapAfter As BxEngineMap
        Dim percentStep As Integer = 0
        Dim totalPercentSteps As Integer = mEngineControlData.GetEngineMapCount()

        mapsToDelete.Clear()

        While mapIndex < mEngineControlData.GetEngineMapCount()

            map = mEngineControlData.GetEngineMap(mapIndex)

            Dim AddressAfterMap As Integer = map.LastWordAddress + 1

            If mEngineControlData.MapStartAddressFirstEngineMapNumber.ContainsKey(AddressAfterMap) Then
                FirstMapNumberAfterMap = mEngineControlData.MapStartAddressFirstEngineMapNumber(map.LastWordAddress + 1)
                Do
                    mapAfter = mEngineControlData.GetEngineMap(FirstMapNumberAfterMap)

                    ' Maps sharing that start address are walked from the first listed index; the
                    ' walk stops at the first map starting later.
                    If mapAfter.MapStartWordAddress > AddressAfterMap Then Exit Do

                    ' With several adjacent maps, the last one walked wins.
                    map.ProbabilityInheritedFromMapBeyond = mapAfter.ProbabilitySeparate
                    mapAfter.ProbabilityInheritedFromMapBefore = map.ProbabilitySeparate

                    FirstMapNumberAfterMap += 1

                Loop While FirstMapNumberAfterMap < mEngineControlData.GetEngineMapCount()

            End If

            ' Runs for every map, also ones without a neighbour.
            map.CalculateProbabilityTotal()
            percentStep += 1
            ' Reports progress from 70 to 100 percent.
            Me.PercentDone = (percentStep / totalPercentSteps) * 30 + 70
            mapIndex += 1
        End While

    End Sub

End Class
