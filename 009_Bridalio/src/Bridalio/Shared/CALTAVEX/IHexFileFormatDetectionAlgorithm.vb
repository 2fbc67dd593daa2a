Namespace Bridalio.Shared.CALTAVEX

Public Interface IHexFileFormatDetectionAlgorithm

    ''' <summary>
    ''' Check buffer
    ''' </summary>
    ''' <param name="aFileInfo">FileInfo</param>
    ''' <param name="buffer">Buffer array of type byte</param>
    ''' <param name="offset">Start offset</param>
    ''' <param name="length">Range</param>
    ''' <returns>Return the detected file format</returns>
    Function CheckBuffer(aFileInfo As System.IO.FileInfo, buffer() As Byte, ByVal offset As Integer, ByVal length As Integer) As HexFileFormat

End Interface
End Namespace
