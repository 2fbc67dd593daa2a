Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Bridalio.Shared.CALTAVEX

''' <summary>
''' Class to read and write HEX-MOT files (ASCII Space)
''' </summary>
Public Class BxInOutAsciiSpace
	Friend Shared Function LoadFile(ByVal aFilePath As String, ByVal aUserOffset As Long,
									ByVal aPreserveDocument As BxBinaryDocument) As BxBinaryDocument
		If aFilePath Is Nothing Then
			Throw New ArgumentNullException(NameOf(aFilePath))
		End If

		If File.Exists(aFilePath) = False Then
			Throw New FileNotFoundException(NameOf(aFilePath))
		End If

		If aPreserveDocument Is Nothing Then
			aPreserveDocument = New BxBinaryDocument()
		End If

		' Pairs are split by at most one blank, so a wider gap ends the data, and trailing text is
		' ignored because the pattern has no end anchor. With no separator the greedy address
		' gives up digits, so '0000AB' reads as address 0000 with data AB.
		Dim regAddressData As New Regex("^\s*(?<address>[0-9a-fA-F]+)(\s*:)?\s*(?<data>([0-9a-fA-F]{2}\s?)+)\s*")
		Dim match As Match
		Dim line As String
		Dim address As Long
		Dim sAddress, sData As String

		Using fs As New FileStream(aFilePath, FileMode.Open, FileAccess.Read),
			  sr As New StreamReader(fs, System.Text.Encoding.Default)
			Do
				line = sr.ReadLine

				If line Is Nothing Then
					Exit Do
				End If

				match = regAddressData.Match(line)
				If (match.Success = False) Then
					If line.Trim().Length = 0 Then
						' Ignore empty line
					Else
						Throw New System.IO.IOException("Invalied ASCII-SPACE file format.")
					End If

					Continue Do
				Else
					sAddress = match.Groups("address").Value
					sData = match.Groups("data").Value.Replace(" ", "")
					' Every line seeks to its own address plus aUserOffset, so lines may come in
					' any order.
					address = Long.Parse(sAddress, Globalization.NumberStyles.HexNumber)

					' Bytes lesen
					Dim bytes() As Byte = Number.GetArrayFromHexString(sData)

					' Bytes setzen
					aPreserveDocument.Seek(address + aUserOffset, SeekOrigin.Begin)
					aPreserveDocument.Write(bytes, 0, bytes.Length)
				End If
			Loop
		End Using

		Return aPreserveDocument
	End Function

	''' <summary>
	''' Stores a given buffer to a file
	''' </summary>
	''' <param name="fileName">Path of file.</param>
	''' <param name="databuffer">Byte array containing the data.</param>
	Friend Shared Sub SaveFile(ByVal fileName As String, ByVal databuffer() As Byte)
		' The text is plain ASCII; Encoding.ASCII writes it without the byte order mark that
		' Encoding.Default adds under Mono, which the format detection would reject.
		Using sw As New StreamWriter(fileName, False, System.Text.Encoding.ASCII)
			Dim lineCounter As Integer

			For lineCounter = 0 To databuffer.Length - 1 Step 16
				Dim bytesToWrite As Integer
				Dim numberOfRemainingBytes As Integer = databuffer.Length - lineCounter
				If numberOfRemainingBytes < 16 Then
					bytesToWrite = numberOfRemainingBytes
				Else
					bytesToWrite = 16
				End If

				' The address is at least 7 uppercase hex digits, e.g. offset 32 gives '0000020 1C
				' 28 ...'.
				sw.WriteLine(String.Format("{0:X7} {1}", lineCounter,
										   BitConverter.ToString(databuffer, lineCounter, bytesToWrite).Replace(
											   "-", " ")))
			Next
		End Using
	End Sub
End Class

End Namespace
