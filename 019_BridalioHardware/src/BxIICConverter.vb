Imports System.IO

''' <summary>
''' Builds the EEPROM image (IIC file) that an EZ-USB FX2 bridge boots from: the C2 header (the
''' bridge's USB IDs and configuration byte), then load records (length and address, big-endian,
''' up to 1023 bytes each) that the FX2's boot loader copies into its RAM, then the record that
''' writes 0 to CPUCS (0xE600) and so starts the 8051.
''' </summary>
Public NotInheritable Class BxIICConverter

  ''' <summary>The IDs the bridge enumerates with while it boots (Cypress's FX2LP IDs).</summary>
  Private Const VendorId As Integer = &H4B4
  Private Const ProductId As Integer = &H8613
  Private Const DeviceId As Integer = &H0
  Private Const ConfigByte As Byte = &H0
  Private Const MaxRecordLength As Integer = 1023

  Private Sub New()
  End Sub

  ''' <summary>
  ''' Writes iicFile from two Intel hex files: the bridge's firmware (bridgeFile) and the image to
  ''' run (inputFile); where both hold an address, the image's byte is taken. False when a file
  ''' cannot be read or is no valid Intel hex, or iicFile cannot be written.
  ''' </summary>
  Public Shared Function ConvertFile(ByVal bridgeFile As String, ByVal inputFile As String, ByVal iicFile As String) As Boolean
    Try
      Dim memory As SortedDictionary(Of Integer, Byte) = ReadIntelHex(bridgeFile)
      Dim image As SortedDictionary(Of Integer, Byte) = ReadIntelHex(inputFile)
      If memory Is Nothing OrElse image Is Nothing Then Return False
      For Each b In image
        memory(b.Key) = b.Value
      Next

      Using stream As New MemoryStream()
        stream.WriteByte(&HC2)
        WriteLittleEndian(stream, VendorId)
        WriteLittleEndian(stream, ProductId)
        WriteLittleEndian(stream, DeviceId)
        stream.WriteByte(ConfigByte)

        ' Runs of consecutive addresses become records.
        Dim run As New List(Of Byte)
        Dim runStart As Integer = -1
        For Each b In memory
          If runStart >= 0 AndAlso (b.Key <> runStart + run.Count OrElse run.Count = MaxRecordLength) Then
            WriteRecord(stream, runStart, run)
            run.Clear()
            runStart = -1
          End If
          If runStart < 0 Then runStart = b.Key
          run.Add(b.Value)
        Next
        If run.Count > 0 Then WriteRecord(stream, runStart, run)

        stream.Write(New Byte() {&H80, &H1, &HE6, &H0, &H0}, 0, 5)
        File.WriteAllBytes(iicFile, stream.ToArray())
      End Using
      Return True
    Catch ex As IOException
      Return False
    Catch ex As UnauthorizedAccessException
      Return False
    End Try
  End Function

  Private Shared Sub WriteLittleEndian(ByVal stream As Stream, ByVal value As Integer)
    stream.WriteByte(CByte(value And &HFF))
    stream.WriteByte(CByte((value >> 8) And &HFF))
  End Sub

  Private Shared Sub WriteRecord(ByVal stream As Stream, ByVal address As Integer, ByVal data As List(Of Byte))
    stream.WriteByte(CByte((data.Count >> 8) And &H3))
    stream.WriteByte(CByte(data.Count And &HFF))
    stream.WriteByte(CByte((address >> 8) And &HFF))
    stream.WriteByte(CByte(address And &HFF))
    stream.Write(data.ToArray(), 0, data.Count)
  End Sub

  ''' <summary>The data bytes of an Intel hex file by address (16-bit addresses); Nothing when it is no valid one.</summary>
  Private Shared Function ReadIntelHex(ByVal file As String) As SortedDictionary(Of Integer, Byte)
    Dim bytes As New SortedDictionary(Of Integer, Byte)
    For Each raw As String In IO.File.ReadAllLines(file)
      Dim line As String = raw.Trim()
      If line.Length = 0 Then Continue For
      If Not line.StartsWith(":") OrElse line.Length < 11 OrElse (line.Length - 1) Mod 2 <> 0 Then Return Nothing
      Dim record((line.Length - 1) \ 2 - 1) As Byte
      Dim sum As Integer = 0
      For i As Integer = 0 To record.Length - 1
        If Not Byte.TryParse(line.Substring(1 + 2 * i, 2), Globalization.NumberStyles.HexNumber, Globalization.CultureInfo.InvariantCulture, record(i)) Then Return Nothing
        sum += record(i)
      Next
      If record.Length <> record(0) + 5 OrElse (sum And &HFF) <> 0 Then Return Nothing
      Select Case record(3)
        Case 0
          Dim address As Integer = (CInt(record(1)) << 8) Or record(2)
          For i As Integer = 0 To record(0) - 1
            bytes((address + i) And &HFFFF) = record(4 + i)
          Next
        Case 1
          Exit For
      End Select
    Next
    Return bytes
  End Function

End Class
