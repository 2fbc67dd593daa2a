Option Explicit On

Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Math
Imports Bridalio.[Shared].CALTAVEX

Namespace MotorolaSRecords
''' <summary>
''' Only shared members and a private constructor, so the class is never instantiated.
''' </summary>
Friend NotInheritable Class BxMotorolaSRecord

    Private Sub New()
    End Sub

    '   --------------
    '   Load 
    '   --------------
    Public Shared Sub LoadIntoBuffer(fileName As String, ByRef buffer As Byte(), offset As Integer, append As Boolean, fillValue As Byte, previousSize As Integer, extraSize As Integer)
        Dim Text As String
        '   Mostly full path
        Dim FileFullPath As String = Path.GetFullPath(fileName)
        '   Temp Buffer für eine Zeile
        Dim txZeileBytes(255) As Byte
        Dim TempMaxAdr As Integer
        Dim Adr As Integer
        Dim bEnd As Boolean = False
        '   Startposition der Daten in der Zeile
        Dim DataStart As Integer = 0
        '   Temporäre Adresse in der Datei 
        Dim AdressTemp As Integer = 0
        'Zeile enthält Daten, die übernommen werden
        Dim FlagNeueLoeschung As Boolean = False
        Dim i As Integer
        'Checksumme
        Dim CheckSum As Integer = 0
        '   Position im Temp Buffer
        Dim AdressTemp2 As Integer = 0
        Dim HighestAddress As Integer = 0
        Dim Count As Integer = 0
        Dim CurrentStream As FileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
        Dim BufferStream As BufferedStream = New BufferedStream(CurrentStream)
        Dim StreamReader As StreamReader = New StreamReader(BufferStream)
        ' previousSize is both where the &HFF fill starts and the minimum length after an append.
        TempMaxAdr = previousSize
        Try
            '   Wenn wir dazu laden dan vorher kopieren
            If append Then
                '   VB Code -> Da es standardmäßig in Visual Basic nicht mögliche ist nur ein Teil des Arrays zu vergößern, ohne das Array zu kopieren den neueren Speicher der vergrößert werden sollte, hat den Nachteil das bei jedem vergößern eventuell langsamer. Deswegen ist hier nur möglich die Arraygröße von Anfang an richtig Groß zu gestallten
                ReDim Preserve buffer(&HFFFFFF + extraSize + offset)
                ' Bytes from previousSize on are set to &HFF, not fillValue; bytes below
                ' previousSize keep their earlier content.
                For Adr = TempMaxAdr To buffer.Length - 1
                    buffer(Adr) = &HFF
                Next
            Else
                '   Wenn wir keine dazu laden
                buffer = Nothing
                '   VB Code -> Neues Array anöegen
                ReDim buffer(&HFFFFFF + extraSize + offset)
                ' Gaps between records keep fillValue after loading.
                For Adr = 0 To buffer.Length - 1
                    buffer(Adr) = fillValue
                Next
            End If


            Dim CharArray() As Char = BxFileIO.GetTextFileTrimmChars()
            Do
                ' 1-based line number for the checksum exception; empty lines are counted too.
                Count += 1
                Text = StreamReader.ReadLine()
                '   Bereinichung da von Sonnet/ Borland generierte Texte mit Leerzeichen sind.
                If Text IsNot Nothing Then
                    Text = Text.Trim(CharArray)
                End If
                If IsNothing(Text) Then
                    '   Es gibt keine Zeilen
                    bEnd = True
                Else
                    ' Empty lines are skipped; any other line not starting with S raises the field
                    ' exception.
                    If Text.Length <> 0 Then
                        '   Es gibt noch Zeilen
                        If (Text(0) = "S"c) Then
                            '   Zeilenanfang
                            '   Checksum löschen
                            CheckSum = 0
                            '   Typ des Records
                            Select Case Text(1)
                                Case "0"c
                                    ' Header
                                    CheckSum = 0
                                    ' Header bytes are parsed and summed like data but never
                                    ' stored.
                                    DataStart = 8
                                    FlagNeueLoeschung = False
                                Case "1"c
                                    ' Address in 4 Digits
                                    Dim text1 As String = Text(4) & Text(5) & Text(6) & Text(7)
                                    AdressTemp = Integer.Parse(text1, NumberStyles.HexNumber)
                                    ' Address bytes belong to the checksum, so they are summed
                                    ' before count and data.
                                    CheckSum = ((AdressTemp >> 8) And 255) + (AdressTemp And 255)
                                    DataStart = 8
                                    FlagNeueLoeschung = True
                                Case "2"c
                                    ' Address in 6 Digits
                                    Dim text2 As String = Text(4) & Text(5) & Text(6) & Text(7) & Text(8) & Text(9)
                                    AdressTemp = Integer.Parse(text2, NumberStyles.HexNumber)
                                    CheckSum = ((AdressTemp >> 16) And 255) + ((AdressTemp >> 8) And 255) + (AdressTemp And 255)
                                    DataStart = 10
                                    FlagNeueLoeschung = True
                                Case "3"c
                                    ' Address in 8 Digits
                                    '   Adresse = Char 4-11
                                    Dim text3 As String = Text(4) & Text(5) & Text(6) & Text(7) & Text(8) & Text(9) & Text(10) & Text(11)
                                    AdressTemp = Integer.Parse(text3, NumberStyles.HexNumber)
                                    '   Checksumme über Char 4-11
                                    ' Parsed as UInt32 because eight hex digits can exceed
                                    ' Integer.MaxValue.
                                    Dim temp As UInt32 = UInt32.Parse(text3, NumberStyles.HexNumber)
                                    CheckSum = ((temp >> 24) And 255UI) + ((temp >> 16) And 255UI) + ((temp >> 8) And 255UI) + (temp And 255UI)
                                    DataStart = 12
                                    FlagNeueLoeschung = True
                                Case "5"c
                                    ' Count on 2 Bytes 
                                    CheckSum = (Val(Global.Strings.Messages.sgRvRtViV8(21644) & Text(4) & Text(5)) And &HFFL) + (Val(Global.Strings.Messages.sgRvRtViV8(21652) & Text(6) & Text(7)) And &HFFL)
                                    DataStart = 8
                                    FlagNeueLoeschung = False
                                Case "7"c
                                    ' Start address on 4 bytes
                                    CheckSum = (Val(Global.Strings.Messages.sgRvRtViV8(21660) & Text(4) & Text(5)) And &HFFL) + (Val(Global.Strings.Messages.sgRvRtViV8(21668) & Text(6) & Text(7)) And &HFFL) + (Val(Global.Strings.Messages.sgRvRtViV8(21676) & Text(8) & Text(9)) And &HFFL) + (Val(Global.Strings.Messages.sgRvRtViV8(21684) & Text(10) & Text(11)) And &HFFL)
                                    DataStart = 12
                                    FlagNeueLoeschung = False
                                Case "8"c
                                    ' Start address on 3 bytes
                                    CheckSum = (Val(Global.Strings.Messages.sgRvRtViV8(21692) & Text(4) & Text(5)) And &HFFL) + (Val(Global.Strings.Messages.sgRvRtViV8(21700) & Text(6) & Text(7)) And &HFFL) + (Val(Global.Strings.Messages.sgRvRtViV8(21708) & Text(8) & Text(9)) And &HFFL)
                                    DataStart = 10
                                    FlagNeueLoeschung = False
                                Case "9"c
                                    ' Start address on 2 bytes
                                    CheckSum = ((Val(Global.Strings.Messages.sgRvRtViV8(21716) & Text(4) & Text(5)) And &HFFL) + (Val(Global.Strings.Messages.sgRvRtViV8(21724) & Text(6) & Text(7)) And &HFFL))
                                    DataStart = 8
                                    FlagNeueLoeschung = False
                                ' Types 4 and 6 are rejected like any unknown type.
                                Case Else
                                    ' invalid SRECORD
                                    Throw New CaltaVexLoadMotorolaSRecordTypInvalidException()
                            End Select
                            '   Blocklängen Berechnen
                            Adr = (Val(Global.Strings.Messages.sgRvRtViV8(21732) & Text(2) & Text(3)) And &HFFL)
                            CheckSum += Adr
                            AdressTemp2 = 0
                            ' Byte k after the count field starts at char 4 + 2k, so the last data
                            ' byte, just before the checksum, starts at char 2 * Adr. Example: an
                            ' S1 line with count 13 hex (19) holds 2 address bytes, 16 data bytes
                            ' and the checksum, so the loop runs chars 8 to 38 and reads 16 bytes.
                            For i = DataStart To 2 + (Adr - 1) * 2 Step 2
                                txZeileBytes(AdressTemp2) = CByte(Val(Global.Strings.Messages.sgRvRtViV8(21740) & Text(i) & Text(i + 1)) And &HFFL)
                                CheckSum += txZeileBytes(AdressTemp2)
                                AdressTemp2 += 1
                            Next i
                            ' The record checksum is the ones' complement of the low byte of count
                            ' + address bytes + data bytes. Example: a sum of 1C3 hex keeps C3, so
                            ' the line must end in 3C.
                            CheckSum = Not CheckSum And 255
                            Dim effectiveText As String = Global.Strings.Messages.sgRvRtViV8(21748) & Text((Adr * 2) + 2) & Text((Adr * 2) + 3)
                            Dim checkValue As Integer = CInt(Val(effectiveText))
                            ' Header records are never rejected for a bad checksum; every other
                            ' type throws with the line number held in Count.
                            If (CheckSum <> (checkValue And 255)) AndAlso Text(1) <> "0"c Then
                                Throw New CaltaVexLoadChecksumException(Count)
                            End If
                            If FlagNeueLoeschung Then
                                '   In bestehendes Array eintragen
                                For i = 0 To AdressTemp2 - 1
                                    ' offset moves every stored byte, and HighestAddress includes
                                    ' it, so it also sets the final buffer length.
                                    buffer(AdressTemp + i + offset) = txZeileBytes(i)
                                    HighestAddress = Max(HighestAddress, AdressTemp + i + offset)
                                Next i
                            End If
                        Else
                            '   String beginnt nicht mit einem S 
                            ' invalid SRECORD
                            Throw New CaltaVexLoadMotorolaSRecordFieldInvalidException()
                        End If
                    End If
                End If
            Loop Until bEnd
        Catch ex As Exception
            ' Any exception, such as the checksum or record type error above or an
            ' IndexOutOfRangeException from a line shorter than its count field claims or an
            ' address past the buffer end, goes on to the caller once the buffer is trimmed below,
            ' so the records stored up to that point are never taken for a loaded file.
            Throw
        Finally
            CurrentStream.Close()
            '   Array Wieder kleiner machen. Je nachdem ob wir mit oder ohne Laden 
            If append Then
                ' The trim runs even after an error. When appending, the length never drops below
                ' previousSize. Example: previousSize 800 hex, highest stored index 3FF hex and
                ' extraSize 10 hex give a length of 810 hex.
                ReDim Preserve buffer(Max(HighestAddress + 1, TempMaxAdr) + extraSize - 1)
            Else
                ' Length is highest stored index + 1 + extraSize; with no data record at all it is
                ' 1 + extraSize.
                ReDim Preserve buffer(HighestAddress + 1 + extraSize - 1)
            End If
        End Try

    End Sub

    '   ------------------------------------------
    '   Load (MotorolaToIntel) without Range Check
    '   ------------------------------------------
    Public Shared Function LoadDocument(fileName As String) As BxBinaryDocument
        ' Same record parsing and checksum rule as LoadIntoBuffer, but bytes go to the document at
        ' their file address with no offset and no fixed size. Every exception, including one from
        ' a truncated line, reaches the caller.
        Dim document As BxBinaryDocument = New BxBinaryDocument()
        Dim lineNumber As Integer = 0
        Dim line As String
        Dim finished As Boolean = False
        Dim checkSum As Integer = 0
        Dim address As Integer = 0
        ' 256 bytes hold the most data bytes one count byte can describe.
        Dim lineBytes As Byte() = New Byte(255) {}
        Dim byteIndex As Integer = 0
        Dim dataStart As Integer = 0
        Dim hasData As Boolean = False
        Dim byteCount As Integer = 0
        Dim CharArray() As Char = BxFileIO.GetTextFileTrimmChars()
        ' FileShare.ReadWrite lets the file be read while another handle has it open for writing.
        Using inputStream = New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            Using reader As StreamReader = New StreamReader(inputStream)
                Do
                    lineNumber += 1
                    line = reader.ReadLine()
                    '   Bereinichung da von Sonnet/ Borland generierte Texte mit Leerzeichen sind.
                    If line IsNot Nothing Then
                        line = line.Trim(CharArray)
                    End If
                    If IsNothing(line) Then
                        finished = True
                    Else
                        If line.Length <> 0 Then
                            If (line(0) = "S"c) Then
                                checkSum = 0
                                Select Case line(1)
                                    Case "0"c
                                        checkSum = 0
                                        dataStart = 8
                                        hasData = False
                                    Case "1"c
                                        Dim text As String = line(4) & line(5) & line(6) & line(7)

                                        address = Integer.Parse(text, NumberStyles.HexNumber)
                                        checkSum = ((address >> 8) And 255) + (address And 255)
                                        dataStart = 8
                                        hasData = True
                                    Case "2"c
                                        Dim text2 As String = line(4) & line(5) & line(6) & line(7) & line(8) & line(9)
                                        address = Integer.Parse(text2, NumberStyles.HexNumber)
                                        checkSum = ((address >> 16) And 255) + ((address >> 8) And 255) + (address And 255)
                                        dataStart = 10
                                        hasData = True
                                    Case "3"c
                                        Dim text3 As String = line(4) & line(5) & line(6) & line(7) & line(8) & line(9) & line(10) & line(11)
                                        address = Integer.Parse(text3, NumberStyles.HexNumber)
                                        Dim temp As UInt32 = UInt32.Parse(text3, NumberStyles.HexNumber)
                                        checkSum = ((temp >> 24) And 255UI) + ((temp >> 16) And 255UI) + ((temp >> 8) And 255UI) + (temp And 255UI)
                                        dataStart = 12
                                        hasData = True
                                    Case "5"c
                                        checkSum = (Val(Global.Strings.Messages.sgRvRtViV8(21756) & line(4) & line(5)) And &HFFL) + (Val(Global.Strings.Messages.sgRvRtViV8(21764) & line(6) & line(7)) And &HFFL)
                                        dataStart = 8
                                        hasData = False
                                    Case "7"c
                                        checkSum = (Val(Global.Strings.Messages.sgRvRtViV8(21772) & line(4) & line(5)) And &HFFL) + (Val(Global.Strings.Messages.sgRvRtViV8(21780) & line(6) & line(7)) And &HFFL) +
                                                (Val(Global.Strings.Messages.sgRvRtViV8(21788) & line(8) & line(9)) And &HFFL) + (Val(Global.Strings.Messages.sgRvRtViV8(21796) & line(10) & line(11)) And &HFFL)
                                        dataStart = 12
                                        hasData = False
                                    Case "8"c
                                        checkSum = (Val(Global.Strings.Messages.sgRvRtViV8(21804) & line(4) & line(5)) And &HFFL) + (Val(Global.Strings.Messages.sgRvRtViV8(21812) & line(6) & line(7)) And &HFFL) +
                                                (Val(Global.Strings.Messages.sgRvRtViV8(21820) & line(8) & line(9)) And &HFFL)
                                        dataStart = 10
                                        hasData = False
                                    Case "9"c
                                        checkSum = ((Val(Global.Strings.Messages.sgRvRtViV8(21828) & line(4) & line(5)) And &HFFL) + (Val(Global.Strings.Messages.sgRvRtViV8(21836) & line(6) & line(7)) And &HFFL))
                                        dataStart = 8
                                        hasData = False
                                    Case Else
                                        Throw New CaltaVexLoadMotorolaSRecordTypInvalidException()
                                End Select
                                ' byteCount covers address, data and checksum bytes, as in
                                ' LoadIntoBuffer.
                                byteCount = CInt(Val(Global.Strings.Messages.sgRvRtViV8(21844) & line(2) & line(3)) And &HFFL)
                                checkSum += byteCount
                                byteIndex = 0
                                For charIndex As Integer = dataStart To 2 + (byteCount - 1) * 2 Step 2
                                    lineBytes(byteIndex) = CByte(Val(Global.Strings.Messages.sgRvRtViV8(21852) & line(charIndex) & line(charIndex + 1)) And &HFFL)
                                    checkSum += lineBytes(byteIndex)
                                    byteIndex += 1
                                Next
                                checkSum = Not checkSum And 255
                                Dim effectiveText As String = Global.Strings.Messages.sgRvRtViV8(21860) & line((byteCount * 2) + 2) & line((byteCount * 2) + 3)
                                Dim checkValue As Integer = CInt(Val(effectiveText))
                                ' Header checksum is ignored here too; lineNumber counts empty
                                ' lines.
                                If (checkSum <> (checkValue And 255)) AndAlso line(1) <> "0"c Then
                                    Throw New CaltaVexLoadChecksumException(lineNumber)
                                End If

                                If hasData Then
                                    ' hasData is set only for types 1 to 3, so header, count and
                                    ' start records write nothing.
                                    document.Seek(address, SeekOrigin.Begin)
                                    document.Write(lineBytes, 0, byteIndex)
                                End If
                            Else
                                Throw New CaltaVexLoadMotorolaSRecordFieldInvalidException()
                            End If
                        End If
                    End If
                Loop Until finished
            End Using
        End Using
        Return document
    End Function

    '   --------------
    '   Save
    '   --------------
    Public Shared Sub SaveRecords(fileName As String, ByRef buffer As Byte(), length As Integer, minLength As Long)
        '   Mostly full path
        Dim FileFullPath As String = Path.GetFullPath(fileName)
        '   Datenadress zeiger
        Dim address As Integer = 0
        '   Datensatz begonnen
        Dim inRecord As Boolean = False
        '   Anzahl der Datensätze
        Dim recordCount As Integer
        '   Line Temp Buffer
        Dim lineBuffer As Byte() = New Byte(32) {}
        '   Zählervariable
        Dim index As Integer
        Dim byteIndex As Integer
        '   Position im Line Temp Buffer
        Dim position As Integer
        '   Checksumme
        Dim checkSum As Integer = 0
        '   String Builder um strings gesamt nacheinander zu setzen effektiver als String
        Dim builder As New System.Text.StringBuilder()

        '   Nachoperationen die Info Records betreffen
        While (length > minLength) AndAlso (length > 0) AndAlso (buffer(length - 1) = &HFF)
            length -= 1
        End While
        '   Zählt die Datensätze
        recordCount = 0
        Dim CurrentStream As FileStream = New FileStream(fileName, FileMode.Create, FileAccess.Write)
        Dim BufferStream As BufferedStream = New BufferedStream(CurrentStream)
        Dim StreamWriter As StreamWriter = New StreamWriter(BufferStream)
        Try
            ' Header record comes before any data record.
            StreamWriter.WriteLine(Global.Strings.Messages.sgRvRtViV8(21868))
            ' Every byte in 0 to length-1 is written, &HFF runs inside the range included; records
            ' follow in address order.
            For index = 0 To length - 1
                If inRecord Then
                    lineBuffer(position) = buffer(index)
                    position += 1
                    checkSum += CInt(buffer(index))

                    ' A record is written once it holds 32 data bytes; its count field is data + 3
                    ' address bytes + 1 checksum byte, so 32 gives 36 (24 hex).
                    If position >= 32 Then
                        builder.Length = 0
                        builder.Append(Global.Strings.Messages.sgRvRtViV8(21980))
                        builder.Append((position + 4).ToString(Global.Strings.Messages.sgRvRtViV8(21988)))
                        ' Only the low 24 bits of address are written.
                        builder.Append(((address >> 16) And 255).ToString(Global.Strings.Messages.sgRvRtViV8(21996)))
                        builder.Append(((address >> 8) And 255).ToString(Global.Strings.Messages.sgRvRtViV8(22004)))
                        builder.Append(((address And 255)).ToString(Global.Strings.Messages.sgRvRtViV8(22012)))
                        checkSum += position + 4
                        For byteIndex = 0 To position - 1
                            builder.Append(lineBuffer(byteIndex).ToString(Global.Strings.Messages.sgRvRtViV8(22020)))
                        Next
                        checkSum = Not checkSum And 255
                        builder.Append(checkSum.ToString(Global.Strings.Messages.sgRvRtViV8(22028)))
                        StreamWriter.WriteLine(builder.ToString())
                        recordCount += 1
                        checkSum = 0
                        inRecord = False
                    End If
                Else
                    lineBuffer(0) = buffer(index)
                    position = 1
                    ' Records start at index 0, 32, 64 and so on, since every record but the last
                    ' holds exactly 32 bytes.
                    address = index
                    ' The checksum starts with the first data byte and the address bytes; the
                    ' count is added when the record is written.
                    checkSum = lineBuffer(0) + ((address >> 16) And 255) + ((address >> 8) And 255) + ((address And 255))
                    inRecord = True
                End If
            Next index
            ' Last, shorter record. If length is 0 after trimming, no data record is written and
            ' recordCount stays 0.
            If inRecord Then
                builder.Length = 0
                builder.Append(Global.Strings.Messages.sgRvRtViV8(22036))
                builder.Append((position + 4).ToString(Global.Strings.Messages.sgRvRtViV8(22044)))
                builder.Append(((address >> 16) And 255).ToString(Global.Strings.Messages.sgRvRtViV8(22052)))
                builder.Append(((address >> 8) And 255).ToString(Global.Strings.Messages.sgRvRtViV8(22060)))
                builder.Append(((address And 255)).ToString(Global.Strings.Messages.sgRvRtViV8(22068)))
                checkSum += position + 4
                For byteIndex = 0 To position - 1
                    builder.Append(lineBuffer(byteIndex).ToString(Global.Strings.Messages.sgRvRtViV8(22076)))
                Next
                checkSum = Not checkSum And 255
                builder.Append(checkSum.ToString(Global.Strings.Messages.sgRvRtViV8(22084)))
                StreamWriter.WriteLine(builder.ToString())
                recordCount += 1
            End If

            builder.Length = 0
            builder.Append(Global.Strings.Messages.sgRvRtViV8(22092))
            builder.Append(((recordCount >> 8) And 255).ToString(Global.Strings.Messages.sgRvRtViV8(22104)))
            builder.Append(((recordCount And 255)).ToString(Global.Strings.Messages.sgRvRtViV8(22112)))
            ' 3 is this record's count: two count bytes plus the checksum byte. Only the low 16
            ' bits of recordCount are written. Example: 300 records = 012C hex, 3 + 1 + 2C = 30
            ' hex, checksum CF.
            checkSum = 3 + ((recordCount >> 8) And 255) + ((recordCount And 255))
            checkSum = Not checkSum And 255
            builder.Append(checkSum.ToString(Global.Strings.Messages.sgRvRtViV8(22120)))
            StreamWriter.WriteLine(builder.ToString())
            ' End record is the last line.
            StreamWriter.WriteLine(Global.Strings.Messages.sgRvRtViV8(22128))
        Catch ex As Exception
            ' Errors are only shown; Finally still flushes and closes, leaving whatever was
            ' written so far in the file.
            MsgBox(ex.Message)
        Finally
            StreamWriter.Flush()
            BufferStream.Flush()
            CurrentStream.Flush()
            StreamWriter.Close()
            BufferStream.Close()
            CurrentStream.Close()
        End Try
    End Sub

End Class

End Namespace
