Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Bridalio.Shared.CALTAVEX

''' <summary>
''' Class to read and write HEX-MOT files (ASCII Hex)
''' </summary>
''' <remarks>
''' </remarks>
Public Class BxInOutAsciiHex

#Region "Helper"

    ''' <summary>
    ''' Throws before anything is opened or written.
    ''' </summary>
    Private Shared Sub CheckInputParameter(aFilePath As String)
        If aFilePath Is Nothing Then
            Throw New ArgumentNullException(NameOf(aFilePath))
        End If

        If File.Exists(aFilePath) = False Then
            Throw New System.IO.FileNotFoundException("Parameter: aFilePath (Pfad=" & aFilePath & ")")
        End If
    End Sub

#End Region

    ''' <summary>
    ''' loads a file from disk
    ''' </summary>
    ''' <param name="aFilePath">The file name from which you would like the data to be loaded</param>
    ''' <param name="aUserOffset">The amount to seek once the BxBinaryDocument has been instantiated</param>
    ''' <param name="aPreserveDocument">An optional existing BxBinaryDocument</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Shared Function LoadFile(aFilePath As String, aUserOffset As Long,
                                    aPreserveDocument As BxBinaryDocument) As BxBinaryDocument
        CheckInputParameter(aFilePath)

        Dim lAddress As Long = 0
        ' Only a new document is moved to aUserOffset. A passed document keeps its current
        ' position until the first $A line.
        If aPreserveDocument Is Nothing Then
            aPreserveDocument = New BxBinaryDocument()
            aPreserveDocument.Seek(lAddress + aUserOffset, SeekOrigin.Begin)
        End If

        Dim line As String
        Dim regEX As New Regex("^\s*\cB\s*$", RegexOptions.Compiled)
        Dim regEOT As New Regex("^\s*\cC\s*$", RegexOptions.Compiled)
        ' \cB and \cC match STX and ETX. Data pairs may be spaced or run together, and a trailing
        ' ETX may end a data line.
        Dim regHEX As New Regex("^\s*(?<data>([0-9a-fA-F]{2}\s*)+)(?<etx>\cC?)\s*$",
                                RegexOptions.Compiled)
        Dim regADDR As New Regex("^\s*\$A(?<address>[0-9a-fA-F]+),\s*$",
                                 RegexOptions.Compiled)
        Dim regCHKSUM As New Regex("^\s*\$S(?<chk>[0-9a-fA-F]+),\s*$", RegexOptions.Compiled)
        Dim iCheckSum As Integer = 0

        Using fs As New FileStream(aFilePath, FileMode.Open, FileAccess.Read),
              sr As New StreamReader(fs, System.Text.Encoding.Default)
            Do
                line = sr.ReadLine

                If line Is Nothing Then
                    Exit Do
                End If

                ' The data pattern is tried first. Address, STX, ETX and checksum lines cannot
                ' match it, because each needs a non-hex character.
                Dim match As Match = regHEX.Match(line)
                Dim aHexBuf As Byte()

                If match.Success Then
                    Dim sHexStr As String = Regex.Replace(match.Groups.Item("data").Value, "\s+", "")

                    Try
                        aHexBuf = Number.GetArrayFromHexString(sHexStr)

                        For Each ba As Byte In aHexBuf
                            ' This is a 16-bit sum of every data byte in the file and is never
                            ' reset at $A lines: 0xFF + 0x02 gives 0x0101.
                            iCheckSum += ba
                            iCheckSum = iCheckSum And &HFFFF
                        Next

                        aPreserveDocument.Write(aHexBuf, 0, aHexBuf.Length)
                    Catch ex As Exception
                    End Try

                    Continue Do
                End If

                match = regADDR.Match(line)
                If match.Success Then
                    Dim sADDR As String = match.Groups.Item("address").Value

                    Try
                        lAddress = Long.Parse(sADDR, Globalization.NumberStyles.HexNumber)
                        ' Each $A line moves the write position to its address plus aUserOffset.
                        ' The data lines that follow write on from there.
                        aPreserveDocument.Seek(lAddress + aUserOffset, SeekOrigin.Begin)
                    Catch ex As Exception
                    End Try

                    Continue Do
                End If

                match = regEX.Match(line)
                If match.Success Then
                    ' not processed
                    Continue Do
                End If

                match = regEOT.Match(line)
                If match.Success Then
                    ' not processed
                    Continue Do
                End If

                match = regCHKSUM.Match(line)
                If match.Success Then
                    Dim sCHECKSUM As String = match.Groups.Item("chk").Value

                    Dim crc As Integer = Integer.Parse(sCHECKSUM, Globalization.NumberStyles.HexNumber)
                    If iCheckSum = crc Then
                        'ok
                        Continue Do
                    Else
                        'fail
                        Throw New FormatException("The ASCII HEX File " & aFilePath & " has a checksum mismatch. Loading failed.")
                    End If
                Else
                    ' Any other line, a blank one included, aborts the load with FormatException.
                    Throw New FormatException("The ASCII HEX File " & aFilePath & " contains invalid lines. Loading failed.")
                End If
            Loop
        End Using
        Return aPreserveDocument
    End Function

    ''' <summary>
    ''' Stores a given buffer to a file
    ''' </summary>
    ''' <param name="aFilePath">Path of file.</param>
    ''' <param name="databuffer">Byte array containing the data.</param>
    Friend Shared Sub SaveFile(aFilePath As String, databuffer() As Byte)
        ' Layout: an STX line, an $A line every 512 bytes, data lines of 16 bytes, an ETX line,
        ' then the $S line. An empty buffer gives STX, ETX and $S0000.
        ' The text is plain ASCII; Encoding.ASCII writes it without the byte order mark that
        ' Encoding.Default adds under Mono, which the format detection would reject.
        Using sw As New StreamWriter(aFilePath, False, System.Text.Encoding.ASCII)
            sw.WriteLine(ChrW(2))

            Dim lineChecksum As Integer = 0
            For i As Integer = 0 To databuffer.Length - 1 Step 16
                If i Mod 512 = 0 Then
                    ' X4 pads to at least four digits, e.g. 512 gives $A0200 and 65536 gives
                    ' $A10000.
                    sw.WriteLine(String.Format("$A{0:X4},", i))
                End If

                Dim bytesToWrite As Integer
                Dim numberOfRemainingBytes As Integer = databuffer.Length - i
                If numberOfRemainingBytes < 16 Then
                    bytesToWrite = numberOfRemainingBytes
                Else
                    bytesToWrite = 16
                End If

                For j As Integer = i To i + bytesToWrite - 1
                    ' lineChecksum runs over all bytes rather than one line, the same sum LoadFile
                    ' builds.
                    lineChecksum = (lineChecksum + databuffer(j)) And &HFFFF
                Next

                sw.WriteLine(String.Format("{0}", BitConverter.ToString(databuffer, i, bytesToWrite).Replace("-", " ")))
            Next

            sw.WriteLine(ChrW(3))
            sw.WriteLine(String.Format("$S{0:X4},", lineChecksum))
        End Using
    End Sub

End Class

End Namespace
