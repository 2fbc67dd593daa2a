Imports System.IO
Imports System.Text.RegularExpressions

Namespace Bridalio.Shared.CALTAVEX

#Region "FileFormatDetectionAlgos"

    ''' <summary>
    ''' File format detection algo for tektronix file format
    ''' </summary>
    Friend Class BxFileFormatDetectionTektronixAlgo
        Implements IHexFileFormatDetectionAlgorithm

        ''' <summary>
        ''' Returns Tektronix only when every scanned byte fits the layout: each nonblank line opens
        ''' with '/' followed by hex digits only. The scan covers indexes from offset up to, not
        ''' including, length. It stops at the first rejected byte. An empty buffer throws, because
        ''' offset must be below buffer.Length.
        ''' </summary>
        Public Function CheckBuffer(aFileInfo As FileInfo, buffer() As Byte, offset As Integer,
                                    length As Integer) As HexFileFormat Implements IHexFileFormatDetectionAlgorithm.CheckBuffer
            If buffer Is Nothing Then
                Throw New ArgumentNullException(NameOf(buffer))
            End If

            If offset < 0 OrElse offset > buffer.Length - 1 Then
                Throw New ArgumentOutOfRangeException(NameOf(offset))
            End If

            If length < 0 OrElse length > offset + buffer.Length Then
                Throw New ArgumentOutOfRangeException(NameOf(length))
            End If

            Dim bInitialPass = True
            Dim i As Integer = offset

            Dim result As HexFileFormat = HexFileFormat.Tektronix

            While (i < length) AndAlso (result = HexFileFormat.Tektronix)
                Select Case buffer(i)
                    Case &H30 To &H39, &H41 To &H46, &H61 To &H66
                        ' decimal digit, or lower/upper case A-F
                        If bInitialPass Then
                            result = HexFileFormat.Unknown
                        End If

                        bInitialPass = False
                    ' Ctrl-Z counts as a non-initial character, so a '/' after it on the same line
                    ' rejects.
                    Case 26
                        ' skip ctrl-z (0x1a) at end of file
                        bInitialPass = False
                    ' A '/' is valid only as the first character of a line. Any later one on that
                    ' line rejects.
                    Case 47
                        ' handle slash ('/')
                        If bInitialPass = False Then
                            result = HexFileFormat.Unknown
                        End If

                        bInitialPass = False
                    ' Either CR or LF starts a new line, so CRLF, LF-only and blank lines all
                    ' pass.
                    Case 10, 13 ' newline chars
                        bInitialPass = True
                    ' Any other byte rejects, including spaces and tabs.
                    Case Else
                        result = HexFileFormat.Unknown
                End Select

                i += 1
            End While

            Return result
        End Function
    End Class

    ''' <summary>
    ''' File format detection algorithm for Tektronix extended file format.
    ''' </summary>
    Friend Class BxFileFormatDetectionTektronixExtendedAlgo
        Implements IHexFileFormatDetectionAlgorithm

        ''' <summary>
        ''' Same rules as the Tektronix check, with '%' as the line opener instead of '/'. Spaces
        ''' and tabs are not allowed anywhere.
        ''' </summary>
        Public Function CheckBuffer(aFileInfo As FileInfo, buffer() As Byte, offset As Integer,
                                    length As Integer) As HexFileFormat _
            Implements IHexFileFormatDetectionAlgorithm.CheckBuffer
            If buffer Is Nothing Then
                Throw New ArgumentNullException(NameOf(buffer))
            End If

            If offset < 0 OrElse offset > buffer.Length - 1 Then
                Throw New ArgumentOutOfRangeException(NameOf(offset))
            End If

            If length < 0 OrElse length > offset + buffer.Length Then
                Throw New ArgumentOutOfRangeException(NameOf(length))
            End If

            Dim bInitialPass = True
            Dim i As Integer = offset

            Dim result As HexFileFormat = HexFileFormat.TektronixExtended

            While (i < length) AndAlso (result = HexFileFormat.TektronixExtended)
                Select Case buffer(i)
                    Case 48 To 57, 65 To 70, 97 To 102 ' decimal digit, or lower/upper case A-F
                        If bInitialPass Then
                            result = HexFileFormat.Unknown
                        End If

                        bInitialPass = False
                    Case 26 ' skip ctrl-z (0x1a) at end of file
                        bInitialPass = False
                    ' '%' is valid only as the first character of a line.
                    Case 37 ' %
                        If bInitialPass = False Then
                            result = HexFileFormat.Unknown
                        End If

                        bInitialPass = False
                    Case 10, 13 ' newline chars
                        bInitialPass = True
                    Case Else
                        result = HexFileFormat.Unknown
                End Select

                i += 1
            End While

            Return result
        End Function
    End Class

    ''' <summary>
    ''' File format detection algorithm for intel hex file format.
    ''' This should be one of the most simplest formats
    ''' </summary>
    Friend Class BxFileFormatDetectionIntelHexAlgo
        Implements IHexFileFormatDetectionAlgorithm

        ''' <summary>
        ''' Each line must be ':' followed by hex digits. Blanks are allowed only before the ':',
        ''' and blank lines and Ctrl-Z are tolerated. Record lengths and checksums are not checked
        ''' here.
        ''' </summary>
        Public Function CheckBuffer(aFileInfo As FileInfo, buffer() As Byte, offset As Integer,
                                    length As Integer) As HexFileFormat _
            Implements IHexFileFormatDetectionAlgorithm.CheckBuffer
            If buffer Is Nothing Then
                Throw New ArgumentNullException(NameOf(buffer))
            End If

            If offset < 0 OrElse offset > buffer.Length - 1 Then
                Throw New ArgumentOutOfRangeException(NameOf(offset))
            End If

            If length < 0 OrElse length > offset + buffer.Length Then
                Throw New ArgumentOutOfRangeException(NameOf(length))
            End If

            Dim bInitialPass = True
            Dim i As Integer = offset
            Dim result As HexFileFormat = HexFileFormat.Intel

            While (i < length) AndAlso (result = HexFileFormat.Intel)
                Select Case buffer(i)
                    ' A blank keeps bInitialPass set, so leading indentation passes. After the ':'
                    ' a blank rejects.
                    Case 9, 32 ' check for spaces and tabs
                        If bInitialPass = False Then
                            result = HexFileFormat.Unknown
                        End If
                    Case 48 To 57, 65 To 70, 97 To 102 ' decimal digit, or lower/upper case A-F
                        If bInitialPass Then
                            result = HexFileFormat.Unknown
                        End If

                        bInitialPass = False
                    Case 26 ' skip ctrl-z (0x1a) at end of file
                        bInitialPass = False
                    ' A second ':' on a line rejects. The first one only clears bInitialPass.
                    Case 58 ' check for the : char
                        If bInitialPass = False Then
                            result = HexFileFormat.Unknown
                        Else
                            bInitialPass = False
                        End If
                    Case 10, 13 ' newline chars
                        bInitialPass = True
                    Case Else
                        result = HexFileFormat.Unknown
                End Select

                i += 1
            End While

            Return result
        End Function
    End Class

    ''' <summary>
    ''' Check a given buffer for Motorola S Records file format
    ''' </summary>
    Friend Class BxFileFormatDetectionMotorolaSRecordAlgo
        Implements IHexFileFormatDetectionAlgorithm

        ''' <summary>
        ''' Lines must start with 'S' followed by hex digits, with leading blanks allowed. A '$$'
        ''' pair opens a text run to the end of the line, e.g. a '$$ header' line before the first
        ''' record.
        ''' </summary>
        Public Function CheckBuffer(aFileInfo As FileInfo, buffer() As Byte, offset As Integer,
                                    length As Integer) As HexFileFormat _
            Implements IHexFileFormatDetectionAlgorithm.CheckBuffer
            If buffer Is Nothing Then
                Throw New ArgumentNullException(NameOf(buffer))
            End If

            If offset < 0 OrElse offset > buffer.Length - 1 Then
                Throw New ArgumentOutOfRangeException(NameOf(offset))
            End If

            If length < 0 OrElse length > offset + buffer.Length Then
                Throw New ArgumentOutOfRangeException(NameOf(length))
            End If

            Dim result As HexFileFormat = HexFileFormat.Motorola
            Dim i As Integer = offset
            Dim bInitialPass = True

            While (i < length) AndAlso (result = HexFileFormat.Motorola)
                Select Case buffer(i)
                    Case 9, 32 ' check for spaces and tabs
                        If bInitialPass = False Then
                            result = HexFileFormat.Unknown
                        End If
                    Case 48 To 57, 65 To 70, 97 To 102 ' decimal digit, or lower/upper case A-F
                        If bInitialPass Then
                            result = HexFileFormat.Unknown
                        End If

                        bInitialPass = False
                    Case 83 ' check for 'S'
                        If bInitialPass = False Then
                            result = HexFileFormat.Unknown
                        Else
                            bInitialPass = False
                        End If
                    Case 10, 13 ' newline chars
                        bInitialPass = True
                    ' After '$$', printable text up to the next CR or LF is skipped. A control
                    ' byte or a byte above 127 rejects, and so does a lone '$'.
                    Case 36 ' find two '$' chars in a row
                        Dim k As Integer = i

                        i += 1
                        If i < length AndAlso buffer(i) = 36 Then
                            i += 1 ' skip second '$' char
                            Dim bDone = False

                            While (i < length) AndAlso (bDone = False)
                                Select Case buffer(i)
                                    Case 10, 13 ' if we find a newline char, everything is ok
                                        bDone = True
                                    ' 127 itself passes this test.
                                    Case Is < 32, Is > 127 ' test for a control char or non-ascii char
                                        result = HexFileFormat.Unknown
                                        bDone = True
                                    Case Else
                                        i += 1
                                End Select
                            End While

                            ' if we went to the end of the file and did not find any 
                            ' newline chars, then it is unknown.
                            If result = HexFileFormat.Motorola AndAlso k = 0 AndAlso i = length Then
                                ' This applies only when the '$$' sits at index 0 of the buffer. A
                                ' run that reaches the end anywhere else keeps Motorola.
                                result = HexFileFormat.Unknown
                            End If
                        Else
                            result = HexFileFormat.Unknown
                        End If

                        ' Steps back one so that the main loop's increment lands on the newline,
                        ' which then resets bInitialPass. After a lone '$', the byte that follows
                        ' it is examined again.
                        i -= 1
                    ' Ctrl-Z clears bInitialPass, so an 'S' after it on the same line rejects.
                    Case 26
                        bInitialPass = False
                    Case Else
                        result = HexFileFormat.Unknown
                End Select

                i += 1
            End While

            Return result
        End Function
    End Class

    ''' <summary>
    ''' Check a given buffer for Straight Hex file format
    ''' </summary>
    Friend Class BxFileFormatDetectionStraightHexAlgo
        Implements IHexFileFormatDetectionAlgorithm

        ''' <summary>
        ''' Accepts lines of hex digit pairs separated by blanks, with at most 512 digits (256
        ''' bytes) per line. At least one newline must occur. The last, unterminated line in the
        ''' buffer must hold an even count of at least 32 digits. A buffer ending right after a
        ''' newline leaves hdigits at 0 and is Unknown.
        ''' </summary>
        Public Function CheckBuffer(aFileInfo As FileInfo, buffer() As Byte, offset As Integer,
                                    length As Integer) As HexFileFormat _
            Implements IHexFileFormatDetectionAlgorithm.CheckBuffer
            If buffer Is Nothing Then
                Throw New ArgumentNullException(NameOf(buffer))
            End If

            If offset < 0 OrElse offset > buffer.Length - 1 Then
                Throw New ArgumentOutOfRangeException(NameOf(offset))
            End If

            If length < 0 OrElse length > offset + buffer.Length Then
                Throw New ArgumentOutOfRangeException(NameOf(length))
            End If

            Dim result As HexFileFormat = HexFileFormat.StraightHex
            Dim hdigits As Integer
            Dim bHaveNewline As Boolean = False
            Dim i As Integer = offset

            While (i < length) AndAlso (result = HexFileFormat.StraightHex)
                Select Case buffer(i)
                    Case 48 To 57, 65 To 70, 97 To 102 ' decimal digit, or lower/upper case A-F
                        hdigits += 1

                        ' The 513th digit on a line exceeds the 256-byte line limit.
                        If hdigits > 512 Then
                            result = HexFileFormat.Unknown
                        End If
                    ' Ctrl-Z is skipped without touching hdigits.
                    Case 26
                        ' ignore ctrl-z (0x1A) at end of file.
                    Case 9, 32 ' check for spaces and tabs
                        ' A blank is allowed only between complete pairs: '0A 1B' passes, '0A1 B'
                        ' rejects.
                        If hdigits Mod 2 <> 0 Then
                            result = HexFileFormat.Unknown
                        End If
                    Case 10, 13 ' newline chars
                        If hdigits Mod 2 <> 0 Then
                            result = HexFileFormat.Unknown
                        End If

                        bHaveNewline = True
                        ' hdigits counts per line, so the limits apply to each line separately.
                        hdigits = 0
                    Case Else
                        result = HexFileFormat.Unknown
                End Select

                i += 1
            End While

            If hdigits Mod 2 <> 0 OrElse hdigits < 32 OrElse bHaveNewline = False Then
                result = HexFileFormat.Unknown
            End If

            Return result
        End Function
    End Class

    Public Class BxFileFormatDetectionJedecAlgo
        Implements IHexFileFormatDetectionAlgorithm

        'Jedec Programming Files
        'Every jedec file starts with an STX, ascii code 0x02. It is referred to as ASCII STX (Start of Text).
        'For some reason, the line after is always empty and the file always contains at least one 
        'soh (ascii code 0x01, ascii SOH (Start of Heading)).
        'Lastly, every jedec file ends with an ascii code 0x03, ETX (End of Text).

        Private Function DoSafeTest(buf() As Byte, length As Integer) As Boolean
            ' Returns False on a second STX, an ETX before any STX, a second ETX, or any byte
            ' outside 32..126 other than CR and LF. The four hex digits after ETX must equal the
            ' byte sum from STX to ETX (low 16 bits), and nothing may follow them. Otherwise it
            ' returns True once both STX and ETX have been seen. Scans from index 0 up to, not
            ' including, length.
            Dim checksum As Long = 0
            Dim value As Integer
            Dim inJedecArea = False
            Dim jedecAreaEnded = False
            Dim fuseListChecksum As Long = -1

            'unaffected by newline differences because of how it scans for newline chars
            Dim i As Integer = 0

            While i < length
                value = buf(i)
                If value = 2 Then
                    If inJedecArea = False Then
                        inJedecArea = True
                        ' The transmission checksum counts STX and ETX too, as the writer does.
                        checksum += value
                    Else
                        Return False
                    End If
                ElseIf value = 3 Then
                    If inJedecArea AndAlso jedecAreaEnded = False Then
                        jedecAreaEnded = True
                        inJedecArea = False
                        checksum += value
                    Else
                        Return False
                    End If
                Else
                    ' ignore newline chars
                    Select Case value
                        ' CR and LF fall through to the handling below like printable bytes.
                        Case 10, 13
                        Case Is < 32, Is > 126
                            Return False
                    End Select
                    If inJedecArea AndAlso jedecAreaEnded = False Then
                        checksum += value
                    ElseIf jedecAreaEnded AndAlso fuseListChecksum < 0 Then
                        'This must be the Fuse List Checksum or random chars after tailing with a soh do not concern us.
                        Dim sVal(3) As Byte
                        System.Buffer.BlockCopy(buf, i, sVal, 0, 4)
                        Dim number As String = System.Text.Encoding.ASCII.GetString(sVal, 0, sVal.Length)
                        If Not Long.TryParse(number, Globalization.NumberStyles.HexNumber, Globalization.CultureInfo.InvariantCulture, fuseListChecksum) Then
                            Return False
                        End If

                        checksum = checksum And &HFFFF

                        'Return true if the checksum is valid, false otherwise.
                        If fuseListChecksum <> checksum Then
                            Return False
                        Else
                            ' Skips the rest of the 4 checksum digits.
                            i += 3
                        End If
                    ElseIf jedecAreaEnded AndAlso fuseListChecksum >= 0 Then
                        Return False
                    End If
                End If
                i += 1
            End While

            Return jedecAreaEnded
        End Function


        Public Function CheckBuffer(aFileInfo As FileInfo, buffer() As Byte, offset As Integer, length As Integer) As HexFileFormat Implements IHexFileFormatDetectionAlgorithm.CheckBuffer
            ' The content test runs only when length is smaller than the buffer. Otherwise only
            ' the file name decides.
            If length < buffer.Length Then
                If DoSafeTest(buffer, length) Then
                    Return HexFileFormat.Jedec
                End If
            End If
            ' A .jed or .jdc name is accepted even when the content test failed.
            If aFileInfo.FullName.EndsWith(".jed", StringComparison.OrdinalIgnoreCase) Then
                Return HexFileFormat.Jedec
            End If
            If aFileInfo.FullName.EndsWith(".jdc", StringComparison.OrdinalIgnoreCase) Then
                Return HexFileFormat.Jedec
            End If
            Return HexFileFormat.Unknown
        End Function
    End Class

    ''' <summary>
    ''' Check a given buffer for Ascii Hex file format
    ''' </summary>
    Public Class BxFileFormatDetectionAsciiHex
        Implements IHexFileFormatDetectionAlgorithm

        ''' <summary>
        ''' Checks a buffer for Ascii-Hex File
        ''' </summary>
        ''' <remarks>
        ''' A file has 3 contents:
        ''' - Data Lines of Hex Bytes in Text (between 0 and many) 
        ''' - Checksum line when the size of Data is known, beginning with $S and ending with comma 
        ''' - Optional Start address line for maybe decoding addresses, starting with $A, ending with
        ''' comma. 
        ''' A typical file looks like this:
        ''' $A0002000, &lt;- start address of data
        ''' 1C 28 08 2D 04 11 09 32 2B 09 08 09 00 00 00 00 
        '''  2F FF B4 69 0D 28 F0 83 F8 04 20 08 DD D8 BD 82 
        '''  07 80 6F 0A BD 80 6F 0B 82 5D 89 12 04 8A 46 00 
        '''  00 08 CA 21 82 4B 28 83 64 11 BE 13 AC 01 14 01 
        ''' $S01C3, &lt;- checksum of data
        ''' </remarks>
        ''' <param name="aFileInfo">File to check</param>
        ''' <param name="buffer">Buffer which contains the start of the file</param>
        ''' <param name="offset">index</param>
        ''' <param name="length">number of bytes</param>
        ''' <returns>HexFileFormat (AsciiHex or Unknown)</returns>
        Public Function CheckBuffer(aFileInfo As FileInfo, buffer() As Byte, offset As Integer,
                                    length As Integer) As HexFileFormat Implements IHexFileFormatDetectionAlgorithm.CheckBuffer
            ' Works on the bytes from offset up to length (the bytes read from the file), and
            ' rejects unless the first one is STX.
            If (length <= offset) OrElse (buffer(offset) <> 2) Then
                Return HexFileFormat.Unknown
            End If

            ' Byte filter: only STX, ETX, CR, LF, space, '$', ',', the 'S' of the checksum line
            ' and hex digits may appear anywhere in the range.
            For i As Integer = offset To length - 1
                Select Case buffer(i)
                    Case 2, 3, 10, 13, 36, 44, 32, 83 '$,S
                    Case 48 To 57, 65 To 70, 97 To 102
                    Case Else
                        Return HexFileFormat.Unknown
                End Select
            Next

            Dim iFileReadChecksum As Integer = 0
            Dim iFileReadHexLines As Integer = 0
            Dim iFileReadUnknownLines As Integer = 0
            Dim etxreached As Boolean = False
            ' Ansatz: Die Datei muss mindestens 3 korrekte Eigenschaftsmerkmale erfüllen.
            Using ms As New MemoryStream(buffer, offset, length - offset),
                  sr As New StreamReader(ms, System.Text.Encoding.Default)
                Dim line As String
                Do
                    line = sr.ReadLine

                    If line Is Nothing Then
                        Exit Do
                    End If

                    ' A line holding only STX or only ETX sets etxreached.
                    If Regex.IsMatch(line, "^[\cB\cC]$") Then
                        etxreached = True
                    ElseIf Regex.IsMatch(line, "^\$A[0-9A-Fa-f]{4,},$") Then
                        ' Address
                        iFileReadChecksum += 1
                    ElseIf Regex.IsMatch(line, "^\$S[0-9A-Fa-f]{4},$") Then
                        iFileReadChecksum += 1
                    ElseIf Regex.IsMatch(line, "^\s*(?<data>([0-9a-fA-F]{2}\s*){1,32})(?<etx>\cC?)\s*$") Then
                        ' Hex, check: 1-32
                        iFileReadHexLines += 1
                    Else
                        ' Lines matching none of the patterns are counted here. One such line is
                        ' tolerated below.
                        iFileReadUnknownLines += 1
                    End If
                Loop
            End Using

            ' Needs etxreached, at least one hex line of 1 to 32 pairs, at least one $A or $S line
            ' (counted in iFileReadChecksum), and at most one unrecognised line.
            If (etxreached) AndAlso (iFileReadHexLines > 0) AndAlso (iFileReadUnknownLines <= 1) AndAlso
               (iFileReadChecksum > 0) Then
                Return HexFileFormat.AsciiHex
            Else
                Return HexFileFormat.Unknown
            End If
        End Function
    End Class

    ''' <summary>
    ''' Detect the correct hex file format for ascii space file format.
    ''' 
    ''' This file formatdetection consume several characters instead of Chain-of-Responsibilities Code Style. 
    ''' The first sign, which is neither sequence of '0' nor WhiteSpace (Tab, Space), brings out the starting address
    ''' in hex. After that, the hex data is separated by spaces and sometimes by tabs. The number of Space in one line
    ''' can be zero. At the end of first line, it must follow 1 to 32 pairs of hex-character. Otherwise, this file is
    ''' classified as unknown file format. If the detection try to consume more than 16 characters for starting address,
    ''' this not match the demand of this file format. Therefore detect method prefers unknown to the other file formats.
    ''' 
    ''' Use rules for this detection:
    ''' - The cline separator must be ISO-8859-1 character set.
    ''' - Don't use lowercase for hex-characters
    ''' </summary>
    Public Class BxFileFormatDetectionAsciiSpace
        Implements IHexFileFormatDetectionAlgorithm

        ''' <summary>
        ''' Each line is an address of 4 to 16 hex digits ended by a blank or ':', then an even,
        ''' nonzero count of hex digits, e.g. '0000 AB CD'. Blanks in the data are not tied to
        ''' pairs; only the digit total per line must be even. Blank lines are skipped, and at least
        ''' one valid line is required.
        ''' </summary>
        Public Function CheckBuffer(aFileInfo As FileInfo, buffer() As Byte, offset As Integer,
                                    length As Integer) As HexFileFormat _
            Implements IHexFileFormatDetectionAlgorithm.CheckBuffer
            If buffer Is Nothing Then
                Throw New ArgumentNullException(NameOf(buffer))
            End If

            If offset < 0 OrElse offset > buffer.Length - 1 Then
                Throw New ArgumentOutOfRangeException(NameOf(offset))
            End If

            If length < 0 OrElse length > offset + buffer.Length Then
                Throw New ArgumentOutOfRangeException(NameOf(length))
            End If

            Dim bInitialPass = True
            Dim bInLine = False
            Dim result As HexFileFormat = HexFileFormat.AsciiSpace
            Dim i As Integer = offset
            Dim ln, hdigits, validLines As Integer
            Dim bHaveNewline As Boolean = False

            While (i < length) AndAlso (result = HexFileFormat.AsciiSpace)
                Select Case buffer(i)
                    ' Blanks at the start of a line or inside the data are skipped.
                    Case 9, 32 ' check for spaces and tabs
                        If bInLine Then
                            ' The address ends here. Fewer than 4 or more than 16 digits reject,
                            ' so '12 AB' is Unknown.
                            If ln >= 4 AndAlso ln <= 16 Then
                                bInLine = False
                                hdigits = 0
                                bHaveNewline = True
                            Else
                                result = HexFileFormat.Unknown
                            End If
                        End If
                    Case 48 To 57, 65 To 70, 97 To 102 ' decimal digit, or lower/upper case A-F
                        If bInitialPass Then
                            ' start
                            bInitialPass = False
                            bInLine = True
                            ln = 1
                        Else
                            If bInLine Then
                                ' ln can reach 17 here, but the terminator test then rejects
                                ' anything above 16.
                                If ln <= 16 Then
                                    ln += 1
                                Else
                                    result = HexFileFormat.Unknown
                                End If
                            Else
                                ' data-hex
                                hdigits += 1
                            End If
                        End If
                    ' Ctrl-Z clears bInitialPass without starting an address, so digits after it
                    ' count as data.
                    Case 26
                        ' skip ctrl-z (0x1A) at the end of file
                        bInitialPass = False
                    ' ':' is accepted only directly after the address digits. Anywhere else,
                    ' including after a blank, it rejects.
                    Case 58 ' check for the : char
                        If bInLine Then
                            If ln >= 4 AndAlso ln <= 16 Then
                                bInLine = False
                                hdigits = 0
                                bHaveNewline = True
                            Else
                                result = HexFileFormat.Unknown
                            End If
                        Else
                            result = HexFileFormat.Unknown
                        End If
                    ' A terminated line must have left the address and hold an even, nonzero digit
                    ' count. It is counted only if bHaveNewline shows that its address ended.
                    Case 10, 13 ' newline chars
                        If bInitialPass Then
                            ' empty line
                        ElseIf (bInLine = True OrElse hdigits = 0) OrElse
                           ((hdigits Mod 2) <> 0) Then
                            result = HexFileFormat.Unknown
                        ElseIf bHaveNewline Then
                            validLines += 1
                        End If

                        bInLine = False
                        bInitialPass = True
                        hdigits = 0
                        bHaveNewline = False
                    Case Else
                        result = HexFileFormat.Unknown
                End Select

                i += 1
            End While

            ' A final line without a newline is counted only when no earlier line was valid.
            If validLines = 0 Then
                ' Handles EOF properly
                If bHaveNewline AndAlso (hdigits > 0) AndAlso ((hdigits Mod 2) = 0) Then
                    ' Treat this as ascii space as well...
                    validLines += 1
                End If
            End If

            If result = HexFileFormat.AsciiSpace AndAlso validLines = 0 Then
                result = HexFileFormat.Unknown
            End If

            Return result
        End Function
    End Class

#End Region
End Namespace
