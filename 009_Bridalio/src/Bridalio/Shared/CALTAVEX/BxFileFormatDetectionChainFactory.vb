Imports System.Collections.ObjectModel

Namespace Bridalio.Shared.CALTAVEX
    Friend Class BxFileFormatDetectionChainFactory

        ''' <summary>
        ''' Builds a new list on every call, in a fixed order with binary detection last. The
        ''' read-only wrapper stops callers from adding, removing or reordering detectors.
        ''' </summary>
        Public Shared Function CreateHexFormatDetectionChain() As ReadOnlyCollection(Of IHexFileFormatDetectionAlgorithm)
            Dim xList As New List(Of IHexFileFormatDetectionAlgorithm)
            xList.Add(New BxFileFormatDetectionIntelHexAlgo)
            xList.Add(New BxFileFormatDetectionMotorolaSRecordAlgo)
            xList.Add(New BxFileFormatDetectionStraightHexAlgo)
            xList.Add(New BxFileFormatDetectionTektronixAlgo)
            xList.Add(New BxFileFormatDetectionTektronixExtendedAlgo)
            xList.Add(New BxFileFormatDetectionJedecAlgo)
            xList.Add(New BxFileFormatDetectionAsciiSpace)
            xList.Add(New BxFileFormatDetectionAsciiHex)
            xList.Add(New BxFileFormatBinaryDetection)

            Return New ReadOnlyCollection(Of IHexFileFormatDetectionAlgorithm)(xList)
        End Function

    End Class

End Namespace
