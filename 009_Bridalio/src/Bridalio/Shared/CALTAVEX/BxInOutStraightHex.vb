Imports System.IO
Imports System.Text.RegularExpressions

Namespace Bridalio.Shared.CALTAVEX
    Public Class BxInOutStraightHex
        ''' <summary>
        ''' Counts the bytes a file will load. After whitespace is removed, each pair of hex digits
        ''' is one byte, so "A1 B2 C3" gives 3. An odd trailing digit is not counted.
        ''' </summary>
        Private Shared Function CalculateOutputFileSize(aFielName As String) As Integer
            Dim recordlength As Integer = 0
            Using SR As New StreamReader(aFielName)
                Dim LINE As String
                Dim trimmchars = BxFileIO.GetTextFileTrimmChars
                Do
                    LINE = SR.ReadLine
                    If LINE IsNot Nothing Then
                        LINE = LINE.Trim(trimmchars)
                        If Regex.IsMatch(LINE, "[\s0-9A-Fa-f]+") Then
                            LINE = Regex.Replace(LINE, "\s+", "")
                            recordlength += LINE.Length \ 2
                        End If
                    End If
                Loop While LINE IsNot Nothing
            End Using
            Return recordlength
        End Function

        Friend Shared Sub LoadStraightHexFile(fileName As String, ByRef databuffer() As Byte,
          userOffset As Integer, preserve As Boolean, databufferByteCount As Integer, bufferOverSize As Integer)

            Dim selector As Integer = databufferByteCount
            Dim requiredFileSize As Integer = CalculateOutputFileSize(fileName)
            Dim LINE As String
            Dim baseaddress As Integer = userOffset

            'Daten ermittlung
            If preserve Then
                ' The buffer never shrinks below the existing byte count. Example: 100 bytes held
                ' and 40 in the file at offset 80 gives Max(120, 100) plus the oversize.
                ReDim Preserve databuffer(Math.Max(requiredFileSize + userOffset, selector) + bufferOverSize - 1)
                ' Fills the gap between the old data end and the offset with FF. It runs zero
                ' times when the offset lies inside the old data.
                For I As Integer = selector To userOffset ' reset values from databufferByteCount To useroffset
                    databuffer(I) = &HFF
                Next
            Else
                databuffer = Nothing
                ReDim databuffer(requiredFileSize + userOffset + bufferOverSize - 1)
            End If
            Using SR As New StreamReader(fileName)
                Dim trimmchars = BxFileIO.GetTextFileTrimmChars
                Do Until SR.EndOfStream
                    LINE = SR.ReadLine
                    If LINE IsNot Nothing Then LINE = LINE.Trim(trimmchars)
                    LINE = Regex.Replace(LINE, "\s+", "")
                    If Not String.IsNullOrEmpty(LINE) Then
                        Dim aryRecord() As Byte = Number.GetArrayFromHexString(LINE)
                        ' Lines carry no address, so each line goes right after the previous one,
                        ' starting at the offset.
                        Buffer.BlockCopy(aryRecord, 0, databuffer, baseaddress, aryRecord.Length)
                        baseaddress += aryRecord.Length
                    End If
                Loop
                SR.Close()
            End Using
        End Sub

        ''' <summary>
        ''' Writes 16 space-separated bytes per line, and the last line may be shorter. A zero count
        ''' writes an empty file.
        ''' </summary>
        Friend Shared Sub SaveStraightHex(fileName As String, databuffer() As Byte, databufferByteCount As Integer)
            Using SW As New StreamWriter(fileName, False)
                Dim line As String = ""
                Dim linePosition As Integer
                Dim length As Integer
                Do While (linePosition <= databufferByteCount - 1)
                    line &= databuffer(linePosition).ToString("X2") & " "
                    length += 1
                    If length = 16 Or linePosition = databufferByteCount - 1 Then
                        SW.WriteLine(line.Trim)
                        line = ""
                        length = 0
                    End If
                    linePosition += 1
                Loop
                SW.Close()
            End Using
        End Sub

    End Class
End Namespace
