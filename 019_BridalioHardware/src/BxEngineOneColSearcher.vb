''' <summary>
''' Search for one colum curves
''' </summary>
''' <remarks>
''' If Value should be between a range and it should be a curve
''' </remarks>
Friend Class BxEngineOneColSearcher
  Inherits BxEngineMapSearcher


  Private MinValue As Integer = 112
  Private MaxValue As Integer = 144


  Protected Friend Overrides Sub StartAnalyserTool()

    Dim address As Integer
    Dim actvalue, length, countAddress As Integer

    For address = 0 To mEngineControlData.GetDataLastAddress
      actvalue = mEngineControlData.GetValue(address)
      'If Value is or should be in the border
      If actvalue >= MinValue And actvalue <= MaxValue Then
        length += 1
      Else
        ' Runs of fewer than four in-range words are ignored.
        If length >= 4 Then
          ' Expects a count word two run-lengths back: a run of 5 at 45..49 ends at 50, so
          ' address 39 must hold 5.
          countAddress = address - length - length - 1

          If mEngineControlData.GetValue(countAddress) = length Then
            Dim pMap As New BxEngineMap(mEngineControlData.ActualMapType, address - length, 1, length, "OCS")
            pMap.Name = "OneRow"
            mEngineControlData.AddEngineMap(pMap)

          End If
        End If
        length = 0
      End If
    Next
  End Sub

End Class
