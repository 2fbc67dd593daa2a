Namespace Deltas
	''' <summary>
	''' Base of the delta kinds; its factories pick the storage class by size.
	''' </summary>
	Friend MustInherit Class DeltaBase
		Inherits DeltaItems.Delta
		Public Overrides ReadOnly Property IsModified() As Boolean
			Get
				'return true, may overwrite in derived classes
				Return True
			End Get
		End Property
		Public Shared Function FromBytes(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As DeltaBase
			If buffer Is Nothing Then
				Throw New ArgumentNullException("buffer")
			End If
			If offset < 0 OrElse (buffer.Length > 0 AndAlso offset >= buffer.Length) Then
				Throw New ArgumentOutOfRangeException("offset")
			End If
			If count < 0 OrElse offset + count > buffer.Length Then
				Throw New ArgumentOutOfRangeException("count")
			End If

			Dim del As DeltaBase = Nothing

			' Up to 65536 bytes, the MemoryDelta.MaxBytes limit, stay in memory.
			If count > &H10000 Then
				del = New FileDelta.FileEditDelta(buffer, offset, count)
			Else
				del = New MemoryDeltas.MemoryDelta(buffer, offset, count)
			End If

			Return del
		End Function
		Public Shared Function FromRepeatedByte(ByVal value As Byte, ByVal count As Long) As DeltaBase
			If count < 0 Then
				Throw New ArgumentOutOfRangeException("count")
			End If
			Dim del As DeltaBase = Nothing

			' Runs over 20 bytes keep only a length; shorter ones stay plain bytes, so CInt cannot
			' overflow.
			If count > 20 Then
				del = New ConstantDeltas.ConstantDelta(value, count)
			Else
				del = New MemoryDeltas.MemoryDelta(value, CInt(count))
			End If
			Return del
		End Function
		' The names FileEditDelta calls the two factories by.
		Public Shared Function CreateFromBuffer(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As DeltaBase
			Return FromBytes(buffer, offset, count)
		End Function
		Public Shared Function CreateFromFill(ByVal value As Byte, ByVal count As Long) As DeltaBase
			Return FromRepeatedByte(value, count)
		End Function
	End Class
End Namespace
