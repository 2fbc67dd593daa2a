Imports System.IO
Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX

Namespace FileDelta
	''' <summary>
	''' Represents a file edit delta
	''' </summary>
	Friend Class FileEditDelta
		Inherits Deltas.DeltaBase

		''' <summary>
		''' Backing file of this delta. Remove replaces it with a new file and deletes it when the
		''' delta becomes empty.
		''' </summary>
		Private FFile As FileInfo

		''' <summary>
		''' Specifies the maximum size of a delta file in bytes.
		''' </summary>
		Private Const MaxAllowedFileSize As Integer = 10485760

		''' <summary>
		''' Represents file edit deltas color
		''' </summary>
		Protected Overrides ReadOnly Property Backcolor() As System.Drawing.Color
			Get
				Return Color.Thistle
			End Get
		End Property

		''' <summary>
		''' File edit deltas ID
		''' </summary>
		Protected Overrides ReadOnly Property ID() As System.Char
			Get
				Return "F"c
			End Get
		End Property

		''' <summary>
		''' Retrieves the size of the file
		''' </summary>
		Public Overrides ReadOnly Property Length() As Long
			Get
				' FileInfo caches the size, and writes through streams do not update it. Refresh
				' before reading the length.
				FFile.Refresh()
				Return FFile.Length
			End Get
		End Property

		''' <summary>
		''' Returns the remaining capacity of the FileEditDelta in bytes.
		''' See <see cref="MaxAllowedFileSize" />
		''' </summary>
		Public Overrides ReadOnly Property RemainingCapacity() As Long
			Get
				' Can go negative if a constructor was given more than the limit. Callers only
				' test for > 0.
				Return MaxAllowedFileSize - Length
			End Get
		End Property

		''' <summary>
		''' Writes only what fits and returns that count; the caller must place the rest. Example:
		''' capacity 100, count 300 writes 100 and returns 100. When full, nothing is written and 0
		''' is returned.
		''' </summary>
		Public Overrides Function Append(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
			Dim RemainedBytesCount As Integer = 0
			Dim RemainingCapacity As Long = Me.RemainingCapacity
			If RemainingCapacity > 0L Then
				RemainedBytesCount = CInt(Math.Min(RemainingCapacity, count))
				Using fs As FileStream = FFile.Open(FileMode.Open, FileAccess.Write)
					fs.Seek(0, SeekOrigin.End)
					fs.Write(buffer, offset, RemainedBytesCount)
				End Using
			End If
			Return RemainedBytesCount
		End Function

		Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal count As Integer) As Integer
			Dim Length As Long
			Length = Me.Length
			If deltaOffset < 0 OrElse deltaOffset > Length Then
				Throw New ArgumentOutOfRangeException("deltaOffset")
			End If
			If buffer Is Nothing Then
				Throw New ArgumentNullException("buffer")
			End If
			If bufferOffset < 0 OrElse buffer.Length < bufferOffset Then
				Throw New ArgumentOutOfRangeException("bufferOffset")
			End If
			If count < 0 OrElse buffer.Length - bufferOffset < count Then
				Throw New ArgumentOutOfRangeException("count")
			End If
			' End is tested before start, so an empty delta (Length 0) appends to its own file
			' instead of going to TailDelta.
			If deltaOffset = Length Then
				count = InsertAtEnd(buffer, bufferOffset, count)
			ElseIf deltaOffset = 0 Then
				InsertAtStart(buffer, bufferOffset, count)
			Else
				InsertInMiddle(deltaOffset, buffer, bufferOffset, count)
			End If
			Return count
		End Function

		Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal b As Byte, ByVal count As Long) As Long
			Dim Length As Long
			Length = Me.Length
			If deltaOffset < 0 OrElse deltaOffset > Length Then
				Throw New ArgumentOutOfRangeException("offsetInDelta")
			End If
			If count < 0 Then
				Throw New ArgumentOutOfRangeException("count")
			End If
			' Here start is tested first, so on an empty delta the fill goes before this delta.
			If deltaOffset = 0L Then
				InsertFillBeside(BxPositionReferencePoint.Before, b, count)
			ElseIf deltaOffset = Length Then
				InsertFillBeside(BxPositionReferencePoint.After, b, count)
			Else
				' SplitAt moves bytes from deltaOffset onward into a delta after this one, so the
				' fill inserted after Me lands between the two halves.
				SplitAt(deltaOffset)
				With CreateFromFill(b, count)
					.InsertAfter(Me)
				End With
			End If
			Return count
		End Function

		Private Function InsertAtStart(ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal count As Integer) As Integer
			If TailDelta.RemainingCapacity > 0 Then
				TailDelta.Insert(TailDelta.Length, buffer, bufferOffset, count)
			Else
				With CreateFromBuffer(buffer, bufferOffset, count)
					.InsertBefore(Me)
				End With
			End If
			Return count
		End Function

		''' <summary>
		''' Overflow goes to HeadDelta at offset 0. Example: capacity 10, count 25 appends 10 here,
		''' passes 15 starting at bufferOffset + 10, and returns 25.
		''' </summary>
		Private Function InsertAtEnd(ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal count As Integer) As Integer
			Dim RemainingCapacity As Integer
			Dim count_new As Integer
			RemainingCapacity = CInt(Math.Max(0L, Me.RemainingCapacity))
			If count > RemainingCapacity Then
				count_new = count - RemainingCapacity
				count = RemainingCapacity
			End If
			If count > 0 Then
				Using os As FileStream = FFile.Open(FileMode.Append, FileAccess.Write)
					os.Write(buffer, bufferOffset, count)
				End Using
				' Keeps the cached length in step with the appended bytes.
				FFile.Refresh()
			End If
			If count_new > 0 Then
				HeadDelta.Insert(0, buffer, bufferOffset + count, count_new)
			End If
			Return count + count_new
		End Function

		''' <summary>
		''' deltaOffset must be strictly inside the data. Example: Length 10, offset 4 moves 6 bytes
		''' out and leaves 4. The tail is read before Remove shrinks the file.
		''' </summary>
		Private Sub SplitAt(ByVal deltaOffset As Long)
			Dim Buffer() As Byte
			Dim Length As Long
			Length = Me.Length
			If deltaOffset < 0 OrElse deltaOffset >= Length Then
				Throw New ArgumentOutOfRangeException("deltaOffset")
			End If
			Buffer = New Byte(CInt(Length - deltaOffset - 1)) {}
			Read(deltaOffset, Buffer, 0, Buffer.Length)
			Remove(deltaOffset, Buffer.Length)
			InsertBeside(BxPositionReferencePoint.After, Buffer, 0, Buffer.Length)
		End Sub

		Private Sub InsertInMiddle(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal count As Integer)
			SplitAt(deltaOffset)
			With CreateFromBuffer(buffer, bufferOffset, count)
				.InsertAfter(Me)
			End With
		End Sub

		Public Overrides Function Read(ByVal deltaoffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
			Dim Length As Long
			Dim l As Long
			Length = Me.Length
			If deltaoffset < 0 OrElse deltaoffset > Length Then
				Throw New ArgumentOutOfRangeException("deltaoffset")
			End If
			If buffer Is Nothing Then
				Throw New ArgumentNullException("buffer")
			End If
			If offset < 0 OrElse offset > buffer.Length Then
				Throw New ArgumentOutOfRangeException("offset")
			End If
			If count < 0 OrElse buffer.Length - offset < count Then
				Throw New ArgumentOutOfRangeException("count")
			End If
			' Only bytes up to the end of this file are read here. The rest comes from HeadDelta
			' starting at its offset 0.
			l = Math.Min(count, Length - deltaoffset)
			Using ms As FileStream = FFile.Open(FileMode.Open, FileAccess.Read, FileShare.Read)
				ms.Seek(deltaoffset, SeekOrigin.Begin)
				ms.Read(buffer, offset, CInt(l))
			End Using
			If count <> l Then
				l += HeadDelta.ReadBytes(0, buffer, CInt(offset + l), CInt(count - l))
			End If
			Return CInt(l)
		End Function

		''' <summary>
		''' Removes count elements sorted in list order starting at deltaOffset.
		''' </summary>
		''' <param name="deltaOffset">position in FileEditDelta (not in Document)</param>
		''' <param name="count">number of bytes to be deleted</param>
		''' <returns>number of removed bytes</returns>
		Public Overrides Function Remove(ByVal deltaOffset As Long, ByVal count As Long) As Long
			' Bytes past the end of this file are removed from HeadDelta. If the whole file is
			' covered, it is deleted and the delta unlinked, after forwarding.
			Dim removeMe As Boolean
			Dim Length As Long
			Dim l As Long
			Length = Me.Length
			' An empty delta removes nothing, not even from following deltas.
			If Length = 0 Then Return 0L
			l = Math.Min(count, Length - deltaOffset)
			If l = Length Then
				FFile.Delete()
				removeMe = True
			Else
				Dim TempDeltaFileName As String = Path.GetTempFileName()
				' Truncate works because GetTempFileName has already created an empty file.
				Using output As New FileStream(TempDeltaFileName, FileMode.Truncate, FileAccess.Write)
					Using input As FileStream = FFile.OpenRead()
						' Copies the kept prefix and then the kept suffix, skipping the l removed
						' bytes.
						For i As Long = 0 To deltaOffset - 1
							output.WriteByte(CByte(input.ReadByte()))
						Next
						input.Seek(deltaOffset + l, SeekOrigin.Begin)
						For i As Long = deltaOffset + l To CInt(input.Length) - 1
							output.WriteByte(CByte(input.ReadByte()))
						Next
					End Using
				End Using
				FFile.Delete()
				' The old file is deleted first, because File.Move fails when the destination
				' exists.
				System.IO.File.Move(TempDeltaFileName, FFile.FullName)
			End If
			' A new FileInfo makes Length reflect the replaced file.
			FFile = New FileInfo(FFile.FullName)
			count = count - l
			If count <> 0 Then
				l += HeadDelta.Remove(0, count)
			End If
			If removeMe Then RemoveMeFromList()
			Return l
		End Function

		''' <summary>
		''' Overwrites in place up to the end of this file. The remainder is written into HeadDelta
		''' starting at its offset 0.
		''' </summary>
		Public Overrides Function Write(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
			Dim Length As Long
			Dim l As Integer
			Length = Me.Length
			'determine amount of bytes to be overwritten
			l = CInt(Math.Min(count, Length - deltaOffset))
			Using ms As FileStream = FFile.Open(FileMode.Open, FileAccess.Write)
				ms.Seek(deltaOffset, SeekOrigin.Begin)
				ms.Write(buffer, offset, l)
			End Using
			If count <> l Then
				l += HeadDelta.Write(0, buffer, offset + l, count - l)
			End If
			Return l
		End Function

		''' <summary>
		''' Initializes a new instance of the FileEditDelta class.
		''' </summary>
		Friend Sub New(ByVal buffer() As Byte, ByVal offset As Integer, ByVal length As Integer)
			MyBase.New()
			' Opened with FileMode.Open, so the provider has to create the file. The length is not
			' capped at MaxAllowedFileSize.
			FFile = New FileInfo(BxTemporaryFileProvider.GetNewTemporaryFile())
			Using os As FileStream = FFile.Open(FileMode.Open, FileAccess.Write)
				os.Write(buffer, offset, length)
			End Using
			FFile.Refresh()

		End Sub

		''' <summary>
		''' Initializes a new instance of the FileEditDelta class.
		''' </summary>
		''' <param name="file">the file holding the data of this delta</param>
		Friend Sub New(ByVal file As String)
			MyBase.New()
			' Takes the given file as this delta's data. Later Remove calls replace or delete that
			' file.
			FFile = New FileInfo(file)
		End Sub

		''' <summary>
		''' Used to visualize FileEditDelta
		''' </summary>
		Public Overrides Function GetDeltaString() As String
			Return String.Format("[FileEdit {0} Byte(s)]", Length)
		End Function

		''' <summary>
		''' Inserts deltas of a binary file into this delta
		''' </summary>
		''' <param name="deltaOffset">position of edit</param>
		''' <param name="aBinaryFilePath">source file for inserting</param>
		''' <returns>number of inserted elements</returns>
		Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal aBinaryFilePath As String) As Long
			If deltaOffset < 0L Then
				Throw New ArgumentOutOfRangeException("offsetInDelta")
			End If
			If aBinaryFilePath Is Nothing Then
				Throw New ArgumentNullException("aBinaryFilePath")
			End If
			If Not File.Exists(aBinaryFilePath) Then
				Throw New IO.FileNotFoundException("FileEditDelta.Insert(binaryFile) failed.", "aBinaryFilePath")
			End If
			' The format is detected automatically, and the whole loaded document becomes one
			' DocumentDelta.
			Dim doc As BxBinaryDocument = BxFileIO.LoadFile(aBinaryFilePath, HexFileFormat.Auto)
			Dim d As New DocumentDeltas.WrappedDocumentDelta(doc, 0, doc.Length, True)
			If deltaOffset = 0L Then
				d.InsertBefore(Me)
			ElseIf deltaOffset = Me.Length Then
				d.InsertAfter(Me)
			Else
				SplitAt(deltaOffset)
				d.InsertAfter(Me)
			End If
			Return d.Length
		End Function

		Public Overrides Function Clone(ByVal aDeltaIndex As Long, ByVal aLength As Long) As DeltaItems.Delta
			' Throws if fewer than aLength bytes are copied into the new temporary file.
			Dim tmp As String = BxTemporaryFileProvider.GetNewTemporaryFile()
			'copy the desired contents of this file to the tmp-file
			If BxFileIO.CopyFile(Me.FFile.FullName, aDeltaIndex, tmp, 0L, aLength) <> aLength Then
				Throw New IOException("Unable to clone FileEditDelta")
			End If
			'return a new file edit delta
			Return New FileEditDelta(tmp)
		End Function

	End Class
End Namespace
