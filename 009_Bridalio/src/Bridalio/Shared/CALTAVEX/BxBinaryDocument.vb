Imports System.ComponentModel

Namespace Bridalio.Shared.CALTAVEX
<DesignTimeVisible(True)>
Public Class BxBinaryDocument
	Implements IDisposable

#Region "Constructors"

	Public Sub New()
		Init()
		Me.FileInformation = Nothing
		' The chain is circular. The sentinel is both head and tail, so an empty document is a
		' sentinel pointing to itself.
		Me.PointerToSentinel = New BxBinaryDocumentSentinelDelta()

		InitializeComponent()
	End Sub

	Public Sub New(fileName As String)
		Init()

		InitializeComponent()
		If fileName Is Nothing Then
			Throw New ArgumentNullException("filename")
		End If
		If IO.File.Exists(fileName) = False Then
			Throw New IO.FileNotFoundException("BxBinaryDocument: constructor is unable to find the document file.", fileName)
		End If

		FileInformation = New IO.FileInfo(fileName)
		PointerToSentinel = New BxBinaryDocumentSentinelDelta()
		' An empty file adds no delta, and the document starts with length 0.
		If FileInformation.Length = 0 Then
			Exit Sub
		End If
		Dim docDelta As BxBinaryDocumentDelta
		' Files up to 20 MB (20,971,520 bytes) go into a memory delta. Larger files are read from
		' disk through a file delta.
		If FileInformation.Length <= 1024 * 1024 * 20 Then
			docDelta = New BxBinaryDocumentOriginalFileDeltaMemory(fileName)
		Else
			docDelta = New BxBinaryDocumentOriginalFileDelta(fileName)
		End If
		docDelta.InsertAfter(PointerToSentinel)
	End Sub

	Public Sub New(innerDocument As BxBinaryDocument)
		Init()

		InitializeComponent()

		If innerDocument Is Nothing Then
			Throw New ArgumentNullException("innerDocument")
		End If
		If innerDocument.FileInformation IsNot Nothing Then
			FileInformation = New IO.FileInfo(innerDocument.FileInformation.FullName)
		End If
		PointerToSentinel = New BxBinaryDocumentSentinelDelta()
		' The whole inner document becomes one delta. Reads go through to it, and its
		' FileInformation is copied so Save targets the same path.
		Dim newInnerDelta As New BxBinaryDocumentWrappedDocumentDelta(innerDocument, 0, innerDocument.Length, False)
		newInnerDelta.InsertAfter(PointerToSentinel)
	End Sub

#End Region

#Region "Declaration"

	Private Const CountOfMegabyteForMemoryEdit As Integer = 64

	Public Event SaveBinaryProgressChanged As EventHandler(Of ProgressChangedEventArgs)
	Public Event SaveBinaryCompleted As EventHandler(Of RunWorkerCompletedEventArgs)

	Public Event SaveIntelHexProgressChanged As EventHandler(Of ProgressChangedEventArgs)
	Public Event SaveIntelHexCompleted As EventHandler(Of RunWorkerCompletedEventArgs)

	Private _seekPosition As Long

	Private WithEvents _saveBinaryBackgroundWorker As BackgroundWorker
	Private WithEvents _saveIntelHexBackgroundWorker As BackgroundWorker

#End Region

