Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX

Namespace IntelHexDetection
	Friend Class IntelHexFormatDetector
		Implements Bridalio.Shared.CALTAVEX.IHexFileFormatDetectionAlgorithm

		''' <summary>
		''' Bytes are checked from offset while i &lt; length. A line may hold spaces or tabs and
		''' then ':', followed by hex digits. An empty range stays Intel.
		''' </summary>
		Public Function CheckBuffer(ByVal aFileInfo As System.IO.FileInfo, ByVal buffer() As Byte, ByVal offset As Integer, ByVal length As Integer) As HexFileFormat Implements CALTAVEX.IHexFileFormatDetectionAlgorithm.CheckBuffer
			If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
			If offset < 0 OrElse offset > buffer.Length - 1 Then Throw New ArgumentOutOfRangeException("offset")
			If length < 0 OrElse length > offset + buffer.Length Then Throw New ArgumentOutOfRangeException("length")

			Dim c As Byte
			Dim i As Integer
			Dim isFirst As Boolean = True
			Dim result As HexFileFormat

			i = offset
			result = HexFileFormat.Intel
			While i < length AndAlso result = HexFileFormat.Intel
				c = buffer(i)
				' Whitespace is accepted only before ':' at the line start.
				If c = &H9 OrElse c = &H20 Then
					'end of current byte / hex token reached ?
					If isFirst = False Then
						'not allowed, because more than 2 digits are used ?
						result = HexFileFormat.Unknown
					End If
				ElseIf (c >= &H30 AndAlso c <= &H39) OrElse (c >= &H41 AndAlso c <= &H46) OrElse (c >= &H61 AndAlso c <= &H66) Then
					If isFirst Then
						'is this character not allowed, because it's the first char of the byte
						result = HexFileFormat.Unknown
					End If
					'allow reset of high-digit, because we have seen a low digit ?
					isFirst = False
				ElseIf c = 26 Then
					'allow reset of high-digit, because we have seen a low digit 
					isFirst = False
				ElseIf c = 58 Then
					If isFirst = False Then
						'not allowed, because more than 2 digits are used 
						result = HexFileFormat.Unknown
					Else
						'new start
						isFirst = False
					End If
				ElseIf c = 10 OrElse c = 13 Then
					'next byte starts with a new high-digit ?
					isFirst = True
				Else
					result = HexFileFormat.Unknown
				End If

				i += 1
			End While
			Return result

		End Function
	End Class
End Namespace
