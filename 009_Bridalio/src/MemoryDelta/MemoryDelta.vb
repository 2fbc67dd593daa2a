Imports System.IO
Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX

Namespace MemoryDelta
	''' <summary>
	''' Edit Delta originating from mem-file
	''' </summary>
	Friend Class MemoryDelta
		Inherits Delta

		''' <summary>
		''' Data of this delta. Constructors and Clone store the array as given, and Remove can
		''' shift it in place.
		''' </summary>
		Private MemoryArray() As Byte

		''' <summary>
		''' Represents original file deltas color
		''' </summary>
		Protected Overrides ReadOnly Property Backcolor() As Drawing.Color
			Get
				Return Color.FromArgb(255, 213, 235, 169)
			End Get
		End Property

		''' <summary>
		''' Original file deltas ID
		''' </summary>
		Protected Overrides ReadOnly Property ID() As System.Char
			Get
				Return "O"c
			End Get
		End Property

		''' <summary>
		''' RemainingCapacity is 0, so callers must put data into a new delta.
		''' </summary>
		Public Overrides Function Append(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
			Return 0
		End Function

		''' <summary>
		''' Used to visualize OriginalFileDelta
		''' </summary>
		Public Overrides Function GetDeltaString() As String
			Return "[Original (Memory) Len:" & Length & "]"
		End Function

		''' <summary>
		''' Example: length 10, offset 4 moves 6 bytes into a new MemoryDelta after this one and
		''' keeps 4. The tail is copied before ReDim truncates.
		''' </summary>
		Private Sub SplitDelta(ByVal deltaOffset As Long)
			Dim offset As Integer
			offset = CInt(deltaOffset)
			Dim tail As Delta
			Dim Bytes() As Byte
			Dim tailLength As Integer = MemoryArray.Length - offset
			Bytes = New Byte(tailLength - 1) {}
			Buffer.BlockCopy(MemoryArray, offset, Bytes, 0, Bytes.Length)
			tail = New MemoryDelta(Bytes)
			tail.InsertAfter(Me)
			ReDim Preserve MemoryArray(0 To offset - 1)
		End Sub

		Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal b As Byte, ByVal count As Long) As Long
			' Valid offsets are 0 to Length - 1. Offset 0 is also accepted when the array is
			' empty.
			If deltaOffset < 0 OrElse deltaOffset > MemoryArray.Length OrElse (MemoryArray.Length > 0 AndAlso deltaOffset = MemoryArray.Length) Then
				Throw New ArgumentOutOfRangeException("offsetInDelta")
			End If
			If count < 0 Then
				Throw New ArgumentOutOfRangeException("count")
			End If
			If deltaOffset = 0L Then
				Dim oldCount As Integer
				' Tops up TailDelta as far as its capacity allows, then puts the rest in a new
				' fill delta before this one. Example: capacity 3, count 10 appends 3 there and
				' creates a fill of 7.
				If TailDelta.RemainingCapacity > 0L Then
					Dim b2() As Byte
					b2 = ByteArrayFactory.CreateFilled(b, Math.Min(TailDelta.RemainingCapacity, count))
					oldCount = TailDelta.Append(b2, 0, b2.Length)
				End If
				If count > oldCount Then
					DeltaBase.CreateFromFill(b, count - oldCount).InsertBefore(Me)
				End If
			Else
				SplitDelta(deltaOffset)
				DeltaBase.CreateFromFill(b, count).InsertAfter(Me)
			End If
			Return count
		End Function

		Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
			If deltaOffset < 0 OrElse deltaOffset > MemoryArray.Length OrElse (MemoryArray.Length > 0 AndAlso deltaOffset = MemoryArray.Length) Then
				Throw New ArgumentOutOfRangeException("deltaOffset")
			End If
			If buffer Is Nothing Then
				Throw New ArgumentNullException("buffer")
			End If
			If offset < 0 OrElse offset > buffer.Length OrElse (buffer.Length > 0 AndAlso offset = buffer.Length) Then
				Throw New ArgumentOutOfRangeException("array")
			End If
			If count < 0 OrElse count > buffer.Length - offset Then
				Throw New ArgumentOutOfRangeException("count")
			End If
			If deltaOffset = 0L Then
				'At the beginning of this delta
				Dim oldCount As Integer = TailDelta.Append(buffer, offset, count)
				If count > oldCount Then
					DeltaBase.CreateFromBuffer(buffer, offset + oldCount, count - oldCount).InsertBefore(Me)
				End If
			Else
				SplitDelta(deltaOffset)
				With DeltaBase.CreateFromBuffer(buffer, offset, count)
					.InsertAfter(Me)
				End With
			End If
			Return count
		End Function

		Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal aBinaryFilePath As String) As Long
			If aBinaryFilePath Is Nothing Then
				Throw New ArgumentNullException("aBinaryFilePath")
			End If
			If Not File.Exists(aBinaryFilePath) Then
				Throw New IO.FileNotFoundException("failed to insert a document into the originalFileDelta", "aBinaryFilePath")
			End If
			Dim doc As BxBinaryDocument = BxFileIO.LoadFile(aBinaryFilePath, HexFileFormat.Auto)
			' An empty document inserts nothing and returns 0.
			If doc.Length > 0 Then
				Dim d As DocumentDelta = New DocumentDelta(doc, 0, doc.Length, True)
				If deltaOffset = 0L Then
					d.InsertBefore(Me)
				Else
					SplitDelta(deltaOffset)
					d.InsertAfter(Me)
				End If
			End If
			Return doc.Length
		End Function

		''' <summary>
		''' The original delta cannot be changed -> always False
		''' </summary>
		Public Overrides ReadOnly Property IsModified() As Boolean
			Get
				Return False
			End Get
		End Property

		Public Overrides ReadOnly Property Length() As Long
			Get
				Return MemoryArray.Length
			End Get
		End Property

		Public Overrides Function Read(ByVal deltaOffset As Long, ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
			Dim ownLength As Integer
			Dim destinationLength As Integer
			Dim l As Integer
			ownLength = MemoryArray.Length
			destinationLength = array.Length
			If deltaOffset < 0 OrElse deltaOffset > ownLength OrElse (ownLength > 0 AndAlso deltaOffset = ownLength) Then
				Throw New ArgumentOutOfRangeException("deltaOffset")
			End If
			If array Is Nothing Then
				Throw New ArgumentNullException("array")
			End If
			If offset < 0 OrElse offset > destinationLength OrElse (destinationLength > 0 AndAlso destinationLength = offset) Then
				Throw New ArgumentOutOfRangeException("offset")
			End If
			If count < 0 OrElse count > destinationLength - offset Then
				Throw New ArgumentOutOfRangeException("count")
			End If
			' Bytes beyond this delta are read from HeadDelta starting at its offset 0.
			l = CInt(Math.Min(count, ownLength - deltaOffset))
			Buffer.BlockCopy(MemoryArray, CInt(deltaOffset), array, offset, l)
			If count > l Then
				l += HeadDelta.ReadBytes(0, array, offset + l, count - l)
			End If
			Return l
		End Function

		Public Overrides ReadOnly Property RemainingCapacity() As Long
			Get
				'can't append data to this delta
				Return 0L
			End Get
		End Property

		Public Overrides Function Remove(ByVal deltaOffset As Long, ByVal count As Long) As Long
			Dim l As Long
			Dim RemainedBytesCount As Long
			If deltaOffset < 0 OrElse deltaOffset > MemoryArray.Length OrElse (MemoryArray.Length > 0 AndAlso MemoryArray.Length = deltaOffset) Then
				Throw New ArgumentOutOfRangeException("deltaOffset")
			End If
			If count < 0 Then
				Throw New ArgumentOutOfRangeException("count")
			End If
			l = Math.Min(count, MemoryArray.Length - deltaOffset)
			If l < count Then
				' Overflow is removed from HeadDelta before this delta changes or unlinks itself.
				RemainedBytesCount = HeadDelta.Remove(0, count - l)
			End If
			If deltaOffset = 0L AndAlso l = MemoryArray.Length Then 'remove all
				RemoveMeFromList()
			ElseIf deltaOffset = 0L Then 'remove at start
				Dim b() As Byte = New Byte(0 To CInt(MemoryArray.Length - l - 1)) {}
				Buffer.BlockCopy(MemoryArray, CInt(l), b, 0, b.Length)
				MemoryArray = b
			ElseIf deltaOffset + l = MemoryArray.Length Then 'remove at end
				'ReDim Preserve removes objects from the end of the array
				ReDim Preserve MemoryArray(0 To CInt(deltaOffset - 1))
			Else
				'remove in middle : shift and remove from end
				Utitilities.BxArrayUtil.SafeCopy(MemoryArray, CInt(deltaOffset + l), MemoryArray, CInt(deltaOffset), MemoryArray.Length - CInt(deltaOffset + l))
				' Example: length 10, offset 2, l 3 moves bytes 5..9 to 2..6, then the array is
				' trimmed to 7.
				ReDim Preserve MemoryArray(0 To CInt(MemoryArray.Length - l - 1))
			End If
			Return l + RemainedBytesCount
		End Function

		Public Overrides Function Write(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
			If deltaOffset < 0 OrElse deltaOffset > MemoryArray.Length OrElse (MemoryArray.Length > 0 AndAlso MemoryArray.Length = deltaOffset) Then
				Throw New ArgumentOutOfRangeException("deltaOffset")
			End If
			If buffer Is Nothing Then
				Throw New ArgumentNullException("array")
			End If
			If offset < 0 OrElse offset > buffer.Length OrElse (buffer.Length > 0 AndAlso buffer.Length = offset) Then
				Throw New ArgumentOutOfRangeException("offset")
			End If
			If count < 0 OrElse count > buffer.Length - offset Then
				Throw New ArgumentOutOfRangeException("count")
			End If
			' Captured before Remove, because Remove may unlink this delta.
			Dim ots As Delta = TailDelta
			Dim DataWasAppended As Boolean
			' Offset 0 with count >= Length means the whole delta disappears, so the new data goes
			' after the captured ots.
			DataWasAppended = deltaOffset = 0 And count >= Length
			Remove(deltaOffset, count)
			If DataWasAppended Then
				DeltaBase.CreateFromBuffer(buffer, offset, count).InsertAfter(ots)
			Else
				' After shrinking, an offset equal to the new length is rejected by Insert, so the
				' data goes to the start of HeadDelta.
				If deltaOffset = MemoryArray.Length Then
					HeadDelta.Insert(0, buffer, offset, count)
				Else
					[Insert](deltaOffset, buffer, offset, count)
				End If
			End If
			Return count
		End Function

		Public Sub New(ByVal b() As Byte)
			MyBase.New()
			Me.MemoryArray = b
		End Sub

		Public Sub New(ByVal aBinaryFilePath As String)
			MyBase.New()
			' The whole file is loaded into memory. Files over Integer.MaxValue bytes fail in
			' CInt.
			Using fs As New FileStream(aBinaryFilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
				Me.MemoryArray = New BinaryReader(fs).ReadBytes(CInt(fs.Length))
			End Using
		End Sub

		Public Overrides Function Clone(ByVal aDeltaIndex As Long, ByVal aLength As Long) As Delta
			Dim b() As Byte
			If aDeltaIndex < 0 Then
				Throw New ArgumentOutOfRangeException("aDeltaIndex")
			End If
			If aLength < 0 Then
				Throw New ArgumentOutOfRangeException("aLength")
			End If
			If aDeltaIndex + aLength > Length Then
				Throw New ArgumentOutOfRangeException("aLength")
			End If
			'copy last portion to b
			b = New Byte(0 To CInt(aLength) - 1) {}
			Buffer.BlockCopy(MemoryArray, CInt(aDeltaIndex), b, 0, b.Length)
			Return New MemoryDelta(b)
		End Function

	End Class
End Namespace
