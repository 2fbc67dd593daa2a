Imports System.Collections.ObjectModel
Imports Bridalio.[Shared].CALTAVEX

Namespace DetectionAlgorithms
Friend Class DetectionAlgorithmFactory

  Public Shared Function GetDetectionAlgorithms() As ReadOnlyCollection(Of IHexFileFormatDetectionAlgorithm)

      ' Builds new detector instances on every call, in this exact order.
      Dim algorithms As New List(Of IHexFileFormatDetectionAlgorithm)
      algorithms.Add(New HexDetectorOne())
      algorithms.Add(New HexDetectorTwo())
      algorithms.Add(New HexDetectorThree())
      algorithms.Add(New HexDetectorFour())
      algorithms.Add(New HexDetectorFive())
      algorithms.Add(New BxFileFormatDetectionJedecAlgo())
      algorithms.Add(New BxFileFormatDetectionAsciiSpace())
      algorithms.Add(New BxFileFormatDetectionAsciiHex())
      algorithms.Add(New HexDetectorSix())

      ' Only the read-only wrapper escapes, so callers cannot add, remove or reorder detectors.
      Return New ReadOnlyCollection(Of IHexFileFormatDetectionAlgorithm)(algorithms)
  End Function


End Class
End Namespace
