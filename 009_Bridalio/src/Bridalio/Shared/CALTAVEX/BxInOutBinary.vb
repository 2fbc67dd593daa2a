Namespace Bridalio.Shared.CALTAVEX

''' <summary>
''' Class to read and write binary files (BIN, MCS)
''' </summary>

Public Class BxInOutBinary
	Friend Shared Sub LoadBinaryFile(ByVal filename As String, ByRef databuffer() As Byte, ByVal useroffset As Integer,
									 ByVal preserve As Boolean, ByVal databufferByteCount As Integer,
									 ByVal bufferOverSize As Integer)
		Using s1 As New IO.FileStream(filename, IO.FileMode.Open, IO.FileAccess.Read)
		Dim oldSize As Integer = databufferByteCount

		If preserve Then
			' Example: oldSize 100, useroffset 200, a 50-byte file and no oversize give 250 bytes.
			' Bytes 100..199 stay 0xFF and the file lands at 200..249.
			ReDim Preserve databuffer(CInt(Math.Max(s1.Length + useroffset, oldSize) + bufferOverSize - 1))
			For i As Integer = oldSize To useroffset - 1
				databuffer(i) = &HFF
			Next
		Else
			databuffer = Nothing
			' Bytes before useroffset stay 0.
			ReDim databuffer(CInt(s1.Length + bufferOverSize + useroffset - 1))
		End If

		s1.Read(databuffer, useroffset, CInt(s1.Length))
		s1.Close()
		End Using
	End Sub

	Friend Shared Sub SaveBinary(ByVal fileName As String, ByVal databuffer() As Byte,
								 ByVal databufferByteCount As Integer)
		' FileMode.Create truncates an existing file. Only the first databufferByteCount bytes are
		' written.
		Using s As New IO.FileStream(fileName, IO.FileMode.Create)
			s.Write(databuffer, 0, databufferByteCount)
			s.Flush()
			s.Close()
		End Using
	End Sub
End Class

End Namespace
