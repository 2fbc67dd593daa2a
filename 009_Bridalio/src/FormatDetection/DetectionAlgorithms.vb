Imports CustomerFormatDetection
Imports TechnasDetection
Imports StraightHexDetection
Imports TektronixDetection
Imports CetekEstarDetection
Imports GenericFormatDetection
Imports Bridalio.Shared.CALTAVEX

Namespace FormatDetection
Friend Class DetectionAlgorithms
    ''' <summary>
    ''' A new list is built on every call. Customer formats come first, then the plain hex variants,
    ''' then standard formats, and the generic detector last.
    ''' </summary>
    Public Shared Function GetAlgorithms() As Collections.ObjectModel.ReadOnlyCollection(Of IHexFileFormatDetectionAlgorithm)
        Dim tmpList As List(Of IHexFileFormatDetectionAlgorithm) = New List(Of IHexFileFormatDetectionAlgorithm)

        'check customer hex file formats
        tmpList.Add(New CustomerFormatDetector)
        tmpList.Add(New TechnasDetector)

        'check straight hex (ascii)
        tmpList.Add(New StraightHexDetector)
        tmpList.Add(New TektronixDetector)
        tmpList.Add(New CetekEstarDetector)

        'check standard file formates
        tmpList.Add(New BxFileFormatDetectionJedecAlgo)
        tmpList.Add(New BxFileFormatDetectionAsciiSpace)
        tmpList.Add(New BxFileFormatDetectionAsciiHex)
        tmpList.Add(New GenericFormatDetector)

        Dim c As Collections.ObjectModel.ReadOnlyCollection(Of IHexFileFormatDetectionAlgorithm)
        'ensure that the algorithms are not modfyed. So create a readonly list
        c = New Collections.ObjectModel.ReadOnlyCollection(Of IHexFileFormatDetectionAlgorithm)(tmpList)

        Return c

    End Function


End Class
End Namespace
