Imports Bridalio.[Shared]
Imports Bridalio.[Shared].CALTAVEX

Imports Deltas
Imports DocumentDeltas

Imports System.Collections.Generic
Imports System.IO

Namespace MemoryDeltas
	''' <summary>
	''' Holds up to MaxBytes bytes in a list. Every mutating member ends by copying m_Data.Count
	''' into m_Length, so the two agree between calls.
	''' </summary>
	Friend Class MemoryDelta
		Inherits DeltaBase
		Public Const MaxBytes As Integer = 65536

		#Region "fields & properties"

		Private m_Data As List(Of Byte)

		Protected Overrides ReadOnly Property Backcolor() As System.Drawing.Color
			Get
				Return System.Drawing.Color.Salmon
			End Get
		End Property
		Protected Overrides ReadOnly Property ID() As Char
			Get
				Return "M"c
			End Get
		End Property

		Private m_Length As Long
		Public Overloads Overrides ReadOnly Property Length() As Long
			Get
				Return Me.m_Length
			End Get
		End Property

		#End Region

		#Region "filling helper functions"

		Public Shared Function CreateFilled(ByVal value As Byte, ByVal count As Long) As Byte()
			' The upper bound is count - 1, giving count bytes: count 5 gives bounds 0..4. Count 0
			' gives an empty array.
			Dim buffer(CInt((count - 1)) - 1 + 1) As Byte

			For i As Integer = 0 To buffer.Length - 1
				buffer(i) = value
			Next

			Return buffer
		End Function
		Private Shared Function CopySegment(ByVal buffer() As Byte, ByVal offset As Integer, ByVal length As Integer) As Byte()
			Dim result As Byte()

			' Asking for the whole buffer returns the caller's array itself; the callers here pass
			' the result to AddRange or InsertRange, which copy it into the list.
			If offset <> 0 OrElse length <> buffer.Length Then
				result = New Byte(length - 1) {}
				System.Buffer.BlockCopy(buffer, offset, result, 0, length)
			Else
				result = buffer
			End If

			Return result
		End Function

		''' <summary>
		''' Moves the bytes from deltaIndex to the end into a new delta passed to InsertAfter with
		''' Me. deltaIndex equal to Count is accepted and gives an empty tail.
		''' </summary>
		Private Sub SplitAt(ByVal deltaIndex As Long)
			If deltaIndex < 0 OrElse (Me.m_Data.Count > 0 AndAlso deltaIndex > Me.m_Data.Count) Then
				Throw New ArgumentOutOfRangeException("deltaIndex")
			End If

			Dim index As Integer = CInt(deltaIndex)

			Dim buffer(Me.m_Data.Count - index - 1) As Byte
			Me.m_Data.CopyTo(index, buffer, 0, buffer.Length)
			Dim cnst As DeltaItems.Delta = DeltaBase.FromBytes(buffer, 0, buffer.Length)
			Me.m_Data.RemoveRange(index, buffer.Length)
			cnst.InsertAfter(Me)

			Me.m_Length = Me.m_Data.Count
		End Sub

		#End Region
		#Region "Delta implementation"

		Public Overrides Function Append(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
			' Takes only what fits and returns that number; the caller must place the other count
			' - c bytes elsewhere.
			Dim c As Integer = CInt(Math.Min(Me.RemainingCapacity, count))
			If c > 0 Then
				Dim value() As Byte = CopySegment(buffer, offset, c)
				If value.Length + Me.m_Data.Count > MaxBytes Then
					Throw New IOException()
				End If

				Me.m_Data.AddRange(value)
			End If
			Me.m_Length = Me.m_Data.Count

			Return c
		End Function
		Public Overloads Overrides Function Insert(ByVal deltaOffset As Long, ByVal datum As Byte, ByVal count As Long) As Long
			If deltaOffset < 0 OrElse (Me.m_Data.Count > 0 AndAlso deltaOffset >= Me.m_Data.Count) Then
				Throw New ArgumentOutOfRangeException("deltaOffset")
			End If
			If count < 0 Then
				Throw New ArgumentOutOfRangeException("count")
			End If

			' Three cases: it fits in place; it goes before this delta; or this delta is split at
			' deltaOffset and the run follows the head, in place if room remains after the split.
			If count <= Me.RemainingCapacity Then
				Me.m_Data.InsertRange(CInt(deltaOffset), CreateFilled(datum, count))
			ElseIf deltaOffset = 0 Then
				' Runs over 20 bytes become their own delta; shorter ones are first offered to
				' PreviousDelta through Append, and only the refused part becomes a new delta.
				If count > 20 Then
					DeltaBase.FromRepeatedByte(datum, count).InsertBefore(Me)
				Else
					Dim split() As Byte = CreateFilled(datum, count)
					Dim inserted As Integer = Me.PreviousDelta.Append(split, 0, split.Length)
					If inserted < count Then
						DeltaBase.FromRepeatedByte(datum, count - inserted).InsertBefore(Me)
					End If
				End If
			Else
				Me.SplitAt(deltaOffset)
				If Me.RemainingCapacity >= count Then
					Me.m_Data.AddRange(CreateFilled(datum, count))
				Else
					DeltaBase.FromRepeatedByte(datum, count).InsertAfter(Me)
				End If
			End If
			Me.m_Length = Me.m_Data.Count

			Return count
		End Function
		Public Overloads Overrides Function Insert(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
			If deltaOffset < 0 OrElse (Me.m_Data.Count > 0 AndAlso deltaOffset > Me.m_Data.Count) Then
				Throw New ArgumentOutOfRangeException("deltaOffset")
			End If
			If buffer Is Nothing Then
				Throw New ArgumentNullException("array")
			End If
			If offset < 0 OrElse offset > buffer.Length OrElse (buffer.Length > 0 AndAlso offset >= buffer.Length) Then
				Throw New ArgumentOutOfRangeException("offset")
			End If
			If count < 0 OrElse buffer.Length - offset < count Then
				Throw New ArgumentOutOfRangeException("count")
			End If

			If count <= Me.RemainingCapacity Then
				Me.m_Data.InsertRange(CInt(deltaOffset), CopySegment(buffer, offset, count))
			ElseIf deltaOffset = 0 Then
				' Append may take only part; the rest starts at offset + inserted in the source
				' buffer.
				Dim inserted As Integer = Me.PreviousDelta.Append(buffer, offset, count)
				If inserted < count Then
					DeltaBase.FromBytes(buffer, offset + inserted, count - inserted).InsertBefore(Me)
				End If
			Else
				Me.SplitAt(deltaOffset)
				If Me.RemainingCapacity >= count Then
					Me.m_Data.AddRange(CopySegment(buffer, offset, count))
				Else
					Dim data As DeltaItems.Delta = DeltaBase.FromBytes(buffer, offset, count)
					data.InsertAfter(Me)
				End If
			End If
			Me.m_Length = Me.m_Data.Count

			Return count
		End Function

		Public Overrides Function Read(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
			If deltaOffset < 0 OrElse deltaOffset > Me.m_Data.Count OrElse (Me.m_Data.Count > 0 AndAlso deltaOffset = Me.m_Data.Count) Then
				Throw New ArgumentOutOfRangeException("deltaOffset")
			End If
			If buffer Is Nothing Then
				Throw New ArgumentNullException("array")
			End If
			If offset < 0 OrElse offset > buffer.Length OrElse (buffer.Length > 0 AndAlso offset = buffer.Length) Then
				Throw New ArgumentOutOfRangeException("offset")
			End If
			If count < 0 OrElse buffer.Length - offset < count Then
				Throw New ArgumentOutOfRangeException("count")
			End If

			Dim readed As Integer
			' Reads what this delta holds, then goes on through the deltas from NextDelta until
			' count is met or IsSentinel. Example: 10 bytes held, deltaOffset 6, count 12 gives 4
			' here and 8 from the following deltas.
			Dim cnt As Integer = CInt(Math.Min(Me.m_Data.Count - deltaOffset, count))
			Me.m_Data.CopyTo(CInt(deltaOffset), buffer, offset, cnt)
			readed = cnt
			If readed < count Then
				Dim nextc As DeltaItems.Delta = Me.NextDelta
				While Not nextc.IsSentinel AndAlso readed < count
					Dim available As Integer = count - readed
					If available >= nextc.Length Then
						readed += nextc.ReadChained(0, buffer, offset + readed, CInt(nextc.Length))
					Else
						readed += nextc.ReadChained(0, buffer, offset + readed, available)
					End If
					nextc = nextc.NextDelta
				End While
			End If

			Return readed
		End Function

		Public Overloads Overrides ReadOnly Property RemainingCapacity() As Long
			Get
				Return MaxBytes - Me.m_Data.Count
			End Get
		End Property

		Public Overloads Overrides Function Remove(ByVal deltaOffset As Long, ByVal count As Long) As Long
			If deltaOffset < 0 OrElse deltaOffset > Me.m_Data.Count OrElse (Me.m_Data.Count > 0 AndAlso deltaOffset = Me.m_Data.Count) Then
				Throw New ArgumentOutOfRangeException("deltaOffset")
			End If
			If count < 0 Then
				Throw New ArgumentOutOfRangeException("count")
			End If

			Dim exp As Long = count
			Dim removed As Long = 0
			' Removing from 0 over the whole delta takes it out of the list, so the next delta is
			' fetched first to keep walking.
			If deltaOffset = 0 AndAlso count >= Me.m_Data.Count Then
				exp -= Me.m_Data.Count

				Dim dx As DeltaItems.Delta = Me.NextDelta
				Me.RemoveMeFromList()

				While exp > 0 AndAlso Not TypeOf dx Is SentinelDeltas.SentinelDelta
					' Deltas shorter than what remains are dropped whole; the last one is trimmed
					' by its own Remove, which must take exactly the rest.
					If dx.Length < exp Then
						exp -= dx.Length
						Dim n As DeltaItems.Delta = dx.NextDelta
						dx.RemoveMeFromList()
						dx = n
					Else
						exp -= dx.Remove(0, exp)
						If exp <> 0 Then
							Throw New IOException("an unexpected state occured during an delete operation")
						End If
					End If
				End While

				' Stopping at the sentinel leaves exp above 0, so the result can be less than
				' count.
				removed = count - exp
			Else
				removed = Math.Min(Me.m_Data.Count - deltaOffset, count)
				Me.m_Data.RemoveRange(CInt(deltaOffset), CInt(removed))
				If removed < count Then
					removed += Me.NextDelta.Remove(0, count - removed)
				End If
			End If
			Me.m_Length = Me.m_Data.Count

			Return removed
		End Function

		Public Overrides Function Write(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
			If deltaOffset < 0 OrElse deltaOffset > Me.m_Data.Count OrElse (Me.m_Data.Count > 0 AndAlso deltaOffset = Me.m_Data.Count) Then
				Throw New ArgumentOutOfRangeException("deltaOffset")
			End If
			If buffer Is Nothing Then
				Throw New ArgumentNullException("array")
			End If
			If offset < 0 OrElse offset > buffer.Length OrElse (buffer.Length > 0 AndAlso offset = buffer.Length) Then
				Throw New ArgumentOutOfRangeException("offset")
			End If
			If count < 0 OrElse buffer.Length - offset < count Then
				Throw New ArgumentOutOfRangeException("count")
			End If

			Dim data As DeltaItems.Delta = Me
			' Overwriting from 0 through the end makes Remove drop this delta, so the new bytes
			' are anchored on PreviousDelta captured beforehand.
			If deltaOffset = 0 And count >= Me.Length Then
				data = PreviousDelta
			End If

			' A remove followed by an insert at the same offset; when count bytes exist from
			' deltaOffset the total length is unchanged.
			Remove(deltaOffset, count)

			If data Is Me Then
				Insert(deltaOffset, buffer, offset, count)
			Else
				Dim cnst As DeltaItems.Delta = DeltaBase.FromBytes(buffer, offset, count)
				cnst.InsertAfter(data)
			End If

			Me.m_Length = Me.m_Data.Count

			Return count
		End Function

		#End Region
		#Region "construction"

		Public Sub New()
			Me.m_Length = 0

			Me.m_Data = New List(Of Byte)
		End Sub
		Public Sub New(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)
			Me.m_Length = 0

			If buffer Is Nothing Then
				Throw New ArgumentNullException("array")
			End If
			If offset < 0 OrElse offset > buffer.Length OrElse (buffer.Length > 0 AndAlso offset = buffer.Length) Then
				Throw New ArgumentOutOfRangeException("offset")
			End If
			If count < 0 OrElse buffer.Length - offset < count OrElse count > MaxBytes Then
				Throw New ArgumentOutOfRangeException("count")
			End If

			Me.m_Data = New List(Of Byte)

			Dim value() As Byte = CopySegment(buffer, offset, count)
			Me.m_Data.AddRange(value)
			Me.m_Length = Me.m_Data.Count
		End Sub
		Public Sub New(ByVal datum As Byte, ByVal count As Integer)
			Me.m_Length = 0

			If count < 0 Then
				Throw New ArgumentOutOfRangeException("count")
			End If

			Dim value() As Byte = CreateFilled(datum, count)

			Me.m_Data = New List(Of Byte)
			Me.m_Data.AddRange(value)
			Me.m_Length = Me.m_Data.Count
		End Sub

		#End Region
		#Region "methods"

		Public Overrides Function GetDeltaString() As String
			Return String.Format("[Memory {0} Byte(s)]", Length)
		End Function
		Public Overloads Overrides Function Insert(ByVal deltaOffset As Long, ByVal binaryFile As String) As Long
			If deltaOffset < 0 Then
				Throw New ArgumentOutOfRangeException("offsetInDelta")
			End If
			If binaryFile Is Nothing Then
				Throw New ArgumentNullException("aBinaryFilePath")
			End If
			If Not System.IO.File.Exists(binaryFile) Then
				Throw New FileNotFoundException("MemoryEditDelta.Insert(binaryFile) failed.", "aBinaryFilePath")
			End If

			Dim file As BxBinaryDocument = BxFileIO.LoadFile(binaryFile, HexFileFormat.Auto)

			' The whole file is wrapped as one delta. At offset 0 it goes to InsertBefore; elsewhere
			' this delta is split first and the file passed to InsertAfter with the head. Returns
			' the inserted length.
			Dim cnst As New WrappedDocumentDelta(file, 0, file.Length, True)
			If deltaOffset = 0 Then
				cnst.InsertBefore(Me)
			Else
				SplitAt(deltaOffset)
				cnst.InsertAfter(Me)
			End If

			Return cnst.Length
		End Function
		Public Overrides Function Clone(ByVal aDeltaIndex As Long, ByVal aLength As Long) As DeltaItems.Delta
			If (aLength <> 0) AndAlso (aDeltaIndex >= Length) Then
				Throw New ArgumentOutOfRangeException("aDeltaIndex")
			End If
			If (aDeltaIndex + aLength) > Length Then
				Throw New ArgumentOutOfRangeException("aDeltaIndex")
			End If
			If aLength < 0 Then
				Throw New ArgumentOutOfRangeException("aLength")
			End If
			If aDeltaIndex < 0 Then
				Throw New ArgumentOutOfRangeException("aDeltaIndex")
			End If

			' Copies the bytes, so the clone shares no list with this delta. A zero-length clone
			' at Length is allowed.
			Dim dt() As Byte = New Byte(CInt(aLength) - 1) {}
			m_Data.CopyTo(CInt(aDeltaIndex), dt, 0, dt.Length)
			Return New MemoryDelta(dt, 0, dt.Length)
		End Function

		#End Region
	End Class
End Namespace
