Namespace TektronixDetection
Class TektronixDetector
    Implements Bridalio.Shared.CALTAVEX.IHexFileFormatDetectionAlgorithm

    ''' <summary>
    ''' Accepts lines of hex digits that may start with '/'. The scan stops at the first rejected
    ''' byte.
    ''' </summary>
    Public Function CheckBuffer(ByVal file As System.IO.FileInfo, ByVal buffer() As Byte, ByVal offset As Integer, ByVal length As Integer) As Bridalio.Shared.HexFileFormat Implements Bridalio.Shared.CALTAVEX.IHexFileFormatDetectionAlgorithm.CheckBuffer


#Region "---Initialisation---"
        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
        If (offset < 0) OrElse (offset > buffer.Length - 1) Then Throw New ArgumentOutOfRangeException("offset")
        If (length < 0) OrElse (length > offset + buffer.Length) Then Throw New ArgumentOutOfRangeException("length")
        Dim retVal As Bridalio.Shared.HexFileFormat 'value to return, default Tektronix
        Dim i As Integer
        'ggf werden die hexdaten durch zeichen unterbrochen
        Dim isFirst As Boolean
        isFirst = True
        i = offset
        ' An empty range, or one holding only line breaks, is reported as Tektronix.
        retVal = Bridalio.Shared.HexFileFormat.Tektronix

#End Region


        'ueberpruefe die Daten zeilenweise
        While (i < length) AndAlso (retVal = Bridalio.Shared.HexFileFormat.Tektronix)
            ' Scanning starts at offset and stops before index length, so length acts as an end
            ' index here.
            Select Case buffer(i)
                ' ASCII '0'-'9', 'A'-'F' and 'a'-'f'.
                Case 48 To 57, 65 To 70, 97 To 102
                    'ist eine hexziffer
                    If isFirst Then
                        'tritt auf, wenn das erste zeichen einer zeile ein hexzeichen ist..
                        retVal = Bridalio.Shared.HexFileFormat.Unknown
                    End If
                    isFirst = False
                ' Byte 26 counts as line content, so a '/' after it on the same line is rejected.
                Case 26 'end-of-file marker
                    isFirst = False
                Case 47 '/
                    If isFirst Then
                        'a line starts with '/'
                    Else
                        'tritt auf, wenn ein '/' hinter einer ziffer kommt
                        retVal = Bridalio.Shared.HexFileFormat.Unknown
                    End If
                    isFirst = False
                ' A line break starts a new line, so empty lines are accepted.
                Case 10, 13 '\n, \r
                    isFirst = True
                Case Else
                    retVal = Bridalio.Shared.HexFileFormat.Unknown
            End Select
            i += 1
        End While


        'wenn alle ueberpruefungen bestanden wurden, dann kommt das hier zurueck:
        Return retVal

    End Function


End Class
End Namespace
