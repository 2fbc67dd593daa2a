Imports System.IO
Imports System.Text

''' <summary>
''' Serial numbers written into each chip a job programs: off, taken line by line from a file, or
''' counted up by a generator. The number is put into the programmed data at
''' ChipAddressStartSerialNumberFromGenerator, NumberOfBytesGenerator bytes long, as ASCII text (in
''' the number base) or as a binary number (in the byte order); after a chip is programmed the next
''' number is taken.
''' </summary>
Public Class SerialNumberSettings

    Public Enum SerialNumberModeEnum
        Off = 0
        File
        Generator
    End Enum

    Public Enum EndianEnum
        BigEndian = 0
        LittleEndian
    End Enum

    Public Enum NumberBaseEnum
        Dec = 0
        Hex
    End Enum

    Public Enum NumberFormatEnum
        ASCIItext = 0
        Binary
    End Enum

    Public Property SerialNumberMode As SerialNumberModeEnum = SerialNumberModeEnum.Off
    ''' <summary>The file of serial numbers, one per line.</summary>
    Public Property FileName As String = ""
    ''' <summary>The line of the file that holds the next serial number (0 is the first).</summary>
    Public Property ActualPosition As Integer
    Public Property ChipAddressStartSerialNumberFromGenerator As Integer
    Public Property NumberOfBytesGenerator As Integer = 4
    Public Property NextSerialNumberDec As Long = 1
    Public Property IncrementBy As Long = 1
    Public Property Endian As EndianEnum = EndianEnum.BigEndian
    Public Property NumberBase As NumberBaseEnum = NumberBaseEnum.Dec
    Public Property NumberFormat As NumberFormatEnum = NumberFormatEnum.ASCIItext

    Public Function Clone() As SerialNumberSettings
        Return CType(MemberwiseClone(), SerialNumberSettings)
    End Function

    ''' <summary>
    ''' The bytes of the next serial number, NumberOfBytesGenerator long; Nothing when serial
    ''' numbers are off or the file has no more lines.
    ''' </summary>
    Public Function GetNextSerialNumberBytes() As Byte()
        Dim count As Integer = Math.Max(1, NumberOfBytesGenerator)
        Select Case SerialNumberMode
            Case SerialNumberModeEnum.Generator
                Return Encode(NextSerialNumberDec, count)
            Case SerialNumberModeEnum.File
                If String.IsNullOrEmpty(FileName) OrElse Not IO.File.Exists(FileName) Then Return Nothing
                Dim lines As String() = IO.File.ReadAllLines(FileName)
                If ActualPosition < 0 OrElse ActualPosition >= lines.Length Then Return Nothing
                Dim text As String = lines(ActualPosition).Trim()
                If NumberFormat = NumberFormatEnum.ASCIItext Then
                    Dim result(count - 1) As Byte
                    Dim ascii As Byte() = Encoding.ASCII.GetBytes(text)
                    ' Right-aligned, padded with "0" characters.
                    For i As Integer = 0 To count - 1
                        Dim src As Integer = ascii.Length - count + i
                        result(i) = If(src >= 0, ascii(src), CByte(AscW("0"c)))
                    Next
                    Return result
                End If
                Dim value As Long = If(NumberBase = NumberBaseEnum.Hex, Convert.ToInt64(text, 16), CLng(text))
                Return Encode(value, count)
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>Moves on to the next serial number after a chip was programmed.</summary>
    Public Sub Advance()
        Select Case SerialNumberMode
            Case SerialNumberModeEnum.Generator
                NextSerialNumberDec += IncrementBy
            Case SerialNumberModeEnum.File
                ActualPosition += 1
        End Select
    End Sub

    Private Function Encode(value As Long, count As Integer) As Byte()
        Dim result(count - 1) As Byte
        If NumberFormat = NumberFormatEnum.ASCIItext Then
            Dim text As String = If(NumberBase = NumberBaseEnum.Hex, Convert.ToString(value, 16).ToUpperInvariant(), value.ToString())
            text = text.PadLeft(count, "0"c)
            text = text.Substring(text.Length - count)
            Return Encoding.ASCII.GetBytes(text)
        End If
        For i As Integer = 0 To count - 1
            Dim b As Byte = CByte((value >> (8 * i)) And &HFF)
            If Endian = EndianEnum.LittleEndian Then
                result(i) = b
            Else
                result(count - 1 - i) = b
            End If
        Next
        Return result
    End Function

End Class
