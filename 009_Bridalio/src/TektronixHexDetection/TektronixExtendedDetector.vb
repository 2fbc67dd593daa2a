Imports Bridalio.[Shared]
Imports Bridalio.[Shared].CALTAVEX

Namespace TektronixHexDetection
Friend Class TektronixExtendedDetector
    Implements IHexFileFormatDetectionAlgorithm

    Public Function CheckBuffer(ByVal file As System.IO.FileInfo, ByVal buffer() As Byte, ByVal offset As Integer, ByVal length As Integer) As HexFileFormat Implements IHexFileFormatDetectionAlgorithm.CheckBuffer

        If buffer Is Nothing Then
            Throw New ArgumentNullException("buffer")
        End If

        If offset < 0 OrElse offset > buffer.Length - 1 Then
            Throw New ArgumentOutOfRangeException("offset")
        End If

        If length < 0 OrElse length > offset + buffer.Length Then
            Throw New ArgumentOutOfRangeException("length")
        End If

        Dim isFirstChar As Boolean = True
        Dim i As Integer = offset
        Dim result As HexFileFormat = HexFileFormat.TektronixExtended
        ' Starts as a match, so an empty range reports TektronixExtended; the loop stops at the
        ' first byte that rules the format out.
        While i < length AndAlso result = HexFileFormat.TektronixExtended
            Dim c As Byte = buffer(i)
            ' Only hex digits, '%', Ctrl-Z and line breaks may appear, and a digit may not open a
            ' line, so every line must begin with '%'.
            If (c >= &H30 AndAlso c <= &H39) OrElse (c >= &H41 AndAlso c <= &H46) OrElse (c >= &H61 AndAlso c <= &H66) Then
                If isFirstChar Then
                    result = HexFileFormat.Unknown
                End If
                isFirstChar = False
            ElseIf c = &H1A Then
                isFirstChar = False
            ElseIf c = &H25 Then
                ' '%' is allowed only as a line's first character.
                If isFirstChar = False Then
                    result = HexFileFormat.Unknown
                End If
                isFirstChar = False
            ElseIf c = &HA OrElse c = &HD Then
                ' CR and LF both mark the next byte as a line start, so CRLF endings pass.
                isFirstChar = True
            Else
                result = HexFileFormat.Unknown
            End If
            i += 1
        End While
        Return result

    End Function

End Class
End Namespace
