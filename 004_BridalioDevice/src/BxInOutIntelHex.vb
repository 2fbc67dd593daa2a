Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions


Public Class BxInOutIntelHex
    Private Shared _textTrimmChars As Char()

    ''' <summary>
    ''' Built once on first use and then shared. These are whitespace characters plus &amp;H1A.
    ''' Trimming both ends keeps padded lines starting with the ':' record mark.
    ''' </summary>
    Private Shared ReadOnly Property TextTrimmChars As Char()
        Get
            If _textTrimmChars Is Nothing Then
                _textTrimmChars = New Char() {ChrW(&H9), ChrW(&HA), ChrW(&HB), ChrW(&HC), ChrW(&HD), ChrW(&H20), ChrW(&H85),
                                  ChrW(&HA0), ChrW(&H1680),
                                  ChrW(&H2000), ChrW(&H2001), ChrW(&H2002), ChrW(&H2003), ChrW(&H2004),
                                  ChrW(&H2005), ChrW(&H2006), ChrW(&H2007),
                                  ChrW(&H2008), ChrW(&H2009), ChrW(&H200A), ChrW(&H200B), ChrW(&H2028),
                                  ChrW(&H2029), ChrW(&H3000), ChrW(&HFEFF),
                                  ChrW(&H1A)}
            End If
            Return _textTrimmChars
        End Get
    End Property

    ''' <summary>
    ''' Loads every data record at its address plus userOffset, then cuts databuffer back to the
    ''' highest address reached plus bufferOverSize. The file is opened before the buffer is
    ''' touched, so a missing file throws with databuffer unchanged.
    ''' </summary>
    Public Shared Sub LoadIntelHexFile(ByVal fileName As String, ByRef databuffer As Byte(), ByVal userOffset As Integer,
                                       ByVal [preserve] As Boolean, ByVal initValue As Byte, ByVal databufferByteCount As Integer,
                                       ByVal bufferOverSize As Integer)
        Dim isEndOfFile As Boolean = False
        Dim byteCount As Integer
        Dim offset As Integer
        Dim typ As Integer
        Dim data As String

        Dim dataArray As Byte() = New Byte(255) {}

        Dim i As Integer
        Dim j As Integer
        Const ofs As Integer = 9

        Dim databaseOffset As Long = 0
        Dim segmentOffset As Long = 0
        Dim calculatedAddress As Integer = 0
        Dim maxAddress As Integer = 0
        Dim addressCalc As HiLoCalc = New HiLoCalc()

        Dim trimChars As Char()

        Dim fs As New FileStream(fileName, FileMode.Open, FileAccess.Read)
        Dim bis As New BufferedStream(fs)
        Dim sr As New StreamReader(bis)

        Dim upperbufferSize As Integer = databufferByteCount

        ' With preserve, bytes below databufferByteCount are kept and the rest become &HFF.
        ' Otherwise every byte starts as initValue. The 16777216-byte span covers every 24-bit
        ' address.
        If [preserve] Then
            ReDim Preserve databuffer(16777215 + bufferOverSize + userOffset)
            For in_loop As Integer = upperbufferSize To databuffer.Length - 1
                databuffer(in_loop) = &HFF
            Next
        Else
            databuffer = Nothing
            ReDim databuffer(16777215 + bufferOverSize + userOffset)
            For in_loop As Integer = 0 To databuffer.Length - 1
                databuffer(in_loop) = initValue
            Next
        End If

        Try
            trimChars = TextTrimmChars

            While Not (isEndOfFile)
                data = sr.ReadLine()
                If data IsNot Nothing Then
                    data = data.Trim(trimChars)
                End If
                If IsNothing(data) Then
                    isEndOfFile = True
                    Continue While
                ElseIf data.Length = 0 Then
                    ' Empty lines - This is a malformed line and will be skipped 
                    Continue While
                End If
                If data(0) <> ":"c Then
                    Throw New Exception("Recordmark is missing")
                End If
                byteCount = CInt(HexToUInt32(data.Substring(1, 2)))
                offset = CInt(HexToUInt32(data.Substring(3, 4)))
                typ = CInt(HexToUInt32(data.Substring(7, 2)))

                j = 0
                ' Index of the last data pair. Example: byteCount 16 gives pairs at 9 to 39;
                ' byteCount 0 gives 7, so nothing is read.
                For i = ofs To 2 * (byteCount - 1) + 9 Step 2
                    dataArray(j) = CByte(HexToUInt32(data.Substring(i, 2)))

                    j += 1
                Next i


                Select Case typ
                    Case 0
                        For i = 0 To byteCount - 1
                            If databaseOffset <> 0 Then
                                ' Example: after a type 4 record with data 0001, databaseOffset is
                                ' &H10000, so offset &H0010 lands at &H10010.
                                calculatedAddress = CInt(databaseOffset + offset + i And &HFFFFFFFF)
                            ElseIf segmentOffset <> 0 Then
                                calculatedAddress = offset + i
                                calculatedAddress = CInt(calculatedAddress + segmentOffset)
                            Else
                                calculatedAddress = offset + i
                            End If

                            ' Bytes whose address falls outside the buffer are skipped without an
                            ' error.
                            If calculatedAddress >= 0 And calculatedAddress + userOffset < databuffer.Length Then
                                databuffer(calculatedAddress + userOffset) = dataArray(i)
                                maxAddress = Math.Max(maxAddress, calculatedAddress + userOffset)
                            End If
                        Next i
                    Case 1
                        isEndOfFile = True
                    Case 2
                        ' Record data is big-endian, so the two bytes go in swapped. Example: data
                        ' 1000 gives segment &H1000 and base &H10000.
                        addressCalc.Byte0 = dataArray(1)
                        addressCalc.Byte1 = dataArray(0)
                        addressCalc.Byte2 = CByte(0)
                        addressCalc.Byte3 = CByte(0)
                        segmentOffset = addressCalc.Integer0 << 4
                        databaseOffset = 0
                    ' Start address records place no data. Only the count and offset are checked,
                    ' and a mismatch ends loading through the Catch below.
                    Case 3
                        If byteCount <> 4 Then
                            Throw New NotSupportedException("Format of start linear address record is invalid")
                        End If
                        If offset <> 0 Then
                            Throw New NotSupportedException("Format of offset field of linear address record is invalid")
                        End If
                    Case 4
                        addressCalc.Byte0 = CByte(0)
                        addressCalc.Byte1 = CByte(0)
                        addressCalc.Byte2 = dataArray(1)
                        addressCalc.Byte3 = dataArray(0)
                        databaseOffset = addressCalc.Long0
                        segmentOffset = 0
                    Case 5
                        If byteCount <> 4 Then
                            Throw New NotSupportedException("Format of start linear address record is invalid")
                        End If
                        If offset <> 0 Then
                            Throw New NotSupportedException("Format of offset field of linear address record is invalid")
                        End If
                        addressCalc.Byte0 = dataArray(3)
                        addressCalc.Byte1 = dataArray(2)
                        addressCalc.Byte2 = dataArray(1)
                        addressCalc.Byte3 = dataArray(0)
                End Select


            End While
        Catch ex As Exception
            ' A parse failure, such as a missing record mark or a line too short for its fields,
            ' goes on to the caller once the file is closed, so a partly loaded buffer is never
            ' taken for a loaded file.
            Throw
        Finally
            fs.Close()
        End Try
        ' Example: a last byte at &H1FFF with bufferOverSize 16 gives 8208 bytes. With preserve
        ' the size never drops below databufferByteCount + bufferOverSize. With no data records
        ' maxAddress stays 0.
        If [preserve] Then
            ReDim Preserve databuffer(Math.Max(maxAddress + 1, upperbufferSize) + bufferOverSize - 1)
        Else
            ReDim Preserve databuffer(maxAddress + 1 + bufferOverSize - 1)
        End If
    End Sub

    ''' <summary>
    ''' Each character shifts the result four bits. Example: "1F" gives 31.
    ''' </summary>
    Private Shared Function HexToUInt32(value As String) As UInt32
        Dim iresult As Integer = 0
        Dim j As Integer
        Dim digit As Integer = 0


        For Each c As Char In value

            iresult <<= 4

            j = Asc(c)

            Select Case j
                Case 48 To 57
                    digit = j - 48
                Case 65 To 70
                    digit = j - 65 + 10
                Case 97 To 102
                    digit = j - 97 + 10
            End Select

            iresult += digit
        Next

        Return CType(iresult, UInt32)
    End Function

    Private Shared Function CreateIntelHexRecord(buffer As Byte(), offset As Integer, length As Integer, typ As Integer,
                                                 loadOffset As Integer) As String
        Dim checkSum As Integer
        Dim data As String

        For i As Integer = offset To offset + length - 1
            checkSum += buffer(i)
        Next

        ' The checksum is the two's complement of the low byte of the sum of all record bytes.
        ' Example: count 0, offset 0 and type 1 sum to 1, giving FF, the end-of-file record
        ' written below.
        checkSum += length + ((loadOffset >> 8) And &HFF) + (loadOffset And &HFF) + typ
        checkSum = ((Not checkSum) + 1) And &HFF

        data = Regex.Replace(BitConverter.ToString(buffer, offset, length), "-", "")

        Return String.Format(":{0}{1}{2}{3}{4}", length.ToString("X2"), loadOffset.ToString("X4"), typ.ToString("X2"),
                             data,
                             checkSum.ToString("X2"))
    End Function

    ''' <summary>
    ''' Writes one data record per run of bytes. A byte of &amp;HFF ends a run and is left out
    ''' unless writeAlsoFF is set. maxRecordLength has to stay at or below 255, the largest
    ''' two-digit count.
    ''' </summary>
    Public Shared Sub SaveIntelHexFile(filePath As String, databuffer As Byte(), databufferByteCount As Integer,
                                       maxTrimAddress As Integer,
                                       writeAlsoFF As Boolean, Optional maxRecordLength As Integer = 32)
        If String.IsNullOrEmpty(filePath) Then
            Throw New ArgumentNullException("FilePath")
        End If
        If maxRecordLength <= 0 Then
            Throw New ArgumentException("maxRecordLength must be greater than 0", "maxRecordLength")
        End If


        ' Drops trailing &HFF bytes, but not below maxTrimAddress. Example: count 100, bytes 90 to
        ' 99 all &HFF and maxTrimAddress 95 give 95.
        Do While (databufferByteCount > maxTrimAddress) AndAlso (databufferByteCount > 0) AndAlso
            (databuffer(databufferByteCount - 1) = 255)
            databufferByteCount -= 1
        Loop

        Dim fullfilename As String = System.IO.Path.GetFullPath(filePath)

        Dim recordOffset As Integer = 0
        Dim recordStart As Boolean = False
        Dim tempRecordData As Byte() = New Byte(255) {}
        Dim recordCount As Integer
        Dim normalAddress As Byte()
        Dim fullAddress As Byte() = New Byte(1) {}
        Dim lastSegmentAddress As Integer = 0

        Using fs As New FileStream(fullfilename, FileMode.Create, FileAccess.Write)
            Using bis As New BufferedStream(fs)
                Using sw As New StreamWriter(bis)
                    For i As Integer = 0 To databufferByteCount - 1
                        If recordStart Then
                            If databuffer(i) <> 255 Or writeAlsoFF Then
                                tempRecordData(recordCount) = databuffer(i)
                                recordCount += 1
                                If recordCount >= maxRecordLength Then
                                    sw.WriteLine(CreateIntelHexRecord(tempRecordData, 0, recordCount, 0, recordOffset))
                                    recordCount = 0
                                    recordStart = False
                                End If
                            Else
                                sw.WriteLine(CreateIntelHexRecord(tempRecordData, 0, recordCount, 0, recordOffset))
                                recordCount = 0
                                recordStart = False
                            End If
                        Else
                            ' Extended address records go out only between records, when i leaves
                            ' the current 64K window. Addresses below &H10000 need none.
                            If i > (lastSegmentAddress + 65535) Then
                                ' GetBytes follows machine byte order; on little-endian machines
                                ' indexes 3 and 2 hold the high word. Example: i = &H12345 gives
                                ' ":020000040001F9".
                                normalAddress = BitConverter.GetBytes(i)
                                fullAddress(0) = normalAddress(3)
                                fullAddress(1) = normalAddress(2)
                                sw.WriteLine(CreateIntelHexRecord(fullAddress, 0, 2, 4, 0))
                                lastSegmentAddress = i And &H7FFF0000
                            End If
                            If databuffer(i) <> 255 Or writeAlsoFF Then
                                recordCount = 0
                                ' Only the low 16 bits go in the record; the last type 4 record
                                ' supplies the rest.
                                recordOffset = i And 65535
                                tempRecordData(recordCount) = databuffer(i)
                                recordCount = 1
                                recordStart = True
                            End If
                        End If
                    Next


                    If recordStart Then
                        sw.WriteLine(CreateIntelHexRecord(tempRecordData, 0, recordCount, 0, recordOffset))
                    End If

                    sw.WriteLine(":00000001FF")
                    sw.Flush()
                    bis.Flush()
                    fs.Flush()
                End Using

            End Using
        End Using
    End Sub

End Class
