Imports Bridalio.Windows.Database


''' <summary>
''' Checks for a possible map directly after each valid map
''' </summary>
Public Class BxMapSearcherMapNextToValidMap
  Inherits BxEngineMapSearcher

#Region "Analyse Tool"


  Protected Friend Overrides Sub StartAnalyserTool()


    Dim mapIndex As Integer
    Dim actMap, nextMap As BxEngineMap

    Dim manufactureAnalyser As New BxMapManufacturerAnalyser(mEngineControlData)

    mapIndex = 0
    ' Count is re-read each pass, so maps appended here are themselves probed for a following
    ' map.
    While mapIndex <= mEngineControlData.GetEngineMapCount - 1
      actMap = mEngineControlData.GetEngineMap(mapIndex)
      ' Probe the word just past this map's last word.
      nextMap = manufactureAnalyser.CheckMapManufacturer(actMap.LastWordAddress + 1)

      If Not nextMap Is Nothing Then
        mEngineControlData.AddEngineMap(nextMap)
      End If
      mapIndex += 1
    End While


  End Sub

#End Region

End Class
