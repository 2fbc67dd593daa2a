Option Explicit On

Public Class BxMapProbabilityCalculater
    Inherits BxEngineMapSearcher


    Protected Friend Overrides Sub StartAnalyserTool()

        Dim MinProbPerCell As Integer = 5
        Dim MapIndex As Integer

        Dim engineMap As BxEngineMap
        Dim probabilityOfEngineMap As Integer
        Dim mapManufacturerAnalyser As New BxMapManufacturerAnalyser(mEngineControlData)


        For MapIndex = 0 To mEngineControlData.GetEngineMapCount - 1

            engineMap = mEngineControlData.GetEngineMap(MapIndex)
            ' Base score is five per cell, e.g. a 16 by 16 map starts at 1280.
            probabilityOfEngineMap = engineMap.XAxisDimension * engineMap.YAxisDimension * MinProbPerCell
            mapManufacturerAnalyser.CheckMapManufacturer(engineMap)

            ' Bosch and Siemens maps get a hundredfold boost; others get tenfold only when found
            ' by the AMS tool.
            Select Case engineMap.Manufacturer
                Case BxEngineControlManufacturer.Bosch
                    probabilityOfEngineMap *= 100
                Case BxEngineControlManufacturer.Siemens
                    probabilityOfEngineMap *= 100
                Case Else

                    'Hier ist die Wahrscheinlichkeit nicht sehr hoch das eine 
                    ' Map wirklich eine Map ist..

                    If engineMap.FoundBySearchTool.ToUpper = "AMS" Then

                        probabilityOfEngineMap *= 10

                    End If
            End Select

            ' More distinct row patterns lower the score: 2 keeps 80%, 3 keeps 5%, 4 or more
            ' zeroes it; other counts leave it unchanged.
            Select Case engineMap.RowPatternTypeCount

                Case -1
                    probabilityOfEngineMap *= 1

                Case 2
                    probabilityOfEngineMap = CInt(probabilityOfEngineMap * 0.8)


                Case 3
                    probabilityOfEngineMap = CInt(probabilityOfEngineMap * 0.05)


                Case Is >= 4
                    probabilityOfEngineMap *= 0


            End Select


            engineMap.ProbabilitySeparate = probabilityOfEngineMap
            ' Reports progress from 40 to 70 percent.
            Me.PercentDone = (MapIndex / mEngineControlData.GetEngineMapCount()) * 30 + 40

        Next

    End Sub

End Class
