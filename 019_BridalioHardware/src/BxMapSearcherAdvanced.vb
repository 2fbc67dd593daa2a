Imports System.Collections.ObjectModel
Imports Bridalio.Windows.Database


''' <summary>
''' Searches Maps where the width is greater than 12 words
''' </summary>
Public Class BxMapSearcherAdvanced
  Inherits BxEngineMapSearcher

#Region "Analyser Methods / Analyser Tools"

  Protected Friend Overrides Sub StartAnalyserTool()

    Dim value, start, actcol, col As Integer
    Dim row As BxMapRow
    Dim lastcol As BxMapRow
    Dim cols As New Collection(Of BxMapRow)

    ' Largest width tried (12 to 16 words) and start value for the position minima, which any
    ' in-column position undercuts.
    Dim MaxMapWidth As Integer = 16

    start = 0
    'Loop through the complete data
    Do
      'Loop through the possible Map Width range
      For actcol = 12 To MaxMapWidth
        cols.Clear()

        Dim minleft As Integer
        Dim maxleft As Integer
        Dim minright As Integer
        Dim maxright As Integer

        minleft = MaxMapWidth
        maxleft = 0
        minright = MaxMapWidth
        maxright = 0
        lastcol = New BxMapRow(0)
        Dim found As BxEngineMap = Nothing

        'Cols with the actual size loopen
        For col = 0 To 15
          row = New BxMapRow(start)

          'Select the next col via this code
          For loopvalue = 0 To actcol - 1

            'Absolute possition in the Data File
            value = start + (col * actcol + loopvalue)  'Value contains AbsolutePos

            'Out of data
            If value > mEngineControlData.GetDataLength - 1 Then Exit For

            'Get actual value
            Dim actvalue As Integer
            actvalue = mEngineControlData.GetValue(value)

            'Split the Col into Left and Right Side, 2 if searching for row not col!
            If actvalue < row.MinValue Then
              row.MinValue = actvalue
              row.MinValuePosition = loopvalue
            End If

            If actvalue > row.MaxValue Then
              row.MaxValue = actvalue
              row.MaxValuePosition = loopvalue
            End If

          Next    'Value

          'Determ Minimum and maximum for left and right
          minleft = Math.Min(row.MinValuePosition, minleft) 'minimum nach links
          maxleft = Math.Max(row.MinValuePosition, maxleft)
          minright = Math.Min(row.MaxValuePosition, minright)
          maxright = Math.Max(row.MaxValuePosition, maxright)

          'Check Col for consistanz
          If (maxleft - minleft > 1 Or maxright - minright > 1) OrElse (minleft = minright Or maxleft = maxright) OrElse (Not lastcol Is Nothing AndAlso lastcol.MaxValue > row.MaxValue * 2) Then
            Exit For
          End If

          'If the Col Count reaches 8 and the Col positions are not shifted by one
          'an AMF (Air Mass Flow) map starts
          If col >= 7 AndAlso minleft <> maxright + 1 AndAlso minright <> maxleft + 1 Then
            Dim result As New BxEngineMap(mEngineControlData.ActualMapType, start, actcol, col + 1, "AMS")
            result.Name = "Advanced"
            found = result
          End If
          cols.Add(row)
          lastcol = row
        Next
        If found IsNot Nothing Then
          mEngineControlData.AddEngineMap(found)
        End If
        'Actcol
      Next
      'Start
      start = mEngineControlData.GetNextAddressOutsideEmptyRanges(start)
    Loop While start < mEngineControlData.GetDataLastAddress - 1


  End Sub

#End Region

End Class