#Region "Properties"

	Private Property PointerToSentinel As BxBinaryDocumentSentinelDelta
	<System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public Property FillValue() As Byte

	Private _fileInformation As IO.FileInfo
	Public Property FileInformation As IO.FileInfo
		Get
			Return _fileInformation
		End Get
		Private Set(value As IO.FileInfo)
			_fileInformation = value
		End Set
	End Property

	Public ReadOnly Property IsReadonly As Boolean
		Get
			' A document without a file is never read-only.
			Return Me.FileInformation IsNot Nothing AndAlso Me.FileInformation.IsReadOnly
		End Get
	End Property

	Public ReadOnly Property IsEndOfFile As Boolean
		Get
			Return _seekPosition = Length
		End Get
	End Property

	Public ReadOnly Property Length As Long
		Get
			' The length is summed over the whole chain on every call, so loops that query it
			' repeatedly walk the chain each time.
			Dim output As Long = 0
			Dim delta As BxBinaryDocumentDelta = PointerToSentinel.NextDelta
			Do Until delta Is PointerToSentinel
				output += delta.Length
				delta = delta.NextDelta
			Loop
			Return output
		End Get
	End Property

	Public Property Position As Long
		Get
			Return _seekPosition
		End Get
		Set(value As Long)
			Me.Seek(value, IO.SeekOrigin.Begin)
		End Set
	End Property

	Public ReadOnly Property FileName As String
		Get
			If Me.FileInformation Is Nothing Then
				Return ""
			Else
				Return Me.FileInformation.FullName
			End If
		End Get
	End Property

	''' <summary>
	''' The sentinel is exposed for walking: start at Next and stop at IsSentinel.
	''' </summary>
	Public ReadOnly Property DeltaList As IBxBinaryDocumentMetaInfoDelta
		Get
			Return PointerToSentinel
		End Get
	End Property

#End Region

#Region "Public Methods"

	Public Sub CancelChanges()
		ClearGetDeltaCache()
		PointerToSentinel = New BxBinaryDocumentSentinelDelta()

		If FileInformation IsNot Nothing Then
			If FileInformation.Length > 0 Then
				Dim docDelta As BxBinaryDocumentDelta
				' This path uses a 64 MB limit (67,108,864 bytes) for the memory delta. On a
				' single-delta chain, InsertBefore on the sentinel gives the same chain as
				' InsertAfter.
				If FileInformation.Length <= 1024 * 1024 * CountOfMegabyteForMemoryEdit Then
					docDelta = New BxBinaryDocumentOriginalFileDeltaMemory(FileInformation.FullName)
				Else
					docDelta = New BxBinaryDocumentOriginalFileDelta(FileInformation.FullName)
				End If
				docDelta.InsertBefore(PointerToSentinel)
			End If
		End If

		_seekPosition = 0
	End Sub

	Public Sub Insert(array As Byte(), offset As Integer, count As Integer)
		ClearGetDeltaCache()
		If array Is Nothing Then
			Throw New ArgumentNullException("array")
		End If
		If offset < 0 OrElse array.Length < offset Then
			Throw New ArgumentOutOfRangeException("offset")
		End If
		If count < 0 OrElse (array.Length - offset) < count Then
			Throw New ArgumentOutOfRangeException("count")
		End If

		Dim offsetInDelta As Long = _seekPosition
		Dim workingDelta As BxBinaryDocumentDelta = GetDelta(offsetInDelta)
		Dim inserted As Integer = workingDelta.Insert(offsetInDelta, array, offset, count)
		' The position advances by what the delta reports inserted, not by count.
		_seekPosition += inserted
	End Sub

	Public Sub Insert(value As Byte, count As Long)
		ClearGetDeltaCache()
		If count < 0 Then
			Throw New ArgumentOutOfRangeException("count")
		End If
		If count = 0 Then Exit Sub

		Dim offsetInDelta As Long = _seekPosition
		Dim workingDelta As BxBinaryDocumentDelta = GetDelta(offsetInDelta)
		workingDelta.Insert(offsetInDelta, value, count)
		_seekPosition += count
	End Sub

	Public Sub InsertDocument(aFile As String)
		If aFile Is Nothing Then
			Throw New ArgumentNullException(aFile)
		ElseIf IO.File.Exists(aFile) = False Then
			Throw New IO.FileNotFoundException("file not found", aFile)
		End If

		Dim position As Long = _seekPosition
		Dim workingDelta As BxBinaryDocumentDelta = GetDelta(position)
		_seekPosition += workingDelta.Insert(position, aFile)
	End Sub

	Public Sub WriteDocument(aFile As String)
		If aFile Is Nothing Then
			Throw New ArgumentNullException(aFile)
		ElseIf IO.File.Exists(aFile) = False Then
			Throw New IO.FileNotFoundException("file not found", aFile)
		End If

		Dim removeCount As Long
		Dim fileFormat As HexFileFormat = BxFileFormatDetection.GetHexFileFormat(aFile)

		Select Case fileFormat
			Case HexFileFormat.Binary
				Dim fileInfo As New System.IO.FileInfo(aFile)
				removeCount = fileInfo.Length
			Case HexFileFormat.Intel
				' Intel HEX input overwrites at the current position, record by record.
				' Constant-fill deltas are only stepped over, so the existing bytes in the gaps
				' stay unchanged.
				Using doc As BxBinaryDocument = BxInOutIntelHex.LoadIntelHexFile(aFile, 0, Nothing, -1)
					Dim offSet As Long = Me.Position
					Dim currentDelta As IBxBinaryDocumentMetaInfoDelta = doc.DeltaList.Next
					Dim currentOffset As Long = 0
					Do Until currentDelta.IsSentinel

						If TypeOf currentDelta Is BxBinaryDocumentConstEditDelta Then
							currentOffset += DirectCast(currentDelta, BxBinaryDocumentConstEditDelta).Length
						ElseIf TypeOf currentDelta Is BxBinaryDocumentDelta Then
							Dim data As BxBinaryDocumentEditDelta = currentDelta
							Dim buffer((data.Length - 1)) As Byte
							data.Read(0, buffer, 0, buffer.Length)
							Me.Seek(offSet + currentOffset, IO.SeekOrigin.Begin)
							Me.Write(buffer, 0, buffer.Length)
							currentOffset += data.Length
						Else
							Throw New NotSupportedException("unexpected delta type detected in write file")
						End If

						currentDelta = currentDelta.Next
					Loop

				End Using
				Exit Sub
			Case Else
				Using doc As BxBinaryDocument = BxFileIO.LoadFile(aFile, fileFormat)
					removeCount = doc.Length
				End Using
		End Select

		' For every other format, as many bytes as the file decodes to are removed, and the file
		' is inserted in their place.
		Me.Remove(removeCount)
		Me.InsertDocument(aFile)
	End Sub

	Public Sub CancelSaveIntelHexAsync()
		If _saveIntelHexBackgroundWorker.IsBusy AndAlso _saveIntelHexBackgroundWorker.CancellationPending = False Then
			_saveIntelHexBackgroundWorker.CancelAsync()
		End If
	End Sub

	''' <summary>
	''' The return value is the modification state at the given position. seekPosition comes back
	''' moved across the following deltas that share that state.
	''' </summary>
	Public Function IsModified(ByRef seekPosition As Long) As Boolean
		If seekPosition < 0 Then
			Throw New ArgumentOutOfRangeException("seekPosition")
		End If

		Dim newPositionInFile As Long = seekPosition
		Dim offsetInDelta As Long = seekPosition
		Dim workingDelta As BxBinaryDocumentDelta = GetDelta(offsetInDelta)
		newPositionInFile -= offsetInDelta
		Dim output As Boolean = workingDelta.IsModified
		Do Until workingDelta Is PointerToSentinel OrElse output <> workingDelta.IsModified
			newPositionInFile += Math.Max(workingDelta.Length - 1, 0)
			workingDelta = workingDelta.NextDelta
		Loop
		seekPosition = newPositionInFile
		Return output
	End Function

	Public Function Read(array As Byte(), offset As Integer, count As Integer) As Integer
		If array Is Nothing Then
			Throw New ArgumentNullException("array")
		End If
		If offset < 0 OrElse offset > array.Length Then
			Throw New ArgumentOutOfRangeException("offset")
		End If
		If count < 0 OrElse (array.Length - offset) < count Then
			Throw New ArgumentOutOfRangeException("count")
		End If

		Dim readed As Integer
		If count > 0 Then

			Dim offsetInDelta As Long = _seekPosition
			Dim workingDelta As BxBinaryDocumentDelta = GetDelta(offsetInDelta)
			readed = workingDelta.Read(offsetInDelta, array, offset, count)
			_seekPosition += readed
		End If
		Return readed
	End Function

	Public Function ReadAll() As Byte()
		' The limit is Integer.MaxValue because the result is a single array. An empty document
		' returns an empty array.
		If Length > Integer.MaxValue Then
			Throw New NotSupportedException("Die Methode ReadAll() unterstützt nur Dokumente bis " & Integer.MaxValue & " Bytes. Das aktuelle Dokument ist aber zu groß für ein direktes auslesen.")
		End If

		' The caller's position is restored afterwards.
		Dim oldPosition As Long = _seekPosition
		Position = 0
		Dim o(Length - 1) As Byte
		Read(o, 0, o.Length)
		Position = oldPosition
		Return o
	End Function

	Public Function Remove(count As Long) As Long
		ClearGetDeltaCache()
		If count < 0 Then
			Throw New ArgumentOutOfRangeException("count")
		End If

		Dim offsetInDelta As Long = _seekPosition
		Dim workingDelta As BxBinaryDocumentDelta = Me.GetDelta(offsetInDelta)
		Dim removed As Long = workingDelta.Remove(offsetInDelta, count)
		' Remove leaves the position unchanged. Removing more than requested means the chain is
		' inconsistent.
		If removed > count Then
			Throw New NotSupportedException("internal error occured")
		End If
		Return removed
	End Function

	Public Sub Save()
		If FileInformation IsNot Nothing Then
			SaveAs(FileInformation.FullName)
		Else
			Throw New NotSupportedException("BinaryDocument can't save without an fileInformation. Please use SaveAs")
		End If
	End Sub

	Public Sub SaveAsBinaryAsync(path As String)
		Dim applicationPath As String = Application.StartupPath
		' Paths under the application folder are refused, and completion is raised with a False
		' result without starting a worker.
		If path.StartsWith(applicationPath) Then
			MsgBox("Saving in Application Path not allowed!", MsgBoxStyle.Information, "File Save Error")
			RaiseEvent SaveBinaryCompleted(Me, New RunWorkerCompletedEventArgs(False, Nothing, False))
		Else
			If Not BxFileInfo.IsWriteable(path, True) Then
				RaiseEvent SaveBinaryCompleted(Me, New RunWorkerCompletedEventArgs(False, Nothing, False))
			Else
				' A new worker is created per call, so several binary saves can run at once.
				_saveBinaryBackgroundWorker = New System.ComponentModel.BackgroundWorker
				_saveBinaryBackgroundWorker.WorkerReportsProgress = True
				_saveBinaryBackgroundWorker.WorkerSupportsCancellation = True
				Dim asyncSaveParams As New AsyncSaveParams
				asyncSaveParams.Doc = Me
				asyncSaveParams.Filename = path
				_saveBinaryBackgroundWorker.RunWorkerAsync(asyncSaveParams)
			End If
		End If
	End Sub

	Public Sub SaveAsIntelHexAsync(aFilename As String)
		If Not BxFileInfo.IsWriteable(aFilename, True) Then
			RaiseEvent SaveIntelHexCompleted(Me, New RunWorkerCompletedEventArgs(False, Nothing, False))
		Else
			' This worker is shared by all calls. Starting it while it is busy throws
			' InvalidOperationException.
			_saveIntelHexBackgroundWorker.RunWorkerAsync(aFilename)
		End If
	End Sub

	Public Sub SaveAs(path As String)
		If String.IsNullOrEmpty(path) Then
			Throw New ArgumentNullException("path")
		End If
		If IsReadonly Then
			Throw New NotSupportedException("Document is readonly.")
		End If
		' An unwritable target returns silently. Exceptions from the save are shown in a message
		' box and not rethrown.
		If Not BxFileInfo.IsWriteable(path, True) Then
			Exit Sub
		End If

		Try
			Dim upList As New List(Of KeyValuePair(Of Long, BxBinaryDocumentOriginalFileDelta))
			Dim downList As New List(Of KeyValuePair(Of Long, BxBinaryDocumentOriginalFileDelta))
			Dim otherList As New List(Of KeyValuePair(Of Long, BxBinaryDocumentDelta))

			Dim currentAddress As Long = 0
			Dim sentinel As BxBinaryDocumentSentinelDelta
			Dim delta As BxBinaryDocumentDelta
			If TypeOf PointerToSentinel IsNot BxBinaryDocumentSentinelDelta Then
				Throw New NotSupportedException("Die Deltaliste ist inkonsistent.")
			Else
				sentinel = PointerToSentinel
				delta = sentinel.NextDelta
				Do Until delta Is PointerToSentinel
					Dim original As BxBinaryDocumentOriginalFileDelta = TryCast(delta, BxBinaryDocumentOriginalFileDelta)
					If original IsNot Nothing Then
						If original.OffsetInFile < currentAddress Then
							upList.Add(New KeyValuePair(Of Long, BxBinaryDocumentOriginalFileDelta)(currentAddress, original))
						ElseIf original.OffsetInFile >= currentAddress Then
							downList.Add(New KeyValuePair(Of Long, BxBinaryDocumentOriginalFileDelta)(currentAddress, original))
						End If
					Else
						otherList.Add(New KeyValuePair(Of Long, BxBinaryDocumentDelta)(currentAddress, delta))
					End If

					currentAddress += delta.Length
					delta = delta.NextDelta
				Loop
			End If

			' OpenOrCreate keeps an existing target's bytes until they are overwritten. The final
			' SetLength cuts any tail beyond the document length.
			Using saveStream As New IO.FileStream(path, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite, 4096)
				If downList.Count > 0 OrElse upList.Count > 0 Then

					Dim filename As String = FileInformation.FullName
					' Saving to a new file copies every original region. Saving over the source
					' skips a region already at its own offset, because its bytes are already in
					' place.
					Dim createNewFile As Boolean = Not String.Equals(IO.Path.GetFullPath(path), filename, StringComparison.OrdinalIgnoreCase)
					Using copyStream As New IO.FileStream(filename, IO.FileMode.Open, IO.FileAccess.ReadWrite, System.IO.FileShare.ReadWrite, 4096)
						' The target is grown before any copying, so seeks and writes beyond its
						' old end land inside the file. The SetLength after the loops trims it
						' when the document got shorter.
						If Me.Length > saveStream.Length Then
							saveStream.SetLength(Me.Length)
						End If

						'down copy
						For index As Integer = upList.Count - 1 To 0 Step -1
							Dim entry As KeyValuePair(Of Long, BxBinaryDocumentOriginalFileDelta) = upList(index)
							saveStream.Seek(entry.Key, IO.SeekOrigin.Begin)
							Dim buffer(10 * 1024 * 1024 - 1) As Byte
							Dim remaining As Long = entry.Value.Length
							Dim readed As Long = 0
							Dim addressInFile As Long = entry.Value.OffsetInFile
							Dim addressInDoc As Long = entry.Key
							If addressInFile <> addressInDoc Then
								' The region moves up over its own later bytes, so it is copied from
								' its end: each chunk is read before the chunk below it is written.
								Do Until remaining <= 0
									readed = Math.Min(buffer.Length, remaining)
									copyStream.Seek(addressInFile + remaining - readed, IO.SeekOrigin.Begin)
									saveStream.Seek(addressInDoc + remaining - readed, IO.SeekOrigin.Begin)
									readed = copyStream.Read(buffer, 0, CInt(readed))
									saveStream.Write(buffer, 0, CInt(readed))
									remaining -= readed
								Loop
								If readed = 0 AndAlso remaining > 0 Then
									Throw New NotSupportedException("internal error")
								End If
							End If
						Next

						'up copy
						For index As Integer = 0 To downList.Count - 1
							Dim entry As KeyValuePair(Of Long, BxBinaryDocumentOriginalFileDelta) = downList(index)
							saveStream.Seek(entry.Key, IO.SeekOrigin.Begin)
							Dim buffer(4 * 1024 - 1) As Byte
							Dim remaining As Long = entry.Value.Length
							Dim readed As Long = 0
							Dim addressInFile As Long = entry.Value.OffsetInFile
							Dim addressInDoc As Long = entry.Key
							If addressInFile <> addressInDoc OrElse createNewFile Then
								Do Until remaining <= 0
									copyStream.Seek(addressInFile, IO.SeekOrigin.Begin)
									readed = copyStream.Read(buffer, 0, CInt(Math.Min(buffer.Length, remaining)))
									saveStream.Seek(addressInDoc, IO.SeekOrigin.Begin)
									saveStream.Write(buffer, 0, CInt(readed))
									remaining -= readed
									addressInFile += readed
									addressInDoc += readed
									If readed = 0 AndAlso remaining > 0 Then
										Throw New NotSupportedException("internal error")
									End If
								Loop
							End If
						Next
					End Using
				End If


				' Edited deltas are written only after every original region has been moved,
				' because their target ranges may still hold original bytes that had to be read
				' first.
				For index As Integer = 0 To otherList.Count - 1
					Dim entry As KeyValuePair(Of Long, BxBinaryDocumentDelta) = otherList(index)
					saveStream.Seek(entry.Key, System.IO.SeekOrigin.Begin)
					Dim buffer(4096 - 1) As Byte
					Dim remaining As Long = entry.Value.Length
					Dim readed As Long
					Dim addressInDelta As Long = 0
					Dim addressInDoc As Long = entry.Key
					Do Until remaining <= 0
						readed = entry.Value.Read(addressInDelta, buffer, 0, CInt(Math.Min(buffer.Length, remaining)))
						saveStream.Seek(addressInDoc, System.IO.SeekOrigin.Begin)
						saveStream.Write(buffer, 0, CInt(readed))
						remaining -= readed
						addressInDelta += readed
						addressInDoc += readed
						If readed = 0 AndAlso remaining > 0 Then
							Throw New NotSupportedException("internal error")
						End If
					Loop
				Next
				saveStream.SetLength(Length)
				saveStream.Flush()
				saveStream.Close()
			End Using
			Dim description As String = IO.Path.GetFullPath(path)

			FileInformation = New IO.FileInfo(description)
			If (String.Equals(FileInformation.FullName, description, StringComparison.InvariantCultureIgnoreCase)) Then
				' The chain is rebuilt from the file just written, so the document now mirrors
				' that file, has no pending changes and is at position 0.
				CancelChanges()
			End If
		Catch ex As Exception
			MsgBox(ex.Message)
		End Try
	End Sub

	Public Function Seek(offset As Long, origin As IO.SeekOrigin) As Long
		Dim docLength As Long = Length

		Select Case origin
			Case IO.SeekOrigin.Begin
				_seekPosition = offset
			Case IO.SeekOrigin.Current
				_seekPosition += offset
			Case IO.SeekOrigin.End
				_seekPosition = docLength + offset
		End Select

		'Wenn ausserhalb einer Binary Position geseekt wird, so wird das file auf die entsprechende länge
		'mit dem FillValue aufgefüllt.
		If _seekPosition > docLength Then
			Dim savedPosition As Long = _seekPosition
			_seekPosition = docLength
			Dim difference As Long = savedPosition - docLength
			Dim additionalConstEditDelta As New BxBinaryDocumentConstEditDelta(Me.FillValue, difference, True)
			additionalConstEditDelta.InsertBefore(PointerToSentinel)
			docLength = Length
			_seekPosition = savedPosition
		End If

		' Negative targets are clamped to 0. A seek never fails.
		_seekPosition = Math.Max(0, Math.Min(docLength, _seekPosition))
		Return _seekPosition
	End Function

	Public Sub Write(array As Byte(), offset As Integer, count As Integer)
		ClearGetDeltaCache()
		If array Is Nothing Then
			Throw New ArgumentNullException("array")
		End If
		If offset < 0 OrElse array.Length < offset Then
			Throw New ArgumentOutOfRangeException("offset")
		End If
		If count < 0 Then
			Throw New ArgumentOutOfRangeException("count")
		End If
		If count = 0 Then
			Exit Sub
		End If

		Dim offsetInDelta As Long = _seekPosition

		Dim workingDelta As BxBinaryDocumentDelta = GetDelta(offsetInDelta)
		Dim workingDeltaTypeName As String = workingDelta.[GetType]().Name
		' A short write is reported in a message box, not thrown, and the position advances only
		' by the bytes actually written.
		Dim written As Integer = workingDelta.Write(offsetInDelta, array, offset, count)
		_seekPosition += written
		If written <> count Then
			MsgBox(
				String.Format(
					"IO error in BinaryDocument: should write {0} bytes through Write(ByVal array As Byte(), ByVal offset As Integer, ByVal count As Integer) Method, but truely {1} byte(s) are written by a delta of type ""{2}""",
					count, written, workingDeltaTypeName), MsgBoxStyle.Critical, My.Application.Info.ProductName)
		End If
	End Sub

	Public Sub Write(aText As String, aEncoding As System.Text.Encoding)
		Dim byteArray As Byte() = aEncoding.GetBytes(aText)
		Write(byteArray, 0, byteArray.Length)
	End Sub

	Public Sub Write(aText As String)
		' Encoding.Default is the system ANSI code page on .NET Framework, so the bytes depend on
		' the machine's settings.
		Write(aText, System.Text.Encoding.Default)
	End Sub

	Public Sub Write(value As Byte, count As Long)
		ClearGetDeltaCache()
		If count < 0 Then
			Throw New ArgumentOutOfRangeException("count")
		End If
		If count = 0 Then
			Exit Sub
		End If

		Dim savedSeekPosition As Long = _seekPosition

		'Remove
		Dim offsetInDelta As Long = _seekPosition

		Dim workingDelta As BxBinaryDocumentDelta = GetDelta(offsetInDelta)
		workingDelta.Remove(offsetInDelta, count)

		'Insert
		offsetInDelta = savedSeekPosition
		workingDelta = GetDelta(offsetInDelta)
		_seekPosition += workingDelta.Insert(offsetInDelta, value, count)
	End Sub

#End Region

#Region "Private Methods"

	Private Sub Init()
		_fillValue = BxFileIO.ValueForUndefinedBytes
	End Sub

#Region "Performance Improvement"

	Private _cachedLastOffset As Long
	Private _cachedLastDelta As BxBinaryDocumentDelta
	Private _cachedLastDeltaIndex As Long

	Private Sub ClearGetDeltaCache()
		_cachedLastDelta = Nothing
	End Sub

#End Region

	''' <summary>
	''' The offset is passed ByRef and comes back relative to the returned delta. For deltas of
	''' length 10 and 5, offset 12 returns the second delta with offset 2. An offset at or past the
	''' end returns the sentinel with the remainder, and only that case fills the cache.
	''' </summary>
	Private Function GetDelta(ByRef offset As Long) As BxBinaryDocumentDelta
		' The cache is dropped by every method that changes the chain, because the cached delta
		' and index are only valid for an unchanged chain.
		If _cachedLastDelta IsNot Nothing AndAlso offset > _cachedLastOffset Then
			Dim availableInDelta = _cachedLastDelta.Length - _cachedLastDeltaIndex
			Dim toEdit = offset - (_cachedLastOffset + _cachedLastDeltaIndex)
			If toEdit < availableInDelta Then
				offset = _cachedLastDeltaIndex + toEdit
				Return _cachedLastDelta
			Else
				ClearGetDeltaCache()
			End If
		End If
		_cachedLastOffset = offset

		If offset < 0 Then
			Throw New ArgumentOutOfRangeException("offset")
		End If
		Dim currentDelta As BxBinaryDocumentDelta = PointerToSentinel.NextDelta
		Dim docLen As Long
		Do Until currentDelta Is PointerToSentinel
			docLen = currentDelta.Length
			If offset < docLen Then
				Return currentDelta
			End If
			offset -= currentDelta.Length
			currentDelta = currentDelta.NextDelta
		Loop

		_cachedLastDelta = currentDelta
		_cachedLastDeltaIndex = offset

		Return currentDelta
	End Function

	Public Function GetDeltaList() As String
		Dim result As New System.Text.StringBuilder

		Dim delta As BxBinaryDocumentDelta = PointerToSentinel.NextDelta
		Do Until delta Is PointerToSentinel
			result.Append("->" & delta.GetDeltaString())
			delta = delta.NextDelta
		Loop
		' The sentinel is appended last, so the string always ends with its entry.
		result.Append("->" & delta.GetDeltaString())

		Return result.ToString
	End Function


	Public Function PrintFile() As String
		Dim result As New System.Text.StringBuilder
		Dim position As Long = Me.Position

		If Me.Length > 0 Then
			' The array size is cast to Integer, so this works only for documents that fit in one
			' array. The format is ":XX" per byte.
			Dim array((CInt(Me.Length) - 1)) As Byte
			Me.Seek(0, IO.SeekOrigin.Begin)
			Me.Read(array, 0, CInt(Me.Length))

			For Each value As Byte In array
				result.Append(String.Format(":{0:X2}", value))
			Next
		End If

		Me.Seek(position, IO.SeekOrigin.Begin)
		Return result.ToString
	End Function

