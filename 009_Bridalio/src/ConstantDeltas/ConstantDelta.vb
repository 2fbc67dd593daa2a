Imports Bridalio.[Shared]

Namespace ConstantDeltas
	''' <summary>
	''' Stores a run of one byte as FillByte and Length only, so a long run costs no extra memory.
	''' Append and RemainingCapacity report 0: nothing is added in place, and different data splits
	''' the run instead.
	''' </summary>
	Friend Class ConstantDelta
		Inherits Deltas.DeltaBase
		Protected Overrides ReadOnly Property Backcolor() As System.Drawing.Color
			Get
				Return System.Drawing.Color.Gold
			End Get
		End Property
		Protected Overrides ReadOnly Property ID() As Char
			Get
				Return "C"c
			End Get
		End Property

		Private m_Length As Long

		Public Overloads Overrides ReadOnly Property Length() As Long
			Get
				Return Me.m_Length
			End Get
		End Property

		Private m_Value As Byte
		Public ReadOnly Property FillByte() As Byte
			Get
				Return Me.m_Value
			End Get
		End Property

		Private m_IsTrailing As Boolean
		Public ReadOnly Property IsTrailing() As Boolean
			Get
				Return Me.m_IsTrailing
			End Get
		End Property

		Private Sub SplitAt(ByVal deltaOffset As Long)
			If deltaOffset < 0 Then
				Throw New ArgumentOutOfRangeException("deltaOffset")
			End If

			Dim len As Long = Me.Length - deltaOffset
			Dim cnst As New ConstantDelta(Me.FillByte, len)
			'len + deltaOffset = Me.Length
			Me.m_Length = deltaOffset

			'insertAfter
			cnst.InsertAfter(Me)
		End Sub

		Public Overrides Function Append(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
			Return 0
		End Function
		Public Overloads Overrides Function Insert(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
			If buffer Is Nothing Then
				Throw New ArgumentNullException("buffer")
			End If
			If deltaOffset < 0 OrElse deltaOffset > Me.Length Then
				Throw New ArgumentOutOfRangeException("offsetInDelta")
			End If
			If offset < 0 OrElse offset >= buffer.Length Then
				Throw New ArgumentOutOfRangeException("offset")
			End If
			If count < 0 OrElse offset + count > buffer.Length Then
				Throw New ArgumentOutOfRangeException("count")
			End If

			If deltaOffset = 0 Then
				Me.InsertBytes(BxPositionReferencePoint.Before, buffer, offset, count)
			ElseIf deltaOffset = Length Then
				Me.InsertBytes(BxPositionReferencePoint.After, buffer, offset, count)
			Else
				' This delta keeps deltaOffset bytes and the tail is placed before the data is;
				' Length 100, deltaOffset 30 leaves 30 here and a 70-byte tail. A trailing run
				' passes IsTrailing to its tail.
				Dim cnst As Long = Me.m_Length - deltaOffset
				Me.m_Length = deltaOffset
				If Me.IsTrailing Then
					Dim cn As New ConstantDelta(Me.FillByte, cnst, True)
					cn.InsertAfter(Me)
				Else
					Me.InsertFill(BxPositionReferencePoint.After, Me.m_Value, cnst)
				End If
				Me.InsertBytes(BxPositionReferencePoint.After, buffer, offset, count)
			End If

			Return count
		End Function
		Public Overloads Overrides Function Insert(ByVal deltaOffset As Long, ByVal datum As Byte, ByVal count As Long) As Long
			If deltaOffset < 0 OrElse deltaOffset > Me.m_Length Then
				Throw New ArgumentOutOfRangeException("offsetInDelta")
			End If
			If count < 0 Then
				Throw New ArgumentOutOfRangeException("count")
			End If

			' Equal bytes make every position in the run the same, so the run just grows.
			If datum = Me.m_Value Then
				Me.m_Length += count
			ElseIf deltaOffset = 0 Then
				Me.InsertFill(BxPositionReferencePoint.Before, datum, count)
			ElseIf deltaOffset = Me.m_Length Then
				Me.InsertFill(BxPositionReferencePoint.After, datum, count)
			Else
				Dim cnst As Long = Me.m_Length - deltaOffset
				Me.m_Length = deltaOffset
				If Me.IsTrailing Then
					Dim cn As New ConstantDelta(Me.FillByte, cnst, True)
					cn.InsertAfter(Me)
				Else
					Me.InsertFill(BxPositionReferencePoint.After, Me.m_Value, cnst)
				End If
				Me.InsertFill(BxPositionReferencePoint.After, datum, count)
			End If

			Return count
		End Function

		Public Overloads Overrides Function Read(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
			If buffer Is Nothing Then
				Throw New ArgumentNullException("buffer")
			End If
			If deltaOffset < 0 OrElse deltaOffset > Me.m_Length Then
				Throw New ArgumentOutOfRangeException("offsetInDelta")
			End If
			If offset < 0 OrElse offset > buffer.Length - 1 Then
				Throw New ArgumentOutOfRangeException("offset")
			End If
			If count < 0 OrElse count > buffer.Length - offset Then
				Throw New ArgumentOutOfRangeException("count")
			End If

			Dim readCount As Integer
			' Writes min(deltaOffset + count, Length) - deltaOffset fill bytes; Length 10,
			' deltaOffset 8, count 5 gives 2 here and asks the next delta for 3.
			For i As Long = deltaOffset To Math.Min(deltaOffset + count, Me.m_Length) - 1
				buffer(offset) = Me.m_Value

				readCount += 1
				offset += 1
			Next

			If readCount < count AndAlso Me.NextDelta IsNot Nothing Then
				readCount += Me.NextDelta.ReadChained(0, buffer, offset, count - readCount)
			End If

			Return readCount
		End Function

		Public Overloads Overrides ReadOnly Property RemainingCapacity() As Long
			Get
				Return 0
			End Get
		End Property
		Public Overrides Function Remove(ByVal deltaOffset As Long, ByVal count As Long) As Long
			If deltaOffset < 0 OrElse deltaOffset > Me.m_Length Then
				Throw New ArgumentOutOfRangeException("offsetInDelta")
			End If
			If count < 0 Then
				Throw New ArgumentOutOfRangeException("count", "sam says: a negatve count doen't makt any sense")
			End If

			'removes from me
			Dim rmv As Long = Math.Min(Me.m_Length - deltaOffset, count)
			Me.m_Length -= rmv

			' The excess goes on to the next delta, and this delta leaves the list only after
			' that, once its Length reaches 0.
			If rmv < count AndAlso Me.NextDelta IsNot Nothing Then
				rmv += Me.NextDelta.Remove(0, count - rmv)
			End If

			If Me.m_Length = 0 Then
				Me.RemoveMeFromList()
			End If

			Return rmv
		End Function

		Public Overrides Function Write(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
			If deltaOffset < 0 OrElse deltaOffset > Me.m_Length Then
				Throw New ArgumentOutOfRangeException("offsetInDelta")
			End If
			If buffer Is Nothing Then
				Throw New ArgumentNullException("buffer")
			End If
			If offset < 0 OrElse offset >= buffer.Length Then
				Throw New ArgumentOutOfRangeException("offset")
			End If
			If count < 0 OrElse offset + count > buffer.Length Then
				Throw New ArgumentOutOfRangeException("count")
			End If

			' The data is placed Before while this delta is still in the list; the Remove
			' afterwards may drop it.
			If deltaOffset = 0 Then
				Me.InsertBytes(BxPositionReferencePoint.Before, buffer, offset, count)
				Me.Remove(deltaOffset, count)
			ElseIf deltaOffset = Me.Length OrElse (deltaOffset + count) >= Me.m_Length Then
				Me.Remove(deltaOffset, count)
				Me.InsertBytes(BxPositionReferencePoint.After, buffer, offset, count)
			Else
				' Length 100, deltaOffset 30, count 20 gives a 30-byte head and a 50-byte tail;
				' the 20 overwritten bytes are dropped.
				Dim cnst As Long = Me.m_Length - deltaOffset - count
				Me.m_Length = deltaOffset

				If cnst > 0 Then
					If Me.IsTrailing Then
						Dim cn As New ConstantDelta(Me.FillByte, cnst, True)
						cn.InsertAfter(Me)
					Else
						Me.InsertFill(BxPositionReferencePoint.After, Me.m_Value, cnst)
					End If
				End If

				Me.InsertBytes(BxPositionReferencePoint.After, buffer, offset, count)
			End If

			Return count
		End Function

		Public Sub New(ByVal value As Byte, ByVal length As Long)
			If length < 0 Then
				Throw New ArgumentOutOfRangeException("length")
			End If
			Me.m_Value = value
			Me.m_Length = length
		End Sub

		Friend Sub New(ByVal value As Byte, ByVal length As Long, ByVal result As Boolean)
			If length < 0 Then
				Throw New ArgumentOutOfRangeException("aLength")
			End If
			Me.m_Value = value
			Me.m_Length = length
			Me.m_IsTrailing = result
		End Sub

		#Region "methods"

		Public Overrides Function GetDeltaString() As String
			Return String.Format("[{0} x Const]", Me.Length)
		End Function
		Public Overloads Overrides Function Insert(ByVal deltaOffset As Long, ByVal binaryFile As String) As Long
			If deltaOffset < 0 Then
				Throw New ArgumentOutOfRangeException("offsetInDelta")
			End If
			If binaryFile Is Nothing Then
				Throw New ArgumentNullException("aBinaryFilePath")
			End If
			If Not System.IO.File.Exists(binaryFile) Then
				Throw New System.IO.FileNotFoundException("FileEditDelta.Insert(binaryFile) failed.", "aBinaryFilePath")
			End If

			Dim file As Bridalio.[Shared].CALTAVEX.BxBinaryDocument = Bridalio.[Shared].CALTAVEX.BxFileIO.LoadFile(binaryFile, HexFileFormat.Auto)

			' Off offset 0 the run is split first. Returns the inserted length.
			Dim cnst As New DocumentDeltas.WrappedDocumentDelta(file, 0, file.Length, True)
			If deltaOffset = 0 Then
				cnst.InsertBefore(Me)
			Else
				Me.SplitAt(deltaOffset)
				cnst.InsertAfter(Me)
			End If

			Return cnst.Length
		End Function
		Public Overrides Function Clone(ByVal aDeltaIndex As Long, ByVal aLength As Long) As DeltaItems.Delta
			If aDeltaIndex < 0 OrElse aDeltaIndex > Me.Length Then
				Throw New ArgumentOutOfRangeException("aDeltaIndex")
			End If
			If aLength < 0 Then
				Throw New ArgumentOutOfRangeException("aLength")
			End If
			If aDeltaIndex + aLength > Me.Length Then
				Throw New ArgumentOutOfRangeException("aDeltaIndex")
			End If

			' Every position holds FillByte, so only aLength matters; IsTrailing is copied.
			Dim cnst As New ConstantDelta(Me.FillByte, aLength)
			cnst.m_IsTrailing = Me.IsTrailing
			Return cnst
		End Function

		#End Region
	End Class
End Namespace
