Namespace StraightHexDetection
''' <summary>
''' identifies files that contain plain hex digits (two digits per byte) in lines
''' </summary>
Class StraightHexDetector
    Implements Bridalio.Shared.CALTAVEX.IHexFileFormatDetectionAlgorithm

    Public Function CheckBuffer(ByVal file As System.IO.FileInfo, ByVal buffer() As Byte, ByVal offset As Integer, ByVal length As Integer) As Bridalio.Shared.HexFileFormat Implements Bridalio.Shared.CALTAVEX.IHexFileFormatDetectionAlgorithm.CheckBuffer

#Region "---Initialisation---"
        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
        If (offset < 0) OrElse (offset > buffer.Length - 1) Then Throw New ArgumentOutOfRangeException("offset")
        If (length < 0) OrElse (length > offset + buffer.Length) Then Throw New ArgumentOutOfRangeException("length")
        Dim digitCount As Integer 'hex digits in the current line
        Dim i As Integer = offset
        ' Scanning runs from index offset up to, but not including, index offset + length.
        Dim retVal As Bridalio.Shared.HexFileFormat = Bridalio.Shared.HexFileFormat.StraightHex 'value to return, default straight hex
#End Region

        While (i < offset + length) AndAlso (retVal = Bridalio.Shared.HexFileFormat.StraightHex)
            Select Case buffer(i)
                Case 48 To 57, 65 To 70, 97 To 102
                    'hex digit
                    digitCount += 1
                    ' 512 digits is 256 bytes per line.
                    If digitCount > 512 Then
                        'line too long
                        retVal = Bridalio.Shared.HexFileFormat.Unknown
                    End If
                ' Byte 26 is skipped without counting, even between the two digits of a byte.
                Case 26
                    'end-of-file marker
                Case 9, 32
                    'tab or space: only allowed between complete bytes
                    If digitCount Mod 2 <> 0 Then
                        retVal = Bridalio.Shared.HexFileFormat.Unknown
                    End If
                Case 10, 13 '\n, \r
                    If digitCount Mod 2 <> 0 Then
                        retVal = Bridalio.Shared.HexFileFormat.Unknown
                    End If
                    ' Each line is checked on its own, so lines may differ in length.
                    digitCount = 0
                Case Else
                    retVal = Bridalio.Shared.HexFileFormat.Unknown
            End Select
            i += 1
        End While

        'the last line must hold complete bytes and at least 16 of them
        If digitCount Mod 2 <> 0 OrElse digitCount < 32 Then
            ' digitCount is reset by every CR or LF, so a buffer ending in a line break ends with
            ' 0 here and is reported Unknown.
            retVal = Bridalio.Shared.HexFileFormat.Unknown
        End If

        Return retVal

    End Function

End Class
End Namespace
