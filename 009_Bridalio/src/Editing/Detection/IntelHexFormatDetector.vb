Imports System.IO
Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX

Namespace Editing.Detection
    Friend Class IntelHexFormatDetector
        Implements IHexFileFormatDetectionAlgorithm

        ''' <summary>
        ''' Scans from offset up to index length and checks only the Intel HEX character layout;
        ''' record lengths, types and checksums are not checked. An empty range returns Intel.
        ''' </summary>
        Public Function CheckBuffer(fileinfo As FileInfo, buffer() As Byte, offset As Integer, length As Integer) As HexFileFormat Implements IHexFileFormatDetectionAlgorithm.CheckBuffer
            If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
            If offset < 0 OrElse offset > buffer.Length - 1 Then Throw New ArgumentOutOfRangeException("offset")
            If length < 0 OrElse length > offset + buffer.Length Then Throw New ArgumentOutOfRangeException("length")

            Dim count As Integer = offset
            Dim curByte As Byte
            ' True at a line start, before the ':'. CR or LF (ASCII 13, 10) set it again.
            Dim cposCorrect As Boolean = True
            Dim retvalue As HexFileFormat = HexFileFormat.Intel

            While (count < length AndAlso retvalue = HexFileFormat.Intel)
                curByte = buffer(count)
                ' Tab and space (ASCII 9, 32) are allowed only before the ':' of a line.
                If curByte = 9 OrElse curByte = 32 Then
                    If Not cposCorrect Then retvalue = HexFileFormat.Unknown
                ElseIf (curByte >= 48 AndAlso curByte <= 57) OrElse (curByte >= 65 AndAlso curByte <= 70) OrElse (curByte >= 97 AndAlso curByte <= 102) Then
                    If cposCorrect Then retvalue = HexFileFormat.Unknown
                    cposCorrect = False
                ElseIf curByte = 26 Then
                    cposCorrect = False
                ElseIf curByte = 58 Then
                    If Not cposCorrect Then
                        retvalue = HexFileFormat.Unknown
                    Else
                        cposCorrect = False
                    End If
                ElseIf curByte = 10 OrElse curByte = 13 Then
                    cposCorrect = True
                Else
                    retvalue = HexFileFormat.Unknown
                End If
                count += 1
            End While

            Return retvalue
        End Function
    End Class
End Namespace
