Imports System.IO
Imports Bridalio.[Shared].Utitilities.BxBitUtilities
Imports System.Text
Imports System.Text.RegularExpressions
Namespace Bridalio.[Shared].CALTAVEX
    ''' <summary>
    ''' Converts between JEDEC fuse files and byte buffers, packing eight fuses per byte with fuse 0
    ''' in the most significant bit of byte 0. Load and Save create a fresh instance each time, so
    ''' the fields below only hold state for one file.
    ''' </summary>
    Public Class BxInOutJedec
        ''' <summary>
        ''' Fuse capacity of _fuselist; -1 means the capacity is not yet known.
        ''' </summary>
        Private _fuseCount As Int32
        ''' <summary>
        ''' True when ReadFuseList guessed the capacity; the list is then trimmed to the last fuse
        ''' written.
        ''' </summary>
        Private _fuseCountEstimated As Boolean
        ''' <summary>
        ''' One past the highest fuse set by the most recent L field.
        ''' </summary>
        Private _lastUsedFuseNumber As Int32
        ''' <summary>
        ''' Stays -1 until an F field is read, then holds 0 or 1. New fuse bytes take
        ''' _byteInitValue, not this value.
        ''' </summary>
        Private _defaultFuseState As Int32

        ''' <summary>
        ''' Set once RedimFuseList has allocated _fuselist, so a later QF field resizes the list
        ''' instead of leaving it for the first L field.
        ''' </summary>
        Private _initializedFuseList As Boolean
        Private _fuselist() As Byte
        Private _byteInitValue As Byte

        ''' <summary>
        ''' Returns False when the file is missing, holds no STX byte (2), or has an ETX byte (3)
        ''' after STX whose next four characters are not hex; otherwise it returns True. Along the
        ''' way it sums the bytes from STX through ETX modulo 65536 and reads the four-digit
        ''' transmission checksum that follows ETX.
        ''' </summary>
        Private Shared Function IsJedecFile(aPath As String) As Boolean
            Dim jedecSum As Long
            Dim myJedecSum As Long
            Dim isHeaderAlreadyRead As Boolean

            Dim fi As New FileInfo(aPath)
            If Not fi.Exists Then Return False

            Using fs As FileStream = fi.OpenRead()
                Dim b As Integer
                Dim finished As Boolean = False
                Dim isFooterAlreadyRead As Boolean = False
                While Not finished AndAlso fs.Position < fs.Length
                    b = fs.ReadByte()
                    ' An ETX seen before STX is summed like any other byte and does not end the
                    ' scan.
                    If isHeaderAlreadyRead AndAlso b = 3 Then
                        isFooterAlreadyRead = True
                        myJedecSum += b
                        myJedecSum = myJedecSum And 65535L

                        Dim buffer(3) As Byte
                        ' Fewer than four bytes after ETX counts as a file without a checksum.
                        If fs.Read(buffer, 0, 4) <> 4 Then
                            'could not read 4 bytes after 03h
                            Return True
                        End If

                        Try

                            ' Example: ETX followed by "1A2B" gives 0x1A2B.
                            jedecSum = Int32.Parse(Encoding.ASCII.GetString(buffer), System.Globalization.NumberStyles.HexNumber)
                        Catch ex As Exception
                            'could not parse the next 4 hex digits to a number!
                            Return False
                        End Try
                        finished = True
                    ElseIf Not isHeaderAlreadyRead AndAlso b = 2 Then
                        isHeaderAlreadyRead = True
                        ' Bytes before STX are not part of the sum, so it restarts at the STX
                        ' value.
                        myJedecSum = 2
                    Else
                        myJedecSum += b
                    End If
                End While

                If Not isHeaderAlreadyRead Then
                    Return False
                End If

                If Not isFooterAlreadyRead Then
                    'assume the file which feels and looks like a jedec file is a jedec file without a checksum
                    'there are safe files which don't have a checksum!
                    jedecSum = myJedecSum
                End If

                If jedecSum <> 0 AndAlso jedecSum <> myJedecSum Then
                    'calculated checksum doesn't match the checksum that is given on the file
                End If

            End Using

            Return True
        End Function

        Private Function IsFuseListIdentifier(ch As Int32) As Boolean
            Return ch = Asc("L"c) OrElse ch = Asc("l")
        End Function

        Private Function IsQuantifierIdentifier(ch As Int32) As Boolean
            Return ch = Asc("Q"c) OrElse ch = Asc("q")
        End Function

        ''' <summary>
        ''' Tabs and other whitespace are not delimiters.
        ''' </summary>
        Private Function IsDelimiterChar(ch As Int32) As Boolean
            Return ch = Asc(" "c) OrElse ch = Asc(vbCr) OrElse ch = Asc(vbLf)
        End Function

        Private Function IsDefaultFuseStateIdentifier(ch As Int32) As Boolean
            Return ch = Asc("F") OrElse ch = Asc("f")
        End Function

        ''' <summary>
        ''' Consumes bytes up to and including the next '*', so the following read starts at the
        ''' next field; at the end of the stream it simply returns.
        ''' </summary>
        Private Sub SkipField(fs As System.IO.FileStream)
            Dim ch As Int32
            Do Until ch = Asc("*"c)
                ch = fs.ReadByte()
                If ch = -1 Then Exit Sub
            Loop
        End Sub

        ''' <summary>
        ''' Reads decimal digits up to the first non-digit byte, which is consumed as well. Example:
        ''' "128 0101" returns 128 and leaves the stream at "0101". No digits, or a value too big
        ''' for Int32, raises BXJedecIOException.
        ''' </summary>
        Private Function ReadNumber(fs As System.IO.FileStream) As Int32
            Dim sb As New Global.System.Text.StringBuilder
            Dim b As Int32
            Dim c As Char
            Do
                b = fs.ReadByte()
                c = Chr(b)
                If Char.IsDigit(c) Then sb.Append(c)
            Loop While Char.IsDigit(c)

            If sb.Length = 0 Then
                Throw New BXJedecIOException("Unable to read number out of stream.")
            End If
            Dim number As Int32
            If Not Int32.TryParse(sb.ToString, number) Then
                Throw New BXJedecIOException("Unable to read number out of stream.")
            End If
            Return number
        End Function

        ''' <summary>
        ''' Sizes _fuselist to ceil(_fuseCount / 8) bytes, keeping existing bytes and filling only
        ''' new ones with _byteInitValue; for example, 16384 fuses give 2048 bytes. oldUpperBound
        ''' holds the old length, so the fill starts at the first new byte, and it does not run when
        ''' the list shrinks.
        ''' </summary>
        Private Sub RedimFuseList()
            Dim oldUpperBound As Integer
            Dim length As Integer = CInt(Math.Ceiling(_fuseCount / 8))

            If Not _fuselist Is Nothing Then
                oldUpperBound = _fuselist.Length
            End If

            ReDim Preserve _fuselist(length - 1)
            For i As Integer = oldUpperBound To _fuselist.GetUpperBound(0)
                _fuselist(i) = _byteInitValue
            Next
            _initializedFuseList = True

        End Sub

        ''' <summary>
        ''' Fuse n lives in byte n \ 8 at mask &amp;H80 &gt;&gt; (n Mod 8); for example, fuse 10 is
        ''' in byte 1 at mask &amp;H20. Indexes outside _fuseCount or the list raise
        ''' BXJedecIOException.
        ''' </summary>
        Private Sub SetBit(bitnum As Int32, value As Boolean)
            If bitnum < 0 OrElse bitnum >= _fuseCount Then
                Throw New BXJedecIOException("Fuses out of bounds.")
            End If

            Dim byteidx As Int32 = bitnum \ 8
            If _fuselist Is Nothing OrElse byteidx >= _fuselist.Length Then
                Throw New BXJedecIOException("Fuses out of bounds.")
            End If
            Dim bitidx As Int32 = bitnum Mod 8

            Dim mask() As Byte = {&H80, &H40, &H20, &H10, 8, 4, 2, 1}
            Dim unmask() As Byte = {&H7F, &HBF, &HDF, &HEF, &HF7, &HFB, &HFD, &HFE}
            If value Then
                _fuselist(byteidx) = _fuselist(byteidx) Or mask(bitidx)
            Else
                _fuselist(byteidx) = _fuselist(byteidx) And unmask(bitidx)
            End If

        End Sub


        ''' <summary>
        ''' Reads one L field: first the start fuse number, then each '0' or '1' sets the next fuse.
        ''' Any other character is ignored, and reading stops at '*' or the end of the stream.
        ''' </summary>
        Private Sub ReadFuseList(fs As System.IO.FileStream)

            ' Without a known count, the list starts at 16384 fuses and is marked as estimated.
            If _fuseCount = -1 Then
                _fuseCount = &H4000
                _fuseCountEstimated = True
            ElseIf Not _initializedFuseList Then
                _fuseCountEstimated = False
            End If
            If _defaultFuseState = -1 Then
            End If

            If Not _initializedFuseList Then
                RedimFuseList()
            End If

            Dim addr As Int32 = ReadNumber(fs)

            Dim finished As Boolean
            Do
                Dim ch As Int32 = fs.ReadByte()
                If ch >= Asc("0"c) AndAlso ch <= Asc("1"c) Then
                    ' Capacity grows by 16384 fuses at a time. A start number more than 16384 past
                    ' the current capacity leaves SetBit to raise BXJedecIOException.
                    If addr >= _fuseCount Then
                        _fuseCount += &H4000
                        RedimFuseList()
                    End If
                    SetBit(addr, ch = Asc("1"c))
                    addr += 1
                End If
                finished = ch = Asc("*"c) OrElse ch = -1
            Loop Until finished

            ' Example: "L16 0101*" leaves 20 here.
            _lastUsedFuseNumber = addr

        End Sub

        ''' <summary>
        ''' Scans the fields between STX and ETX, building _fuselist from the L fields, with QF
        ''' giving the fuse count. It then copies the fuse bytes into aBuffer at aOffset; aBuffer is
        ''' reallocated, so it is ByRef.
        ''' </summary>
        Private Sub LoadFile(aPath As String, ByRef aBuffer() As Byte, ByVal aOffset As Int32, ByVal aPreserveFlag As Boolean, ByVal anInitValue As Byte, ByVal aMinimumBufferLength As Int32, ByVal aBufferOverSize As Int32)
            ' The count found at the file's tail lets the list be allocated once at the right
            ' size; -1 falls back to the estimate in ReadFuseList.
            _fuseCount = TryInitializeFuseCount(aPath)
            _defaultFuseState = -1
            _initializedFuseList = False
            _byteInitValue = 0

            If Not IsJedecFile(aPath) Then
                Throw New BXJedecIOException(aPath & " doesn't point to a valid Jedec file.")
            End If

            Dim ch As Int32
            Dim char1 As Char

            Using fs As FileStream = New FileStream(aPath, FileMode.Open, FileAccess.Read)
                ' Everything before STX is ignored. The first field after STX, ending at the first
                ' '*', is the header text and is skipped too.
                Do
                    ch = fs.ReadByte()
                Loop Until ch = 2 OrElse ch = -1

                SkipField(fs)

                Do
                    Do
                        ch = fs.ReadByte()
                    Loop While IsDelimiterChar(ch)

                    If IsFuseListIdentifier(ch) Then
                        ReadFuseList(fs)
                    ElseIf IsQuantifierIdentifier(ch) Then
                        ' Only QF, the fuse count, is used, and if the list already exists it is
                        ' resized with its contents kept. Other Q fields are skipped.
                        ch = fs.ReadByte()
                        char1 = Chr(ch)
                        If "Ff".Contains(char1) Then
                            _fuseCount = ReadNumber(fs)
                            If _initializedFuseList Then
                                RedimFuseList()
                            End If
                        Else
                            'unknown quantifier
                            SkipField(fs)
                        End If
                    ElseIf IsDefaultFuseStateIdentifier(ch) Then
                        ' An F field must be a single 0 or 1 followed only by delimiters and '*'.
                        ch = fs.ReadByte()
                        If ch = Asc("0"c) Then
                            _defaultFuseState = 0
                        ElseIf ch = Asc("1"c) Then
                            _defaultFuseState = 1
                        Else
                            Throw New BXJedecIOException("The Jedec file contains invalid formating.")
                        End If
                        Dim fieldFinished As Boolean = False
                        Do
                            ch = fs.ReadByte()
                            If IsDelimiterChar(ch) Then
                                'continue
                            ElseIf ch = Asc("*"c) Then
                                fieldFinished = True
                            Else
                                Throw New BXJedecIOException("The Jedec file contains invalid formating.")
                            End If
                        Loop Until fieldFinished
                    Else
                        ' Other fields are skipped whole. A bare '*' here closes a field whose
                        ' number ReadNumber stopped at a delimiter, and skipping it would swallow
                        ' the next field.
                        If ch <> Asc("*"c) Then
                            SkipField(fs)
                        End If
                    End If
                Loop Until ch = 3 OrElse ch = -1

            End Using

            ' A file with no L field leaves no list and is rejected.
            If _fuselist Is Nothing Then
                Throw New BXJedecIOException("Jedec file is invalid.")
            End If

            If _fuseCountEstimated Then
                ' When the capacity was guessed, the list is cut to the bytes up to the last fuse
                ' written. Example: _lastUsedFuseNumber 20 gives 3 bytes.
                Dim len As Int32 = CInt(Math.Ceiling(_lastUsedFuseNumber / 8))
                ReDim Preserve _fuselist(len - 1)
            End If


            If aPreserveFlag Then
                ' With aPreserveFlag, the old contents stay and any new bytes are 0. The length is
                ' the larger of the fuse byte count and aMinimumBufferLength, plus
                ' aBufferOverSize.
                ReDim Preserve aBuffer(Math.Max(_fuselist.Length, aMinimumBufferLength) + aBufferOverSize - 1)
            Else
                ReDim aBuffer(Math.Max(_fuselist.Length, aMinimumBufferLength) + aBufferOverSize - 1)
                ' A freshly allocated Byte array is already zero, so filling is only needed for a
                ' non-zero initValue.
                If anInitValue <> 0 Then
                    For i As Int32 = 0 To aBuffer.GetUpperBound(0)
                        aBuffer(i) = anInitValue
                    Next
                End If
            End If

            Buffer.BlockCopy(_fuselist, 0, aBuffer, aOffset, _fuselist.Length)

            ' Releases the list; the instance is not reused.
            _fuselist = Nothing

        End Sub

        ''' <summary>
        ''' Reads the last 1001 bytes of the file, or all of a shorter file, and finds the last L
        ''' field whose 0/1 digits run unbroken up to '*'. That field's start number plus its digit
        ''' count is the fuse count; for example, "L1024 01010101*" gives 1032. No match, an
        ''' unparsable number or an overflowing sum gives -1.
        ''' </summary>
        Private Function TryInitializeFuseCount(filePath As String) As Int32
            Dim fi As New FileInfo(filePath)
            Dim flength As Int32 = CInt(fi.Length)
            If flength = 0 Then
                'do nothing
                Return -1
            End If

            Using fs As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                ' The upper bound Math.Min(1000, flength - 1) makes the buffer at most 1001 bytes
                ' and never longer than the file, so the seek from the end stays inside it.
                Dim buffer(Math.Min(1000, flength - 1)) As Byte
                fs.Seek(-buffer.Length, SeekOrigin.End)
                fs.Read(buffer, 0, buffer.Length)
                Dim content As String = Encoding.ASCII.GetString(buffer)
                Dim lastFuseMatch As Match = Regex.Match(content, "L(?<bitnumber>\d+)\s*(?<data>[01]+)\*", RegexOptions.RightToLeft)
                If lastFuseMatch.Success Then
                    Dim bitnumber As Int32
                    If Not Int32.TryParse(lastFuseMatch.Groups("bitnumber").Value, bitnumber) Then
                        Return -1
                    End If
                    Dim bitcount As Int32 = lastFuseMatch.Groups("data").Value.Length
                    If bitnumber > Int32.MaxValue - bitcount Then
                        Return -1
                    End If
                    Return bitnumber + bitcount
                End If
            End Using

            Return -1
        End Function

        Friend Shared Sub Load(aPath As String, ByRef aBuffer() As Byte, ByVal aOffset As Int32, ByVal aPreserveFlag As Boolean, ByVal anInitValue As Byte, ByVal aMinimumBufferLength As Int32, ByVal aBufferOverSize As Int32)
            Dim jed As New BxInOutJedec
            jed.LoadFile(aPath, aBuffer, aOffset, aPreserveFlag, anInitValue, aMinimumBufferLength, aBufferOverSize)

        End Sub

        ''' <summary>
        ''' Writes STX, a header, QF with aLength * 8 fuses, F0, one L field per non-zero byte, the
        ''' fuse checksum C field and ETX. It then appends the four-digit transmission checksum.
        ''' </summary>
        Private Sub SaveFile(aPath As String, aBuffer As Byte(), ByVal aLength As Int32)

            'erzeugen der Nutzdaten
            Dim fuseCount As Int32 = aLength * 8
            Dim oldCulture As String

            If File.Exists(aPath) Then IO.File.Delete(aPath)

            Dim jedecSum As Long
            Using sw As New StreamWriter(aPath)
                ' CRLF line ends fix the exact bytes that the transmission checksum counts.
                sw.NewLine = vbCrLf
                'Alles was vor dem STX und nach dem ETX folgt wird vom Jedec-Standart ignoriert.
                sw.WriteLine(Chr(2)) 'STX
                sw.WriteLine("Jedec Standard Data Transfer Format Between Data Preparation System")
                sw.WriteLine("and Programmable Logic Device - JESD3-C (Revision of JESD3-B)")
                sw.WriteLine()

                oldCulture = System.Threading.Thread.CurrentThread.CurrentCulture.Name
                ' The en-US culture is set only around the timestamp line, so the "g" format does
                ' not depend on the machine's culture; the previous culture is restored
                ' afterwards.
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
                sw.WriteLine(String.Format("   created on:  {0:g}", Now))
                System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(oldCulture)

                sw.WriteLine("used software:  Bridalio Prog-Express (www.bridalio.com)")
                sw.WriteLine()

                'Job-Id - Fuselist - Default Fuse State
                sw.WriteLine("*")
                sw.WriteLine(String.Format("QF{0}*", fuseCount))
                ' F0 makes every fuse not listed a 0, which is why zero bytes get no L field
                ' below.
                sw.WriteLine("F0*")

                'Die FuseList wird fortlaufend, aufwändig hinterlegt, da man durch unterbrechungen keine Checksumme berechnen kann...
                Dim checksum As Int32
                Dim binárData As String
                For byteIndex As Int32 = 0 To aLength - 1
                    If aBuffer(byteIndex) <> 0 Then
                        ' The C field is the sum of ReverseBitsOfByte over each written byte, kept
                        ' to 16 bits.
                        checksum += ReverseBitsOfByte(aBuffer(byteIndex))
                        checksum = checksum And 65535

                        binárData = Convert.ToString(aBuffer(byteIndex), 2)
                        ' Padding gives exactly eight digits, most significant bit first, which
                        ' matches SetBit's order on load. Example: byte 3 holding 0x05 writes "L24
                        ' 00000101*".
                        If binárData.Length < 8 Then binárData = New String("0"c, 8 - binárData.Length) & binárData

                        sw.WriteLine(String.Format("L{0} {1}*", byteIndex * 8, binárData))

                    End If
                Next
                sw.WriteLine(String.Format("C{0:X4}*", checksum))

                ' ETX is written without a line end so the checksum digits follow it directly.
                sw.Write(Chr(3))
            End Using

            ' The file is reopened and every byte from STX through ETX is summed modulo 65536.
            ' After the read loop the position is at the end, so the four hex digits are appended
            ' there, where IsJedecFile reads them.
            Using fs As New FileStream(aPath, IO.FileMode.Open, IO.FileAccess.ReadWrite)
                Dim b As Integer
                Do
                    b = fs.ReadByte()
                    If Not b = -1 Then
                        jedecSum += b
                    End If
                Loop Until b = -1

                jedecSum = (jedecSum And 65535L)
                Dim jedecSumBuffer() As Byte = Encoding.ASCII.GetBytes(String.Format("{0:X4}", jedecSum))
                fs.Write(jedecSumBuffer, 0, jedecSumBuffer.Length)
                fs.Close()

            End Using

        End Sub

        ''' <summary>
        ''' Like Load, this uses a fresh instance so no state carries between calls.
        ''' </summary>
        Friend Shared Sub Save(aPath As String, ByRef aBuffer() As Byte, ByVal aLength As Int32)
            Dim jed As New BxInOutJedec
            jed.SaveFile(aPath, aBuffer, aLength)

        End Sub


    End Class

    ''' <summary>
    ''' Deriving from IOException lets callers handle JEDEC format errors together with other I/O
    ''' errors.
    ''' </summary>
    Public Class BXJedecIOException
        Inherits IOException

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class
End Namespace
