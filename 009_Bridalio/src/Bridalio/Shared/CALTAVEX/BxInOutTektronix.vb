Imports System.IO
Imports System.Text
Namespace Bridalio.Shared.CALTAVEX
    Public Class BxInOutTektronix

        ''' <summary>
        ''' Record layout is "/", four hex digits of address, two of byte count, two of header
        ''' checksum, the data pairs, then two of data checksum. A count of "00" marks a record
        ''' without data.
        ''' </summary>
        Friend Shared Sub LoadTektronixFile(ByVal fileName As String, ByRef databuffer() As Byte,
          useroffset As Integer, ByVal preserve As Boolean, ByVal initValue As Byte,
           databufferByteCount As Integer, bufferOverSize As Integer)

            Dim maxAddresUsed As Integer
            Dim line As String
            Dim eof As Boolean = False
            Dim baseaddress As Integer = 0
            Dim totalchkfromlinebeginn As Integer
            Dim line_data_linepos As Integer
            Dim line_data_chk As Integer
            Dim line_nextdataposition As Integer
            Dim hasdata As Boolean
            Dim dataword As Byte

            Dim currLinenumber As Integer = 0

            Dim myFileStream As New FileStream(fileName, FileMode.Open, FileAccess.Read)
            Dim MyBuffStream As New BufferedStream(myFileStream)
            Dim myStreamReader As New StreamReader(MyBuffStream)
            Try

            'Daten ermittlung
            Dim selector As Integer = databufferByteCount
            ' The buffer is first made large enough for any four-digit address plus the offset,
            ' and is trimmed to the highest written byte at the end. With preserve, bytes below
            ' the old count stay and the rest become FF; otherwise every byte becomes initValue.
            If preserve Then
                ReDim Preserve databuffer(&HFFFFFF + bufferOverSize + useroffset)
                For I As Integer = selector To databuffer.Length - 1
                    databuffer(I) = &HFF
                Next
            Else
                databuffer = Nothing
                ReDim databuffer(&HFFFFFF + bufferOverSize + useroffset)
                For I As Integer = 0 To databuffer.Length - 1
                    databuffer(I) = initValue
                Next
            End If

            Dim trimmchars = BxFileIO.GetTextFileTrimmChars

            'Read out the records
            Do
                ' Counted before blank lines are skipped, so reported line numbers include blank
                ' lines.
                currLinenumber += 1
                line = myStreamReader.ReadLine
                If line IsNot Nothing Then line = line.Trim(trimmchars)

                If line Is Nothing Then
                    eof = True
                Else
                    If line.Length = 0 Then
                        Continue Do
                    ElseIf line.Chars(0) = "/"c Then
                        totalchkfromlinebeginn = 0
                        line_data_chk = 0
                        ' For a zero-count record no address is parsed and no checksum is checked.
                        If line(5) & line(6) = "00" Then
                            line_nextdataposition = 9
                            hasdata = False
                        Else
                            baseaddress = Integer.Parse(line(1) & line(2) & line(3) & line(4), Globalization.NumberStyles.HexNumber)
                            line_nextdataposition = 9
                            hasdata = True
                        End If
                        ' The header checksum is the sum of the six digits' nibble values, masked
                        ' to 8 bits. Example: "001020" sums 0+0+1+0+2+0 = 3.
                        For I As Integer = 1 To 6
                            totalchkfromlinebeginn = (totalchkfromlinebeginn + CByte("&H" & line(I))) And &HFF
                        Next
                        If hasdata Then
                            line_data_linepos = 0
                            ' The data length comes from the line length, not from the count
                            ' field. The last two characters are left for the data checksum.
                            For line_nextdataposition = line_nextdataposition To line.Length - 3 Step 2
                                dataword = CByte(CLng("&H" & line(line_nextdataposition) & line(line_nextdataposition + 1)) And &HFFL)
                                databuffer(baseaddress + line_data_linepos + useroffset) = dataword
                                maxAddresUsed = Math.Max(maxAddresUsed, baseaddress + line_data_linepos + useroffset)
                                line_data_chk = (line_data_chk + CByte("&H" & line(line_nextdataposition)) + CByte("&H" & line(line_nextdataposition + 1))) And &HFF
                                line_data_linepos += 1
                            Next
                            ' Checksums are compared only after the record's bytes are in the
                            ' buffer, so a failing record has already been written.
                            If totalchkfromlinebeginn <> Integer.Parse(line(7) & line(8), Globalization.NumberStyles.HexNumber) Then _
                                Throw New CaltaVexLoadChecksumException(currLinenumber)
                            If line_data_chk <> Integer.Parse(line(line.Length - 2) & line(line.Length - 1), Globalization.NumberStyles.HexNumber) Then _
                                 Throw New CaltaVexLoadChecksumException(currLinenumber)
                        End If
                    Else
                        ' Any non-empty line that does not start with "/" is rejected.
                        Throw New CaltaVexLoadRecordException(currLinenumber)
                    End If
                End If
            Loop Until eof

            myFileStream.Close()

            'Fitting of buffer
            If preserve Then
                ' With no data records maxAddresUsed stays 0, so the buffer keeps one byte plus
                ' the oversize, or the old count when preserving.
                ReDim Preserve databuffer(Math.Max(maxAddresUsed + 1, selector) + bufferOverSize - 1)
            Else
                ReDim Preserve databuffer(maxAddresUsed + 1 + bufferOverSize - 1)
            End If
            Finally
                myFileStream.Close()
            End Try
        End Sub

        Friend Shared Sub SaveTektronixFile(ByVal filename As String, ByVal databuffer() As Byte, ByVal databufferByteCount As Integer)

            Dim lineChkFromAddress, LineChkFromRecord As Integer
            Dim baseaddress As Integer = 0
            Dim insideBlock As Boolean = False
            Dim LineData(&H20) As Byte
            Dim LineDataPosition As Integer

            ' The address field holds four hex digits, so at most &H10000 bytes (addresses 0 to
            ' FFFF) can be written.
            If databufferByteCount > &H10000 Then Throw New CaltaVexDataLengthExceedsFormatMaxLength(databufferByteCount, &H10000)

            Dim addToRecord As String
            Dim addToData As String
            Dim linetoWrite As String
            Dim stbuffer As New StringBuilder

            Dim outputStream As New FileStream(filename, FileMode.Create, FileAccess.Write)
            Dim bufferedOutput As New BufferedStream(outputStream)
            Dim sWriter As New StreamWriter(bufferedOutput)

            'Make Recods	
            For linePosition As Integer = 0 To databufferByteCount - 1
                If Not insideBlock Then
                    LineDataPosition = 0
                    baseaddress = linePosition
                    insideBlock = True
                End If
                LineData(LineDataPosition) = databuffer(linePosition)
                LineDataPosition += 1
                ' Records hold up to &H20 bytes, and the final one takes whatever is left.
                If LineDataPosition >= &H20 Or linePosition = databufferByteCount - 1 Then

                    'Add to Record content
                    'Add ADD to Record
                    'Add ChkSum to record
                    addToRecord = "/"
                    addToRecord += ((baseaddress >> 8) And &HFF).ToString("X2")
                    addToRecord += (baseaddress And &HFF).ToString("X2")
                    addToRecord += (LineDataPosition).ToString("X2")

                    'Add ChkSum from Address of Line
                    '   Generate from RecordString
                    lineChkFromAddress = 0
                    ' Skips the "/" and sums the nibbles of address and count. Example: address
                    ' &H20 with 32 bytes gives "002020", checksum 4.
                    For n As Integer = 1 To addToRecord.Length - 1
                        lineChkFromAddress = (lineChkFromAddress + Byte.Parse(addToRecord.Chars(n), System.Globalization.NumberStyles.HexNumber)) And &HFF
                    Next

                    'Add DataBlcok
                    stbuffer.Length = 0
                    For n As Integer = 0 To LineDataPosition - 1
                        stbuffer.Append(LineData(n).ToString("X2"))
                    Next
                    addToData = stbuffer.ToString

                    'And also the Checksum of the Data Block
                    LineChkFromRecord = 0
                    ' Sums each data digit as a nibble, so bytes FF 01 give 15+15+0+1 = 31,
                    ' written "1F".
                    For n As Integer = 0 To addToData.Length - 1
                        LineChkFromRecord = (LineChkFromRecord + Byte.Parse(addToData.Chars(n), System.Globalization.NumberStyles.HexNumber)) And &HFF
                    Next

                    'Create Complete Line to write
                    linetoWrite = addToRecord & lineChkFromAddress.ToString("X2") & addToData & LineChkFromRecord.ToString("X2")
                    'Write complete line out 
                    sWriter.WriteLine(linetoWrite)

                    insideBlock = False
                End If
            Next

            ' Its count field is "00", which the loader treats as a record without data. A zero
            ' byte count writes only this line.
            sWriter.WriteLine("/00000000")      'Write EOF Record
            ' The writer is flushed first so its buffered text reaches the file stream before the
            ' streams are closed.
            sWriter.Flush()
            bufferedOutput.Flush()
            outputStream.Flush()
            sWriter.Close()
            bufferedOutput.Close()
            outputStream.Close()
        End Sub

    End Class
End Namespace
