Imports System.IO
Imports System.Text.RegularExpressions

Namespace Bridalio.[Shared].CALTAVEX
    ''' <summary>
    ''' Reads Intel HEX text into either a BxBinaryDocument or a plain byte array, and writes a byte
    ''' array back out as Intel HEX records. Every line read is checked with RecordSumLowByte, and
    ''' every record written gets its checksum from CreateIntelHexRecord.
    ''' </summary>
    Public Class BxInOutIntelHex

        ''' <summary>
        ''' Reads the file line by line and validates each record's fields and checksum. Each data
        ''' record's bytes go into the document at the current extended address plus the record's
        ''' load offset plus useroffset. Reading stops at the first end-of-file record or at the end
        ''' of the text, and the same document object that was filled is returned.
        ''' </summary>
        Public Shared Function LoadIntelHexFile(aFilePath As String, useroffset As Long, preserveDocument As BxBinaryDocument, Optional initValue As Int32 = -1) As BxBinaryDocument
            ' Only the upper bound is checked, so any negative initValue is allowed. A negative
            ' value, including the optional default of -1, selects
            ' BxFileIO.ValueForUndefinedBytes.
            If initValue > &HFF Then Throw New ArgumentOutOfRangeException("initValue", "initValue has to be in the Range of the Type CLR Byte")

            Dim doc As BxBinaryDocument
            ' Passing an existing document keeps its contents, so several files can be merged into
            ' one; bytes from later records overwrite earlier ones at the same position.
            If preserveDocument IsNot Nothing Then
                doc = preserveDocument
            Else
                doc = New BxBinaryDocument
            End If

            ' The fill value is set on the document whether it is new or passed in, so it also
            ' applies to a preserved document.
            If initValue >= 0 Then
                doc.FillValue = CByte(initValue)
            Else
                doc.FillValue = BxFileIO.ValueForUndefinedBytes
            End If

            ' redrawForm only serves as the loop's stop flag; it becomes True once ReadLine
            ' returns Nothing at the end of the stream.
            Dim redrawForm As Boolean = False
            Dim lineCount As Integer = 0
            Dim line As String
            Dim byteCount As Integer

            Dim recordTyp As Integer
            Dim dataBuffoffset As Integer

            Dim chksum As Integer

            ' 256 bytes hold any record, because the count field is two hex digits and so is at
            ' most 255.
            Dim dataBuffer(255) As Byte
            Dim absTargetOffset As Int64

            'Intel eAddress
            Dim eAddress As Int64 = 0
            ' Both extended addresses start at 0 in linear mode, so a file with no type 02 or 04
            ' record places data at its plain 16-bit load offsets.
            Dim sAddress As Int64 = 0
            Dim intelHexAddressMode As BxIntelHexAddressingMode = BxIntelHexAddressingMode.Linear

            Using sr As StreamReader = New StreamReader(aFilePath)
                Do Until redrawForm
                    line = sr.ReadLine()

                    If line Is Nothing Then
                        redrawForm = True
                    Else
                        ' The count includes blank lines, so the line number in error messages
                        ' matches the line in the file.
                        lineCount = lineCount + 1

                        ' Blank lines are skipped; any other line must start with the colon record
                        ' mark.
                        If Not line.StartsWith(":") Then
                            If line = "" Then
                                Continue Do
                            Else
                                Throw New BxIntelHexFormatException("invalid start of line detected! line-number: " & lineCount)
                            End If

                        End If


                        'read byteCount    
                        Try
                            ' A line too short for a field makes Substring throw
                            ' ArgumentOutOfRangeException, which is turned into a
                            ' BxIntelHexFormatException naming the line. Non-hex characters
                            ' surface as the FormatException from Int32.Parse.
                            byteCount = Int32.Parse(line.Substring(1, 2), System.Globalization.NumberStyles.HexNumber)
                        Catch e As System.ArgumentOutOfRangeException
                            Throw New BxIntelHexFormatException("invalid reclen in intel hex file: index out of range, line-number: " & lineCount)
                        End Try

                        'read dataBuffoffset   
                        Try
                            dataBuffoffset = Int32.Parse(line.Substring(3, 4), System.Globalization.NumberStyles.HexNumber)
                        Catch e As System.ArgumentOutOfRangeException
                            Throw New BxIntelHexFormatException("invalid offset in intel hex file: index out of range, line-number: " & lineCount)
                        End Try

                        'read rectype  
                        Try
                            recordTyp = Int32.Parse(line.Substring(7, 2), System.Globalization.NumberStyles.HexNumber)
                        Catch e As System.ArgumentOutOfRangeException
                            Throw New BxIntelHexFormatException("invalid rectype in intel hex file: index out of range, line-number: " & lineCount)
                        End Try

                        'read chksum  
                        Try
                            ' The checksum sits right after the data, at character 9 + 2 *
                            ' byteCount; for byteCount 3 that is characters 15 and 16. Parsing it
                            ' here also confirms the line reaches that far before RecordSumLowByte
                            ' reads every pair.
                            chksum = Int32.Parse(line.Substring(9 + (byteCount * 2), 2), System.Globalization.NumberStyles.HexNumber)
                        Catch e As System.ArgumentOutOfRangeException
                            Throw New BxIntelHexFormatException("invalid chksum in intel hex file: index out of range, line-number: " & lineCount)
                        End Try
                        ' Example: ":0300300002337A1E" sums 03+00+30+00+02+33+7A+1E = 0x100, whose
                        ' low byte is 0, so it passes. Any changed digit leaves a non-zero low
                        ' byte.
                        If RecordSumLowByte(line, byteCount) <> 0 Then
                            Throw New BxIntelHexFormatException("invalid chksum in intel hex file: checksum mismatch, line-number: " & lineCount)
                        End If

                        'data
                        Select Case recordTyp
                            ' Record types are compared as the byte values of
                            ' BxIntelHexRecordType. A type not listed matches no case, so its line
                            ' is passed over once its checksum has been checked.
                            Case CByte(BxIntelHexRecordType.Data)
                                'data record

                                ' read data
                                Try
                                    For i = 0 To byteCount - 1
                                        dataBuffer(i) = Byte.Parse(line.Substring(9 + (i * 2), 2), System.Globalization.NumberStyles.HexNumber)
                                    Next
                                Catch e As System.ArgumentOutOfRangeException
                                    Throw New BxIntelHexFormatException("invalid data in intel hex file format: index out of range, line-number: " & lineCount)
                                End Try

                                ' In linear mode the address is the type 04 base plus the 16-bit
                                ' offset, cut to 32 bits. Example: base 0x00010000 and offset
                                ' 0x1234 give 0x00011234.
                                If intelHexAddressMode = BxIntelHexAddressingMode.Linear Then
                                    absTargetOffset = (eAddress + dataBuffoffset) And 4294967295L
                                Else
                                    ' In segment mode sAddress already holds the segment times 16.
                                    ' Example: segment 0x1200 gives 0x12000, and offset 0x0034
                                    ' then gives 0x12034.
                                    absTargetOffset = sAddress + (dataBuffoffset And 65535)
                                End If

                                ' useroffset shifts every record by the same amount, so the whole
                                ' image moves without changing its layout.
                                doc.Position = absTargetOffset + useroffset
                                doc.Write(dataBuffer, 0, byteCount)

                            ' Lines after the first end-of-file record are never read, even if
                            ' they hold more records.
                            Case CByte(BxIntelHexRecordType.EndOfFile)
                                'end of file 
                                Exit Do

                            Case CByte(BxIntelHexRecordType.ExtendedLinearAddress)
                                'extended Linear Address
                                '"Type 04 records are used to specify bits 16-31 of the linear address at which the data 
                                'should be placed.If the current 16-31 address does not change by an Type 00 record,
                                'then no Type 04 record is needed. On reset the address is assumed to be 0000 0000
                                'default. (As far as this loader is concerned, a reset occurs whenever a type 01 record is 
                                'recognized, except in the case of successive type 01 records.)
                                'If a type 04 record is used to increase the address then the address is continued after
                                'the last byte of data of a type 00 record. Note however, that if the address is to be 
                                'increased such that it overflows the 16-bit boundary into a new block, only a type 04 
                                'record is used."
                                'Example :
                                ':02000004F0000A = LA Record of 32 bit of Data
                                ':020000040010EA = LA Record of 64 bit of Data 
                                Try
                                    ' Appending four zero digits moves the record's 16-bit value
                                    ' into bits 16-31: "0010" becomes 0x00100000 and "F000"
                                    ' becomes 0xF0000000. The 64-bit type keeps the top value
                                    ' positive.
                                    eAddress = Int64.Parse(line.Substring(9, 4) + "0000", System.Globalization.NumberStyles.HexNumber)
                                Catch e As System.ArgumentOutOfRangeException
                                    Throw New BxIntelHexFormatException("invalid extendedLinearAddress in intel hex file format: index out of range, line-number: " & lineCount)
                                End Try
                                ' A type 04 record always switches back to linear addressing, even
                                ' after type 02 records.
                                intelHexAddressMode = BxIntelHexAddressingMode.Linear

                            Case CByte(BxIntelHexRecordType.ExtendedSegmentAddress)
                                'extendedSegementAddress as (Type 02)

                                Try
                                    ' Only the first four data digits are read; the value is the
                                    ' segment, which the shift below multiplies by 16.
                                    sAddress = Int64.Parse(line.Substring(9, 4), System.Globalization.NumberStyles.HexNumber)
                                Catch e As System.ArgumentOutOfRangeException
                                    Throw New BxIntelHexFormatException("invalid extendedSegementAddress in intel hex file format: index out of range, line-number: " & lineCount)
                                End Try
                                'shift segmentvalue to the right position for later use
                                sAddress <<= 4
                                intelHexAddressMode = BxIntelHexAddressingMode.Segment

                            ' Start address records (types 05 and 03) are accepted but change
                            ' nothing in the document; they only have to pass the checksum check.
                            Case CByte(BxIntelHexRecordType.StartLinearAddress)
                                'start linear address (type 05)
                                'This is a variation on the type 03 start address that applies to systems 
                                'with processors (e.g. Intel 386) that use 32-bit program addresses. In this variation 
                                'the 4 data bytes of the record are used to load the EIP register of the processor. 
                                '04 0000 05 8000 0031 6E
                                ':0400000580000031A6
                                ' start linear address = 00008000:00003100

                            Case CByte(BxIntelHexRecordType.StartSegmentAddress)
                                'start segmentAddress (type 03)
                                'Type 03 records are generally used to specify the start address for program execution 
                                'and for a CS:IP processor this address is loaded into CS:IP registers.
                                '04 0000 03 00003800 C1
                                ':0400000300003800C1 = Start Address = 0000:3800

                        End Select
                    End If

                Loop
            End Using

            Return doc
        End Function

        ''' <summary>
        ''' Loads the file into a raw byte array sized to cover 16 MiB plus bufferOverSize plus
        ''' userOffset, and writes each data byte at its computed address plus userOffset. At the
        ''' end it trims the array down to the highest byte written plus bufferOverSize. databuffer
        ''' is ByRef because it is reallocated.
        ''' </summary>
        Friend Shared Sub LoadIntelHexFile(ByVal fileName As String, ByRef databuffer() As Byte, ByVal userOffset As Integer, ByVal preserve As Boolean, ByVal initValue As Byte, ByVal databufferByteCount As Int32, ByVal bufferOverSize As Int32)
            Dim redrawForm As Boolean = False
            Dim line As String
            Dim byteCount As Integer

            Dim typ As Integer
            Dim address As Integer
            Dim buffoffset As Integer

            Dim recordBuffer(255) As Byte
            Dim curAddress As Integer

            Dim eAddress As Int64 = 0
            Dim sAddress As Int64 = 0

            Dim endAddress As Int32 = 0

            Dim record As HiLoCalc

            Dim trimChars() As Char

            ' Open the file.
            Dim s As New FileStream(fileName, FileMode.Open, FileAccess.Read)
            Dim bs As New BufferedStream(s)
            Dim sr As New StreamReader(bs)
            ' With preserve, databufferByteCount is the number of leading bytes in the existing
            ' array that already hold data. It is also the smallest length kept by the final trim.
            Dim startAddress As Int32 = databufferByteCount

            If preserve Then
                ' The existing data is kept and only bytes from startAddress on are set to 0xFF;
                ' initValue is not used in this branch.
                ReDim Preserve databuffer(16777215 + bufferOverSize + userOffset)
                For n As Int32 = startAddress To databuffer.Length - 1
                    databuffer(n) = &HFF
                Next
            Else
                databuffer = Nothing
                ' Without preserve, a fresh array is filled with initValue. Its length is 16777216
                ' + bufferOverSize + userOffset, so addresses past that are dropped by the bounds
                ' check below.
                ReDim databuffer(16777215 + bufferOverSize + userOffset)
                For n As Int32 = 0 To databuffer.Length - 1
                    databuffer(n) = initValue
                Next
            End If


            Try
                ' Characters from BxFileIO.GetTextFileTrimmChars are stripped from both ends of
                ' each line. A line made only of those characters therefore counts as blank and is
                ' skipped.
                trimChars = BxFileIO.GetTextFileTrimmChars()
                Do
                    line = sr.ReadLine
                    If Not line Is Nothing Then line = line.Trim(trimChars)
                    If IsNothing(line) Then
                        redrawForm = True
                    Else
                        If line.Length = 0 Then
                            Continue Do
                        End If

                        If Not line(0) = ":"c Then
                            Throw New Exception("Recordmark is missing")
                        End If

                        'it would be less redundant but more costly to use: line.SubString(m,n)
                        byteCount = CInt("&H" + line(1) + line(2))

                        ' The mask keeps the load offset within 16 bits.
                        address = CInt(CLng("&H" + line(3) + line(4) + line(5) + line(6)) And 65535)

                        typ = CInt("&H" + line(7) + line(8))

                        buffoffset = 0
                        ' The loop runs once per data byte, reading pairs from character 9. With
                        ' byteCount 0 the upper bound 7 is below 9, so nothing is read. A line
                        ' shorter than its count makes line(idx) throw.
                        For idx As Integer = 9 To 2 * (byteCount - 1) + 9 Step 2
                            recordBuffer(buffoffset) = CByte("&H" + line(idx) + line(idx + 1))
                            buffoffset += 1
                        Next

                        If RecordSumLowByte(line, byteCount) <> 0 Then
                            Throw New Exception("Checksum error")
                        End If

                        Select Case typ
                            Case 0  'normal data record
                                ' Place the data in the DataBuffer array at the appropriate location.
                                For idx As Integer = 0 To byteCount - 1
                                    ' A non-zero type 04 base takes precedence over a segment
                                    ' base. The 32-bit sum is reinterpreted as Int32 through
                                    ' BitConverter, so an address of 0x80000000 or above becomes
                                    ' negative and is dropped by the check below.
                                    If eAddress <> 0 Then
                                        curAddress = BitConverter.ToInt32(BitConverter.GetBytes((eAddress + address + idx) And &HFFFFFFFFL), 0)
                                    ElseIf sAddress <> 0 Then
                                        curAddress = address + idx
                                        ' Segment mode adds the shifted segment base to the offset
                                        ' plus the index.
                                        curAddress = CType(curAddress + sAddress, Int32)
                                    Else
                                        curAddress = address + idx
                                    End If

                                    ' Bytes that fall outside the array are skipped rather than
                                    ' raising an error. endAddress records the highest index
                                    ' written, including userOffset, for the final trim.
                                    If curAddress >= 0 And curAddress + userOffset < databuffer.Length Then
                                        databuffer(curAddress + userOffset) = recordBuffer(idx)
                                        endAddress = Math.Max(endAddress, curAddress + userOffset)
                                    End If

                                Next idx

                            Case 1  'end of file record (add==0, DL==0, CHK=0 -> FF)
                                redrawForm = True

                            Case 2  'address record CS:IP = (DS:DI-segAdr + DS:DI - Offset) mod bufferlength-1
                                ' The two data bytes of a type 02 record go into HiLoCalc, the
                                ' first in Byte1 and the second in Byte0, with the upper bytes
                                ' cleared. Integer0 shifted left by 4 gives the segment base, and
                                ' clearing eAddress lets the segment branch apply to the data that
                                ' follows.
                                record.Byte0 = recordBuffer(1)          'Data Low
                                record.Byte1 = recordBuffer(0)          '#Data High
                                record.Byte2 = 0
                                record.Byte3 = 0

                                sAddress = CType(record.Integer0 << 4, Int32)
                                eAddress = 0

                            Case 3  'start addresr record CS:IP  initial setting of Code-Segment and Instruction Pointer
                                ' A type 03 record must have four data bytes and a zero load
                                ' offset, otherwise it raises NotSupportedException; its address
                                ' is not stored.
                                If byteCount = 4 Then
                                Else
                                    Throw New NotSupportedException("Format of start linear address record is invalid")
                                End If

                                If address = 0 Then
                                Else
                                    Throw New NotSupportedException("Format of offset field of linear address record is invalid")
                                End If

                            Case 4  'Linear-Adress-format (32 bit address)
                                ' A type 04 record's two data bytes go into Byte3 and Byte2 with
                                ' the low bytes cleared, and Long0 becomes the linear base.
                                ' sAddress is cleared so this base applies to the data that
                                ' follows.
                                record.Byte0 = 0
                                record.Byte1 = 0
                                record.Byte2 = recordBuffer(1)
                                record.Byte3 = recordBuffer(0)

                                eAddress = record.Long0

                                sAddress = 0

                            Case 5  'start addresr record EIP
                                ' Type 05 is checked the same way as type 03.
                                If byteCount = 4 Then
                                Else
                                    Throw New NotSupportedException("Format of start linear address record is invalid")
                                End If

                                If address = 0 Then
                                Else
                                    Throw New NotSupportedException("Format of offset field of linear address record is invalid")
                                End If

                                record.Byte0 = recordBuffer(3)
                                record.Byte1 = recordBuffer(2)
                                record.Byte2 = recordBuffer(1)
                                record.Byte3 = recordBuffer(0)
                        End Select
                    End If
                Loop Until redrawForm
            Catch exp As Exception
                ' A parse or checksum error goes on to the caller once the file is closed, so a
                ' partly loaded buffer is never taken for a loaded file.
                Throw
            Finally
                s.Close()
            End Try

            If preserve Then
                ' The array is cut to just past the last byte written, plus bufferOverSize; with
                ' preserve, the earlier data length is kept if it is larger. Example: endAddress
                ' 0x1FF, startAddress 0x100 and bufferOverSize 16 give 0x200 + 16 = 528 bytes.
                ReDim Preserve databuffer(Math.Max((endAddress + 1), startAddress) + bufferOverSize - 1)
            Else
                ' If no data byte was written, endAddress is still 0, so the array keeps 1 +
                ' bufferOverSize bytes.
                ReDim Preserve databuffer((endAddress + 1) + bufferOverSize - 1)
            End If

        End Sub

        ''' <summary>
        ''' The low byte of the sum of a record's count, address, type, data and checksum bytes;
        ''' it is 0 for an intact record.
        ''' </summary>
        Private Shared Function RecordSumLowByte(ByVal line As String, ByVal byteCount As Integer) As Integer
            Dim sum As Integer = 0
            ' byteCount + 5 pairs are summed starting at character 1: the count, the two address
            ' bytes, the type, the data and the checksum.
            For ci As Integer = 0 To byteCount + 4
                sum += Int32.Parse(line.Substring(1 + (ci * 2), 2), System.Globalization.NumberStyles.HexNumber)
            Next
            Return sum And 255
        End Function

        ''' <summary>
        ''' The checksum is the two's complement of the low byte of the sum of the count, both load
        ''' offset bytes, the type and the data. Example: data 00 01, type 4 and offset 0 sum to
        ''' 2+0+0+4+0+1 = 7, which gives 0xF9 and the line ":020000040001F9".
        ''' </summary>
        Friend Shared Function CreateIntelHexRecord(ByVal buffer() As Byte, ByVal offset As Integer, ByVal length As Integer, ByVal typ As Integer, ByVal loadOffset As Integer) As String
            Dim chksum As Integer
            For idx As Integer = offset To offset + length - 1
                chksum += buffer(idx)
            Next
            chksum = CInt(((0 - (length + (loadOffset >> 8 And 255) + (loadOffset And 255) + typ + chksum)) And 255))

            ' BitConverter.ToString gives upper-case pairs joined by dashes, such as "00-01";
            ' removing the dashes leaves the plain digit string.
            Dim data As String = System.Text.RegularExpressions.Regex.Replace(BitConverter.ToString(buffer, offset, length), "-", "")
            ' X4 gives exactly four digits only while loadOffset stays below 0x10000; the callers
            ' in this class pass 0 or a value masked to 16 bits.
            Return String.Format(":{0}{1}{2}{3}{4}", length.ToString("X2"), loadOffset.ToString("X4"), typ.ToString("X2"), data, chksum.ToString("X2"))
        End Function


        ''' <summary>
        ''' Walks the array once, collecting runs of bytes into data records of at most
        ''' maxRecordLength bytes. A 0xFF byte ends the current record and is left out, unless
        ''' writeAlsoFF is set. A type 04 record is written before any record that starts in a new
        ''' 64 KiB block, and the file ends with the fixed end-of-file record.
        ''' </summary>
        Friend Shared Sub SaveIntelHexFile(ByVal filePath As String, ByRef databuffer() As Byte, ByVal databufferByteCount As Int32, ByVal maxTrimAddress As Int32, ByVal writeAlsoFF As Boolean, Optional ByVal maxRecordLength As Int32 = 32)
            If String.IsNullOrEmpty(filePath) Then
                Throw New ArgumentNullException("FilePath")
            End If
            If maxRecordLength <= 0 Then
                Throw New ArgumentException("maxRecordLength must be greater than 0", "maxRecordLength")
            End If
            ' Trailing 0xFF bytes are dropped, but never below maxTrimAddress. Example: with count
            ' 100, maxTrimAddress 50 and bytes 90 to 99 all 0xFF, the count becomes 90. The change
            ' stays local because the count is passed ByVal.
            While databufferByteCount > maxTrimAddress AndAlso databufferByteCount > 0 AndAlso databuffer(databufferByteCount - 1) = &HFF
                databufferByteCount -= 1
            End While

            Dim fp As String = Path.GetFullPath(filePath)

            Dim recordLength As Integer
            Dim loadOffset As Int32 = 0
            Dim DataWritten As Boolean = False
            Dim dataRecord(255) As Byte

            Dim addressRecord(1) As Byte
            Dim converter() As Byte
            Dim addressStart As Integer = 0

            ' Open the file.
            Using s As New FileStream(fp, FileMode.Create, FileAccess.Write)
                Using bs As New BufferedStream(s)
                    Using sw As New StreamWriter(bs)

                        ' DataWritten is True while a record is being collected; recordLength and
                        ' loadOffset belong to that record.
                        For i As Integer = 0 To databufferByteCount - 1

                            If DataWritten Then
                                'Schreiben wenn die länge erreicht wurde
                                If databuffer(i) <> &HFF Or writeAlsoFF Then
                                    dataRecord(recordLength) = databuffer(i)
                                    recordLength += 1
                                    ' A full record is written at once, and the next byte starts a
                                    ' new record with its own load offset.
                                    If recordLength >= maxRecordLength Then
                                        sw.WriteLine(CreateIntelHexRecord(dataRecord, 0, recordLength, 0, loadOffset))
                                        recordLength = 0
                                        DataWritten = False
                                    End If
                                Else
                                    'Daten beendet, ausgabe damit alles genullt wird.
                                    sw.WriteLine(CreateIntelHexRecord(dataRecord, 0, recordLength, 0, loadOffset))
                                    recordLength = 0
                                    DataWritten = False
                                End If
                            Else
                                'Daten beginnen erst ab dem Offset
                                If i > addressStart + 65535 Then
                                    converter = BitConverter.GetBytes(i)
                                    addressRecord(0) = converter(3)
                                    addressRecord(1) = converter(2)
                                    sw.WriteLine(CreateIntelHexRecord(addressRecord, 0, 2, 4, 0))
                                    addressStart = (i And &H7FFF0000)
                                End If
                                If databuffer(i) <> &HFF Or writeAlsoFF Then
                                    'Hier beginnt erst alles
                                    recordLength = 0
                                    ' The record's load offset is the low 16 bits of the index of
                                    ' its first byte.
                                    loadOffset = i And 65535
                                    dataRecord(recordLength) = databuffer(i)
                                    recordLength += 1
                                    DataWritten = True
                                End If

                            End If

                        Next
                        ' A record still being collected when the loop ends is written here,
                        ' before the end-of-file record.
                        If DataWritten Then sw.WriteLine(CreateIntelHexRecord(dataRecord, 0, recordLength, 0, loadOffset))
                        'write end of file record
                        sw.WriteLine(":00000001FF")

                        ' The flushes push the writer's text through the buffered stream to the
                        ' file before the Using blocks dispose them.
                        sw.Flush()
                        bs.Flush()
                        s.Flush()

                    End Using
                End Using

            End Using


        End Sub
    End Class
End Namespace
