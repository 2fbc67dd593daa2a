Public Class BxMapRemoverOverlappingMap
    Inherits BxEngineMapSearcher


    ''' <summary>
    ''' Two passes: first drops duplicates with equal start and dimensions, then overlapping maps,
    ''' keeping the more probable one; on a tie the earlier map stays.
    ''' </summary>
    Protected Friend Overrides Sub StartAnalyserTool()

        Dim firstMapNumber As Integer = 0
        Dim secondMapNumber As Integer
        Dim firstMap As BxEngineMap
        Dim secondMap As BxEngineMap

        ' Remove Duplicate Maps.. maps with the same start address, X-AxisDimension..
        While firstMapNumber < mEngineControlData.GetEngineMapCount()

            firstMap = mEngineControlData.GetEngineMap(firstMapNumber)
            secondMapNumber = firstMapNumber + 1

            While secondMapNumber < mEngineControlData.GetEngineMapCount()

                secondMap = mEngineControlData.GetEngineMap(secondMapNumber)

                If secondMap.MapStartWordAddress = firstMap.MapStartWordAddress AndAlso _
                        secondMap.XAxisDimension = firstMap.XAxisDimension AndAlso _
                        secondMap.YAxisDimension = firstMap.YAxisDimension Then

                    If secondMap.ProbabilityTotal > firstMap.ProbabilityTotal Then
                        mEngineControlData.GetEngineMapCollection.Remove(firstMap)
                        firstMapNumber -= 1
                        Exit While
                    Else
                        mEngineControlData.GetEngineMapCollection.Remove(secondMap)
                        ' Stepping back offsets the removal shifting the next map into this index.
                        secondMapNumber -= 1
                    End If
                End If

                secondMapNumber += 1

            End While

            firstMapNumber = firstMapNumber + 1

        End While

        ' The second pass starts over on the deduplicated list.
        firstMapNumber = 0

        While firstMapNumber < mEngineControlData.GetEngineMapCount()

            firstMap = mEngineControlData.GetEngineMap(firstMapNumber)
            secondMapNumber = firstMapNumber + 1

            While secondMapNumber < mEngineControlData.GetEngineMapCount()

                secondMap = mEngineControlData.GetEngineMap(secondMapNumber)

                ' Counts as overlapping when the second map's start or last word lies inside the
                ' first map.
                If ((secondMap.MapStartWordAddress >= firstMap.MapStartWordAddress) And (secondMap.MapStartWordAddress <= firstMap.LastWordAddress)) Or _
                       ((secondMap.LastWordAddress >= firstMap.MapStartWordAddress) And (secondMap.LastWordAddress <= firstMap.LastWordAddress)) Then

                    If secondMap.ProbabilityTotal > firstMap.ProbabilityTotal Then
                        mEngineControlData.GetEngineMapCollection.Remove(firstMap)
                        ' After the first map is removed, the outer loop resumes with whatever now
                        ' sits at this index.
                        firstMapNumber -= 1
                        Exit While
                    Else
                        mEngineControlData.GetEngineMapCollection.Remove(secondMap)
                        secondMapNumber -= 1
                    End If

                End If

                secondMapNumber += 1

            End While

            firstMapNumber += 1

        End While

    End Sub

End Class