#Region "SaveAs Async"

	Private Class AsyncSaveParams
		Public Doc As BxBinaryDocument
		Public Filename As String
	End Class

	Private Class AddressOriginalDeltaEntry
		Private ReadOnly _address As Long
		Private ReadOnly _delta As BxBinaryDocumentOriginalFileDelta

		Public ReadOnly Property Address As Long
			Get
				Return _address
			End Get
		End Property

		Public ReadOnly Property Delta As BxBinaryDocumentOriginalFileDelta
			Get
				Return _delta
			End Get
		End Property

		Public Sub New(address As Long, delta As BxBinaryDocumentOriginalFileDelta)
			_address = address
			_delta = delta
		End Sub
	End Class

	Private Class OriginalDeltaSaveList
		Inherits List(Of AddressOriginalDeltaEntry)

		Public Overloads Sub Add(address As Long, delta As BxBinaryDocumentOriginalFileDelta)
			MyBase.Add(New AddressOriginalDeltaEntry(address, delta))
		End Sub
	End Class

	Private Class AddressDeltaEntry
		Private ReadOnly _address As Long
		Private ReadOnly _delta As BxBinaryDocumentDelta

		Public ReadOnly Property Address As Long
			Get
				Return _address
			End Get
		End Property

		Public ReadOnly Property Delta As BxBinaryDocumentDelta
			Get
				Return _delta
			End Get
		End Property

		Public Sub New(address As Long, delta As BxBinaryDocumentDelta)
			_address = address
			_delta = delta
		End Sub
	End Class

	Private Class AddressDeltaSaveList
		Inherits List(Of AddressDeltaEntry)

		Public Overloads Sub Add(address As Long, delta As BxBinaryDocumentDelta)
			MyBase.Add(New AddressDeltaEntry(address, delta))
		End Sub
	End Class

	Private Class BinarySaveDeltaList
		Private ReadOnly _upList As New OriginalDeltaSaveList()
		Private ReadOnly _downList As New OriginalDeltaSaveList()
		Private ReadOnly _otherList As New AddressDeltaSaveList()

		Public ReadOnly Property Ups As OriginalDeltaSaveList
			Get
				Return _upList
			End Get
		End Property

		Public ReadOnly Property Downs As OriginalDeltaSaveList
			Get
				Return _downList
			End Get
		End Property

		Public ReadOnly Property Others As AddressDeltaSaveList
			Get
				Return _otherList
			End Get
		End Property

		Public Function ContainsOriginalDeltas() As Boolean
			Return Ups.Count > 0 OrElse Downs.Count > 0
		End Function

		''' <summary>
		''' The total is the progress denominator. Ups are always counted because their file offset
		''' is below their document address, so they are always copied.
		''' </summary>
		Public Function CalculateTotalCount(createNewFile As Boolean) As Long
			Dim output As Long = 0

			Dim currentDeltaLength As Long

			For Each entry In _upList
				currentDeltaLength = entry.Delta.Length
				output += currentDeltaLength
			Next

			For Each entry In _downList
				currentDeltaLength = entry.Delta.Length
				If createNewFile OrElse entry.Delta.OffsetInFile <> entry.Address Then
					output += currentDeltaLength
				End If
			Next

			For Each entry In _otherList
				currentDeltaLength = entry.Delta.Length
				output += currentDeltaLength
			Next

			Return output
		End Function

		''' <summary>
		''' Constructor for initialazing the required listings needed to save a file.
		''' Splitting up the delta list in 2 categories ups and downs. 
		''' Ups: changed delta where the address in the document is higher than the 
		'''      address in the original file. (Can't override them directly, because
		'''      of the risk to override the original source while reading in the 
		'''      original source). 
		''' Downs: changed delta where the address in the document is less or equal 
		'''       than the address in the original file. (Can override them directly,
		'''       when saving to the original file because no input source will be 
		'''       overridden)
		''' </summary>
		''' <param name="sentinalDelta">For efficiency reason you need to pass the sentinal delta</param>
		Public Sub New(sentinalDelta As BxBinaryDocumentSentinelDelta)
			Dim delta As BxBinaryDocumentDelta = sentinalDelta.NextDelta
			Dim currentAddress As Long = 0
			Dim original As BxBinaryDocumentOriginalFileDelta
			Do Until delta Is sentinalDelta
				original = TryCast(delta, BxBinaryDocumentOriginalFileDelta)
				If original IsNot Nothing Then
					If original.OffsetInFile < currentAddress Then
						_upList.Add(currentAddress, original)
					ElseIf original.OffsetInFile >= currentAddress Then
						_downList.Add(currentAddress, original)
					End If
				Else
					_otherList.Add(currentAddress, delta)
				End If

				currentAddress += delta.Length
				delta = delta.NextDelta
			Loop
		End Sub
	End Class

	Private Shared Sub SaveBinaryBackgroundWorker_DoWork(
		sender As Object,
		e As DoWorkEventArgs) _
		Handles _saveBinaryBackgroundWorker.DoWork

		Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
		Dim args As AsyncSaveParams = CType(e.Argument, AsyncSaveParams)
		' The result starts as False so any exception caught below completes the worker with
		' False.
		e.Result = False

		Try
			If String.IsNullOrEmpty(args.Filename) Then
				Throw New InvalidOperationException("path must not be null")
			End If

			' The handler is Shared, so all document state is reached through args.Doc.
			Dim list As New BinarySaveDeltaList(args.Doc.PointerToSentinel)

			Const Size As Integer = 1024 * 64
			Dim buffer(Size - 1) As Byte

			'Down / Up copy
			Dim entry As AddressOriginalDeltaEntry
			Dim otherEntry As AddressDeltaEntry
			Dim remaining As Long
			Dim readed As Long
			Dim addressInFile As Long
			Dim addressInDoc As Long
			Dim createNewFile As Boolean
			If args.Doc.FileName IsNot Nothing Then
				Try
					createNewFile = System.IO.Path.GetFullPath(args.Filename) _
						.Equals(
						System.IO.Path.GetFullPath(args.Doc.FileInformation.
													  FullName),
						StringComparison.OrdinalIgnoreCase)
				Catch ex As Exception
					createNewFile = True
				End Try
				' When FileInformation is Nothing, the comparison above throws and createNewFile
				' stays True. Otherwise createNewFile is recomputed here as True exactly when the
				' target path differs from the document's file, ignoring case.
				If createNewFile AndAlso args.Doc.FileInformation Is Nothing Then
					createNewFile = True
				Else
					createNewFile = Not System.IO.Path.GetFullPath(args.Filename) _
						.Equals(
						System.IO.Path.GetFullPath(args.Doc.FileInformation.
												FullName),
						StringComparison.OrdinalIgnoreCase)
				End If

			Else
				createNewFile = True
			End If

			Dim stopWatch As New BxStopWatch
			stopWatch.Start()

			Dim totalCount As Long = list.CalculateTotalCount(createNewFile)
			Dim currentCount As Long = 0

			Using saveStream As New IO.FileStream(args.Filename, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite, Size)

				If list.ContainsOriginalDeltas() Then

					Using copyStream As New IO.FileStream(args.Doc.FileInformation.FullName, IO.FileMode.Open, IO.FileAccess.Read, System.IO.FileShare.ReadWrite, Size)
						If args.Doc.Length > saveStream.Length Then
							saveStream.SetLength(args.Doc.Length)
						End If

						'down copy
						For index As Integer = list.Ups.Count - 1 To 0 Step -1
							entry = list.Ups(index)
							saveStream.Seek(entry.Address, IO.SeekOrigin.Begin)
							remaining = entry.Delta.Length
							readed = 0
							addressInFile = entry.Delta.OffsetInFile
							addressInDoc = entry.Address
							' Saving to a new file copies every original region. Saving over the
							' source skips a region already at its own offset, because its bytes
							' are already in place.
							If addressInFile <> addressInDoc OrElse createNewFile Then
								' The region moves up over its own later bytes, so it is copied from
								' its end: each chunk is read before the chunk below it is written.
								Do Until remaining <= 0
									readed = Math.Min(buffer.Length, remaining)
									copyStream.Seek(addressInFile + remaining - readed, IO.SeekOrigin.Begin)
									saveStream.Seek(addressInDoc + remaining - readed, IO.SeekOrigin.Begin)
									readed = copyStream.Read(buffer, 0, CInt(readed))
									saveStream.Write(buffer, 0, CInt(readed))
									remaining -= readed
									currentCount += readed
									' Progress is reported at most every 100 ms. For example, 3 MB
									' of 8 MB gives 37.
									If stopWatch.ElapsedTime.TotalMilliseconds > 100 Then
										worker.ReportProgress(
											CInt(
												Math.Floor(CDbl(currentCount) /
														   CDbl(totalCount) * 100)),
											FileHelper.GetFormatedFileProgress(
												currentCount, totalCount, False))
										stopWatch.Restart()
									End If
								Loop
								If readed = 0 AndAlso remaining > 0 Then
									Throw New NotSupportedException("internal error")
								End If
							End If
						Next

						'up copy
						For index As Integer = 0 To list.Downs.Count - 1
							entry = list.Downs(index)
							saveStream.Seek(entry.Address, IO.SeekOrigin.Begin)
							remaining = entry.Delta.Length
							addressInFile = entry.Delta.OffsetInFile
							addressInDoc = entry.Address
							If addressInFile <> addressInDoc OrElse createNewFile Then
								copyStream.Seek(addressInFile, IO.SeekOrigin.Begin)
								saveStream.Seek(addressInDoc, IO.SeekOrigin.Begin)
								Do Until remaining <= 0
									readed = copyStream.Read(buffer, 0, CInt(Math.Min(buffer.Length, remaining)))
									saveStream.Write(buffer, 0, CInt(readed))
									remaining -= readed
									currentCount += readed
									If stopWatch.ElapsedTime.TotalMilliseconds > 100 Then
										worker.ReportProgress(
											CInt(
												Math.Round(
													CDbl(currentCount) /
													CDbl(totalCount) * 100)),
											FileHelper.GetFormatedFileProgress(
												currentCount, totalCount, False))
										stopWatch.Restart()
									End If
									If readed = 0 AndAlso remaining > 0 Then
										Throw New NotSupportedException("internal error")
									End If
								Loop
							End If
						Next
					End Using
				End If

				'other
				For index As Integer = 0 To list.Others.Count - 1
					otherEntry = list.Others(index)
					saveStream.Seek(otherEntry.Address, IO.SeekOrigin.Begin)
					remaining = otherEntry.Delta.Length
					Dim addressInDelta As Long = 0
					addressInDoc = otherEntry.Address
					saveStream.Seek(addressInDoc, IO.SeekOrigin.Begin)
					Do Until remaining <= 0
						readed = otherEntry.Delta.Read(
							addressInDelta, buffer, 0,
							CInt(Math.Min(buffer.Length, remaining)))
						saveStream.Write(buffer, 0, CInt(readed))
						remaining -= readed
						addressInDelta += readed
						addressInDoc += readed
						currentCount += readed
						If stopWatch.ElapsedTime.TotalMilliseconds > 100 Then
							worker.ReportProgress(
								CInt(
									Math.Round(CDbl(currentCount) /
											   CDbl(totalCount) * 100)),
								FileHelper.GetFormatedFileProgress(
										  currentCount, totalCount, False))
							stopWatch.Restart()
						End If
						If readed = 0 AndAlso remaining > 0 Then
							Throw New NotSupportedException("internal error")
						End If
					Loop
				Next
				' The target length ends up equal to the document length, whether the target was
				' longer or shorter.
				saveStream.SetLength(args.Doc.Length)
				saveStream.Flush()
				saveStream.Close()
			End Using

			Dim description As String = IO.Path.GetFullPath(args.Filename)
			args.Doc.FileInformation = New IO.FileInfo(description)

			If String.Equals(args.Doc.FileInformation.FullName, description, StringComparison.InvariantCultureIgnoreCase) Then
				args.Doc.CancelChanges()
			End If

			e.Result = True
		Catch ex As Exception
			MsgBox(ex.Message)
		End Try
	End Sub

	Private Sub SaveBinaryBackgroundWorker_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles _saveBinaryBackgroundWorker.ProgressChanged
		RaiseEvent SaveBinaryProgressChanged(Me, e)
	End Sub

	Private Sub SaveBinaryBackgroundWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles _saveBinaryBackgroundWorker.RunWorkerCompleted
		RaiseEvent SaveBinaryCompleted(Me, e)
	End Sub

#End Region

#Region "Save Intel Hex Async"

	Private Sub InitializeComponent()
		' 
		' saveIntelHexBackgroundWorker
		' 
		_saveIntelHexBackgroundWorker = New BackgroundWorker
		_saveIntelHexBackgroundWorker.WorkerReportsProgress = True
		_saveIntelHexBackgroundWorker.WorkerSupportsCancellation = True
	End Sub


	''' <summary>
	''' Pieces are cloned from the chain without changing it. For deltas of length 10 and 10, offset
	''' 5 with length 8 gives Clone(5, 5) and Clone(0, 3). The list stops early at the end of the
	''' document.
	''' </summary>
	Public Function CreateSubList(anOffset As Long, aLength As Long) As BxBinaryDocumentSublist
		Dim myOffset As Long = anOffset
		Dim deltaGefunden As BxBinaryDocumentDelta = GetDelta(myOffset)
		Dim newDelta As BxBinaryDocumentDelta
		Dim output As New BxBinaryDocumentSublist

		If deltaGefunden.IsSentinel Then
			Return output
		End If

		Do While aLength > 0
			If deltaGefunden.IsSentinel Then
				aLength = 0
			Else
				newDelta = deltaGefunden.Clone(myOffset, Math.Min(deltaGefunden.Length - myOffset, aLength))
				output.Append(newDelta)
				aLength -= newDelta.Length

				If aLength > 0 Then
					deltaGefunden = deltaGefunden.NextDelta
					myOffset = 0
				End If
			End If
		Loop

		Return output
	End Function

	Private Sub SaveIntelHexBackgroundWorker_DoWork(sender As Object, e As DoWorkEventArgs) Handles _saveIntelHexBackgroundWorker.DoWork
		Dim targetFileName As String = CType(e.Argument, String)
		Dim applicationPath As String = Application.StartupPath
		If targetFileName.StartsWith(applicationPath) Then
			MsgBox("Saving in Application Path not allowed!", MsgBoxStyle.Information, "File Save Error")
			RaiseEvent SaveBinaryCompleted(Me, New RunWorkerCompletedEventArgs(False, Nothing, False))
		Else
			' Output goes to a .tmp file first, and the target is replaced only after a complete
			' run. A cancel jumps past the replace, so the target stays as it was. If the target
			' already ends in .tmp, the file is written in place.
			Dim saveFileName As String = System.IO.Path.ChangeExtension(targetFileName, ".tmp")
			Dim sentinel As BxBinaryDocumentSentinelDelta = PointerToSentinel

			'----Convert alle InOutDoc geladenen Daten in BinaryDocumentWrappedDocumentDeltas
			Dim delta As BxBinaryDocumentDelta = sentinel.NextDelta
			Dim helper As BxBinaryDocumentDelta
			Dim inOutDoc As BxBinaryDocumentWrappedDocumentDelta
			' helper is read before Disband, so the walk goes on even if disbanding changes this
			' delta's links.
			Do Until delta Is sentinel
				helper = delta.NextDelta
				inOutDoc = TryCast(delta, BxBinaryDocumentWrappedDocumentDelta)
				If inOutDoc IsNot Nothing Then
					inOutDoc.Disband()
				End If
				delta = helper
			Loop


			Dim addressInDoc As Long = 0
			Dim segmentControll As Long = 0
			delta = sentinel.NextDelta
			Dim dataSize As Long = Me.Length

			Dim lineBuffer(127) As Byte
			_saveIntelHexBackgroundWorker.ReportProgress(0, String.Format("{0:n0} / {1:n0} Bytes (0%)", addressInDoc, dataSize))

			Dim stopWatch As System.DateTime = Now
			Using sw As New System.IO.StreamWriter(saveFileName)
				Do Until delta Is sentinel
					' Fill regions created by seeking are skipped, so gaps produce no records and
					' the next data record still uses its true address.
					If TypeOf delta Is BxBinaryDocumentConstEditDelta AndAlso CType(delta, BxBinaryDocumentConstEditDelta).IsAutoFilledFromSeek = True Then
						addressInDoc += CType(delta, BxBinaryDocumentConstEditDelta).Length
					Else
						Dim remainingCount As Long = delta.Length
						Dim currentPositionInDelta As Long = 0
						Do Until remainingCount <= 0
							' An extended linear address record (type 4) is written whenever the
							' address leaves the current 64 KB window, because data records carry
							' only the low 16 bits. BitConverter gives little-endian bytes, so
							' indexes 3 and 2 are the upper 16 bits in big-endian order. For
							' example, address 0x00012345 gives bytes 45 23 01 00, the record data
							' is 00 01, and segmentControll becomes 0x00010000.
							If segmentControll + 65535 < addressInDoc Then
								Dim totalSegt As Byte() = System.BitConverter.GetBytes(addressInDoc)

								lineBuffer(0) = totalSegt(3)
								lineBuffer(1) = totalSegt(2)

								sw.WriteLine(BxInOutIntelHex.CreateIntelHexRecord(lineBuffer, 0, 2, 4, 0))
								segmentControll = addressInDoc And &HFFFF0000
							End If
							' Data records hold at most 32 bytes, and the record address is the
							' low 16 bits of the document address.
							Dim readed As Long = delta.Read(currentPositionInDelta, lineBuffer, 0, CInt(Math.Min(remainingCount, 32)))
							currentPositionInDelta += readed
							remainingCount -= readed
							sw.WriteLine(BxInOutIntelHex.CreateIntelHexRecord(lineBuffer, 0, CInt(readed), 0, CInt(addressInDoc And &HFFFF)))
							addressInDoc += readed
							If dataSize > 0 AndAlso DateAndTime.Now.Subtract(stopWatch).TotalMilliseconds > 100 Then
								Dim prozent As Integer = CInt(addressInDoc / dataSize * 100.0#)
								Dim filei As New System.IO.FileInfo(saveFileName)
								Dim l As Long = filei.Length
								Dim format As String
								' The thresholds are 1 GiB, 1 MiB and 1 KiB. For example,
								' 1,500,000 bytes reads "1.431 MB".
								If l > 1073741824 Then
									format = String.Format("{0:n3} GB", l / 1073741824)
								ElseIf l > 1048576 Then
									format = String.Format("{0:n3} MB", l / 1048576)
								ElseIf l > 1024 Then
									format = String.Format("{0:n3} KB", l / 1024)
								Else
									format = String.Format("{0:n0} Byte", l)
								End If
								_saveIntelHexBackgroundWorker.ReportProgress(prozent, String.Format("{0:n0} / {1:n0} Byte ({2:n0})% Filesize: {3}", addressInDoc, dataSize, prozent, format))
								stopWatch = DateAndTime.Now
							End If

							' Cancellation is checked once per record, so it takes effect within
							' 32 bytes.
							If _saveIntelHexBackgroundWorker.CancellationPending Then
								e.Result = False
								GoTo NoSuccess
							End If
						Loop
					End If
					delta = delta.NextDelta
				Loop

				' A type 1 record marks the end of the file.
				sw.WriteLine(BxInOutIntelHex.CreateIntelHexRecord(lineBuffer, 0, 0, 1, 0))
			End Using

			If saveFileName <> targetFileName Then
				System.IO.File.Delete(targetFileName)
				System.IO.File.Move(saveFileName, targetFileName)
			End If

			e.Result = True

NoSuccess:
			Dim prozent1 As Integer
			If dataSize > 0 Then
				prozent1 = CInt(addressInDoc / dataSize * 100.0#)
			Else
				prozent1 = 0
			End If
			_saveIntelHexBackgroundWorker.ReportProgress(prozent1,
														 String.Format("{0:n0} / {1:n0} Bytes ({2:n0}%)", addressInDoc,
																	   dataSize, prozent1))

		End If
	End Sub

	Private Sub SaveIntelHexBackgroundWorker_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles _saveIntelHexBackgroundWorker.ProgressChanged
		RaiseEvent SaveIntelHexProgressChanged(Me, e)
	End Sub

	Private Sub SaveIntelHexBackgroundWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles _saveIntelHexBackgroundWorker.RunWorkerCompleted
		RaiseEvent SaveIntelHexCompleted(Me, e)
	End Sub

#End Region

#Region "IDisposable Support"

	Private Sub DisposeDelta(aDelta As BxBinaryDocumentDelta)
		aDelta.Dispose()
	End Sub

	Public ReadOnly Property IsDisposed() As Boolean
		Get
			Return _disposedValue
		End Get
	End Property

	Private _disposedValue As Boolean

	''' <summary>
	''' Every delta is disposed before the chain is emptied. The flag is set on either path, so a
	''' second call does nothing.
	''' </summary>
	Private Sub Dispose(disposing As Boolean)
		If Not Me._disposedValue Then
			If disposing Then
				Me.PointerToSentinel.ForEachDelta(AddressOf DisposeDelta)
				Me.Seek(0, IO.SeekOrigin.Begin)
				Me.Remove(Me.Length)
			End If
		End If
		Me._disposedValue = True
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

#End Region

#End Region

End Class
End Namespace
