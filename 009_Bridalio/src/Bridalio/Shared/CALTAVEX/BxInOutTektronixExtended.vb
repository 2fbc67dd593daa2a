Imports System.IO
Imports System.Text
Namespace Bridalio.Shared.CALTAVEX
    ''' <summary>
    ''' Extended Tektronix hex: each record is "%", two hex digits of record length (the characters
    ''' after "%"), one digit of type (6 data, 8 end), two digits of checksum, one digit giving the
    ''' number of address digits, the address, then the data pairs. The checksum is the sum of the
    ''' nibble values of every character after "%" except the checksum itself, masked to 8 bits.
    ''' </summary>
    Public Class BxInOutTektronixExtended

        Private Const MaxBytesPerRecord As Integer = &H20

        Friend Shared Sub LoadTektronixExtendedFile(ByVal fileName As String, ByRef databuffer() As Byte,
          ByVal useroffset As Integer, ByVal preserve As Boolean, ByVal initValue As Byte,
          ByVal databufferByteCount As Integer, ByVal bufferOverSize As Integer)

            Dim selector As Integer = databufferByteCount
            Dim maxAddresUsed As Integer = -1
            ' Same buffer handling as the plain Tektronix loader: large enough for any address,
            ' trimmed to the highest written byte at the end.
            If preserve Then
                ReDim Preserve databuffer(&HFFFFFF + bufferOverSize + useroffset)
                For I As Integer = Math.Max(selector, 0) To databuffer.Length - 1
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
            Dim currLinenumber As Integer = 0
            Using reader As New StreamReader(New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                Do
                    Dim line As String = reader.ReadLine()
                    If line Is Nothing Then Exit Do
                    currLinenumber += 1
                    line = line.Trim(trimmchars)
                    If line.Length = 0 Then Continue Do
                    If line(0) <> "%"c OrElse line.Length < 7 Then Throw New CaltaVexLoadRecordException(currLinenumber)

                    Dim recordLength As Integer = Integer.Parse(line.Substring(1, 2), Globalization.NumberStyles.HexNumber)
                    If recordLength <> line.Length - 1 Then Throw New CaltaVexLoadRecordException(currLinenumber)
                    Dim recordType As Char = line(3)
                    Dim checksum As Integer = Integer.Parse(line.Substring(4, 2), Globalization.NumberStyles.HexNumber)
                    If checksum <> RecordChecksum(line) Then Throw New CaltaVexLoadChecksumException(currLinenumber)

                    Dim addressDigits As Integer = Integer.Parse(line(6), Globalization.NumberStyles.HexNumber)
                    If addressDigits = 0 Then addressDigits = 16
                    If line.Length < 7 + addressDigits Then Throw New CaltaVexLoadRecordException(currLinenumber)
                    Dim address As Long = Long.Parse(line.Substring(7, addressDigits), Globalization.NumberStyles.HexNumber)

                    Select Case recordType
                        Case "6"c
                            Dim pos As Integer = 7 + addressDigits
                            Do While pos + 1 < line.Length
                                Dim target As Integer = CInt(address) + useroffset
                                databuffer(target) = Byte.Parse(line.Substring(pos, 2), Globalization.NumberStyles.HexNumber)
                                maxAddresUsed = Math.Max(maxAddresUsed, target)
                                address += 1
                                pos += 2
                            Loop
                        Case "8"c
                            Exit Do
                        Case "3"c
                            ' symbol records carry no data
                        Case Else
                            Throw New CaltaVexLoadRecordException(currLinenumber)
                    End Select
                Loop
            End Using

            If preserve Then
                ReDim Preserve databuffer(Math.Max(maxAddresUsed + 1, selector) + bufferOverSize - 1)
            Else
                ReDim Preserve databuffer(maxAddresUsed + 1 + bufferOverSize - 1)
            End If
        End Sub

        Friend Shared Sub SaveTektronixExtendedFile(ByVal filename As String, ByVal databuffer() As Byte, ByVal databufferByteCount As Integer)
            Using writer As New StreamWriter(New FileStream(filename, FileMode.Create, FileAccess.Write))
                Dim address As Integer = 0
                Do While address < databufferByteCount
                    Dim count As Integer = Math.Min(MaxBytesPerRecord, databufferByteCount - address)
                    Dim data As New StringBuilder()
                    For n As Integer = 0 To count - 1
                        data.Append(databuffer(address + n).ToString("X2"))
                    Next
                    writer.WriteLine(CreateRecord("6"c, address, data.ToString()))
                    address += count
                Loop
                writer.WriteLine(CreateRecord("8"c, 0, ""))
            End Using
        End Sub

        Private Shared Function CreateRecord(ByVal recordType As Char, ByVal address As Integer, ByVal data As String) As String
            Dim addressText As String = address.ToString("X8")
            ' length counts: 2 length + 1 type + 2 checksum + 1 address size + address + data
            Dim length As Integer = 6 + addressText.Length + data.Length
            Dim record As String = "%" & length.ToString("X2") & recordType & "00" & addressText.Length.ToString("X1") & addressText & data
            Return record.Substring(0, 4) & RecordChecksum(record).ToString("X2") & record.Substring(6)
        End Function

        Private Shared Function RecordChecksum(ByVal record As String) As Integer
            Dim sum As Integer = 0
            For i As Integer = 1 To record.Length - 1
                If i = 4 OrElse i = 5 Then Continue For
                sum += Integer.Parse(record(i), Globalization.NumberStyles.HexNumber)
            Next
            Return sum And &HFF
        End Function

    End Class
End Namespace
