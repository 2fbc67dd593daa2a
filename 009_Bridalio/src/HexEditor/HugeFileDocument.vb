Imports Bridalio.Shared.CALTAVEX

Namespace Bridalio.Shared
    ''' <summary>
    ''' The document a hex editor works on. The content of a BxBinaryDocument is wrapped by a
    ''' WrappedDocumentDelta in a list of byte-view deltas closed by a SentinelDelta; edits only
    ''' change that list (new bytes in memory, constant or temporary-file deltas), so a file of
    ''' any size is never copied. Every edit is kept as the bytes it removed and the bytes it put
    ''' in, which Undo and Redo swap back; BinaryDocument and the Save methods carry the edits into
    ''' the BxBinaryDocument.
    ''' </summary>
    Public Class HugeFileDocument

        Private Const ChunkSize As Integer = 1024 * 1024

        Private _binaryDocument As BxBinaryDocument
        Private _sentinel As SentinelDeltas.SentinelDelta
        Private _modified As Boolean
        Private _fileName As String
        Private _fileFormat As HexFileFormat = HexFileFormat.Binary

        Private ReadOnly _undoStack As New Stack(Of Change)
        Private ReadOnly _redoStack As New Stack(Of Change)
        ''' <summary>
        ''' The replacements made since the list last matched the BxBinaryDocument, in order.
        ''' </summary>
        Private ReadOnly _pending As New List(Of Replacement)

#Region "Construction"

        Public Sub New()
            Me.New(New BxBinaryDocument())
        End Sub

        Public Sub New(ByVal fileName As String)
            Me.New(fileName, HexFileFormat.Auto)
        End Sub

        ''' <summary>
        ''' Loads the file in the given format; Auto detects it the way BxFileIO.LoadFile does.
        ''' Save writes back to this file in this format.
        ''' </summary>
        Public Sub New(ByVal fileName As String, ByVal format As HexFileFormat)
            If format = HexFileFormat.Auto Then
                format = BxFileFormatDetection.GetHexFileFormat(fileName)
                If format = HexFileFormat.Unknown Then format = HexFileFormat.Binary
            End If
            SetDocument(BxFileIO.LoadFile(fileName, format))
            _fileName = fileName
            _fileFormat = format
        End Sub

        Public Sub New(ByVal document As BxBinaryDocument)
            If document Is Nothing Then Throw New ArgumentNullException("document")
            SetDocument(document)
        End Sub

        ''' <summary>
        ''' Starts a fresh delta list over the whole document.
        ''' </summary>
        Private Sub SetDocument(ByVal document As BxBinaryDocument)
            _binaryDocument = document
            WrapDocument()
            _undoStack.Clear()
            _redoStack.Clear()
        End Sub

        Private Sub WrapDocument()
            _sentinel = New SentinelDeltas.SentinelDelta()
            _pending.Clear()
            Dim length As Long = _binaryDocument.Length
            If length > 0 Then
                Dim wrapped As New DocumentDeltas.WrappedDocumentDelta(_binaryDocument, 0, length, False)
                wrapped.InsertBefore(_sentinel)
            End If
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' The hex editor showing this document; it sets itself here. ByteOrder, BytesPerWord and
        ''' OffsetToFirstOffsetOfWord are read from it.
        ''' </summary>
        Public Property Hexeditor As Object

        Public ReadOnly Property ByteCount As Long
            Get
                Dim count As Long
                Dim d As DeltaItems.Delta = _sentinel.NextDelta
                Do Until d Is _sentinel
                    count += d.Length
                    d = d.NextDelta
                Loop
                Return count
            End Get
        End Property

        ''' <summary>
        ''' The number of words of the editor's word length; a last, incomplete word counts.
        ''' Without an editor a word is one byte.
        ''' </summary>
        Public ReadOnly Property WordCount As Long
            Get
                Dim bytesPerWord As Long = 1
                If Hexeditor IsNot Nothing Then bytesPerWord = Math.Max(1L, CLng(Hexeditor.BytesPerWord))
                Return (ByteCount + bytesPerWord - 1) \ bytesPerWord
            End Get
        End Property

        Public ReadOnly Property IsModified As Boolean
            Get
                Return _modified
            End Get
        End Property

        Public Sub SetModified(ByVal value As Boolean)
            _modified = value
        End Sub

        ''' <summary>
        ''' The document with every edit made so far. Setting a document (again) shows its current
        ''' content and starts a new undo history.
        ''' </summary>
        Public Property BinaryDocument As BxBinaryDocument
            Get
                Commit()
                Return _binaryDocument
            End Get
            Set(ByVal value As BxBinaryDocument)
                If value Is Nothing Then Throw New ArgumentNullException("value")
                SetDocument(value)
                _modified = True
            End Set
        End Property

        Default Public Property Item(ByVal offset As Long) As Byte
            Get
                If offset < 0 OrElse offset >= ByteCount Then Throw New ArgumentOutOfRangeException("offset")
                Dim b(0) As Byte
                Read(offset, b, 0, 1)
                Return b(0)
            End Get
            Set(ByVal value As Byte)
                Write(offset, New Byte() {value}, 0, 1)
            End Set
        End Property

        Public ReadOnly Property CanUndo As Boolean
            Get
                Return _undoStack.Count > 0
            End Get
        End Property

        Public ReadOnly Property CanRedo As Boolean
            Get
                Return _redoStack.Count > 0
            End Get
        End Property

#End Region

#Region "Reading and searching"

        Public Function Read(ByVal offset As Long, ByVal buffer() As Byte, ByVal count As Integer) As Integer
            Return Read(offset, buffer, 0, count)
        End Function

        ''' <summary>
        ''' Reads up to count bytes; fewer come back at the end of the document.
        ''' </summary>
        Public Function Read(ByVal offset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal count As Integer) As Integer
            If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
            If offset < 0 Then Throw New ArgumentOutOfRangeException("offset")
            If bufferOffset < 0 OrElse count < 0 OrElse bufferOffset + count > buffer.Length Then Throw New ArgumentOutOfRangeException("count")
            Dim available As Long = ByteCount - offset
            If available <= 0 OrElse count = 0 Then Return 0
            Dim deltaOffset As Long = offset
            Dim d As DeltaItems.Delta = GetDelta(deltaOffset)
            Return d.Read(deltaOffset, buffer, bufferOffset, CInt(Math.Min(CLng(count), available)))
        End Function

        ''' <summary>
        ''' The first offset at or after startOffset holding value, or -1. With wrapAround the
        ''' search goes on from the start of the document up to startOffset.
        ''' </summary>
        Public Function OffsetOf(ByVal value As Byte, ByVal startOffset As Long, ByVal wrapAround As Boolean) As Long
            Dim length As Long = ByteCount
            startOffset = Math.Max(0L, startOffset)
            Dim found As Long = ScanForward(value, startOffset, length)
            If found < 0 AndAlso wrapAround Then found = ScanForward(value, 0, Math.Min(startOffset, length))
            Return found
        End Function

        ''' <summary>
        ''' The last offset at or before startOffset holding value, or -1. A start at or past the
        ''' end searches from the last byte. With wrapAround the search goes on from the end of the
        ''' document down to startOffset.
        ''' </summary>
        Public Function LastOffsetOf(ByVal value As Byte, ByVal startOffset As Long, ByVal wrapAround As Boolean) As Long
            Dim length As Long = ByteCount
            Dim first As Long = Math.Min(startOffset, length - 1)
            Dim found As Long = -1
            If first >= 0 Then found = ScanBackward(value, first, 0)
            If found < 0 AndAlso wrapAround AndAlso first + 1 <= length - 1 Then found = ScanBackward(value, length - 1, first + 1)
            Return found
        End Function

        Private Function ScanForward(ByVal value As Byte, ByVal fromOffset As Long, ByVal toOffset As Long) As Long
            Dim buffer(ChunkSize - 1) As Byte
            Dim position As Long = fromOffset
            Do While position < toOffset
                Dim read As Integer = Me.Read(position, buffer, 0, CInt(Math.Min(CLng(ChunkSize), toOffset - position)))
                If read <= 0 Then Exit Do
                Dim index As Integer = Array.IndexOf(buffer, value, 0, read)
                If index >= 0 Then Return position + index
                position += read
            Loop
            Return -1
        End Function

        Private Function ScanBackward(ByVal value As Byte, ByVal fromOffset As Long, ByVal downToOffset As Long) As Long
            Dim buffer(ChunkSize - 1) As Byte
            Dim last As Long = fromOffset
            Do While last >= downToOffset
                Dim start As Long = Math.Max(downToOffset, last - ChunkSize + 1)
                Dim read As Integer = Me.Read(start, buffer, 0, CInt(last - start + 1))
                If read <= 0 Then Exit Do
                Dim index As Integer = Array.LastIndexOf(buffer, value, read - 1, read)
                If index >= 0 Then Return start + index
                last = start - 1
            Loop
            Return -1
        End Function

#End Region

#Region "Editing"

        ''' <summary>
        ''' Overwrites count bytes at offset; bytes beyond the end make the document longer.
        ''' </summary>
        Public Sub Write(ByVal offset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal count As Integer)
            CheckEdit(offset, buffer, bufferOffset, count)
            If count = 0 Then Return
            Dim removed As StoredBytes = Capture(offset, Math.Min(CLng(count), ByteCount - offset))
            Dim inserted As New StoredBytes()
            inserted.AddBytes(buffer, bufferOffset, count)

            Dim deltaOffset As Long = offset
            GetDelta(deltaOffset).Write(deltaOffset, buffer, bufferOffset, count)
            Record(New Change(offset, removed, inserted))
        End Sub

        Public Sub Insert(ByVal offset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal count As Integer)
            CheckEdit(offset, buffer, bufferOffset, count)
            If count = 0 Then Return
            Dim inserted As New StoredBytes()
            inserted.AddBytes(buffer, bufferOffset, count)
            Dim deltaOffset As Long = offset
            GetDelta(deltaOffset).Insert(deltaOffset, buffer, bufferOffset, count)
            Record(New Change(offset, New StoredBytes(), inserted))
        End Sub

        ''' <summary>
        ''' Inserts count copies of value at offset.
        ''' </summary>
        Public Sub InsertFill(ByVal offset As Long, ByVal value As Byte, ByVal count As Long)
            If offset < 0 OrElse offset > ByteCount Then Throw New ArgumentOutOfRangeException("offset")
            If count < 0 Then Throw New ArgumentOutOfRangeException("count")
            If count = 0 Then Return
            Dim inserted As New StoredBytes()
            inserted.AddFill(value, count)
            Dim deltaOffset As Long = offset
            GetDelta(deltaOffset).Insert(deltaOffset, value, count)
            Record(New Change(offset, New StoredBytes(), inserted))
        End Sub

        ''' <summary>
        ''' Overwrites count bytes from offset with value; bytes beyond the end make the document
        ''' longer.
        ''' </summary>
        Public Sub Fill(ByVal offset As Long, ByVal value As Byte, ByVal count As Long)
            If offset < 0 OrElse offset > ByteCount Then Throw New ArgumentOutOfRangeException("offset")
            If count < 0 Then Throw New ArgumentOutOfRangeException("count")
            If count = 0 Then Return
            Dim inserted As New StoredBytes()
            inserted.AddFill(value, count)
            Dim removed As StoredBytes = Capture(offset, Math.Min(count, ByteCount - offset))
            Apply(New Replacement(offset, removed.Length, inserted))
            Record(New Change(offset, removed, inserted))
        End Sub

        ''' <summary>
        ''' Deletes up to count bytes from offset and returns how many were deleted.
        ''' </summary>
        Public Function Remove(ByVal offset As Long, ByVal count As Long) As Long
            Dim length As Long = ByteCount
            If offset < 0 OrElse offset > length Then Throw New ArgumentOutOfRangeException("offset")
            If count < 0 Then Throw New ArgumentOutOfRangeException("count")
            count = Math.Min(count, length - offset)
            If count = 0 Then Return 0
            Dim removed As StoredBytes = Capture(offset, count)
            Dim deltaOffset As Long = offset
            Dim result As Long = GetDelta(deltaOffset).Remove(deltaOffset, count)
            Record(New Change(offset, removed, New StoredBytes()))
            Return result
        End Function

        Public Sub Undo()
            If Not CanUndo Then Throw New InvalidOperationException("nothing to undo")
            Dim c As Change = _undoStack.Pop()
            Dim r As New Replacement(c.Offset, c.Inserted.Length, c.Removed)
            Apply(r)
            _pending.Add(r)
            _redoStack.Push(c)
            _modified = True
        End Sub

        Public Sub Redo()
            If Not CanRedo Then Throw New InvalidOperationException("nothing to redo")
            Dim c As Change = _redoStack.Pop()
            Dim r As New Replacement(c.Offset, c.Removed.Length, c.Inserted)
            Apply(r)
            _pending.Add(r)
            _undoStack.Push(c)
            _modified = True
        End Sub

        Private Sub CheckEdit(ByVal offset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal count As Integer)
            If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
            If offset < 0 OrElse offset > ByteCount Then Throw New ArgumentOutOfRangeException("offset")
            If bufferOffset < 0 OrElse count < 0 OrElse bufferOffset + count > buffer.Length Then Throw New ArgumentOutOfRangeException("count")
        End Sub

        Private Sub Record(ByVal aChange As Change)
            _pending.Add(New Replacement(aChange.Offset, aChange.Removed.Length, aChange.Inserted))
            _undoStack.Push(aChange)
            _redoStack.Clear()
            _modified = True
        End Sub

        ''' <summary>
        ''' Removes the given number of bytes at the offset and puts the stored bytes there.
        ''' </summary>
        Private Sub Apply(ByVal r As Replacement)
            Dim deltaOffset As Long
            If r.RemoveCount > 0 Then
                deltaOffset = r.Offset
                GetDelta(deltaOffset).Remove(deltaOffset, r.RemoveCount)
            End If
            Dim position As Long = r.Offset
            r.Data.ForEachPart(
                Sub(buffer, count)
                    deltaOffset = position
                    GetDelta(deltaOffset).Insert(deltaOffset, buffer, 0, count)
                    position += count
                End Sub,
                Sub(value, count)
                    deltaOffset = position
                    GetDelta(deltaOffset).Insert(deltaOffset, value, count)
                    position += count
                End Sub)
        End Sub

        ''' <summary>
        ''' Copies count bytes from offset out of the list.
        ''' </summary>
        Private Function Capture(ByVal offset As Long, ByVal count As Long) As StoredBytes
            Dim result As New StoredBytes()
            Dim buffer(CInt(Math.Min(CLng(ChunkSize), Math.Max(count, 1L))) - 1) As Byte
            Do While count > 0
                Dim read As Integer = Me.Read(offset, buffer, 0, CInt(Math.Min(CLng(buffer.Length), count)))
                If read <= 0 Then Throw New IO.IOException("IO Error while reading data block")
                result.AddBytes(buffer, 0, read)
                offset += read
                count -= read
            Loop
            Return result
        End Function

        ''' <summary>
        ''' The delta holding offset, with offset made relative to it; at the end the sentinel.
        ''' </summary>
        Private Function GetDelta(ByRef offset As Long) As DeltaItems.Delta
            Dim d As DeltaItems.Delta = _sentinel.NextDelta
            Do Until d Is _sentinel
                If offset < d.Length Then Return d
                offset -= d.Length
                d = d.NextDelta
            Loop
            Return d
        End Function

#End Region

#Region "Carrying the edits into the BxBinaryDocument"

        ''' <summary>
        ''' Replays the pending replacements on the BxBinaryDocument, which then holds what the
        ''' list shows, and wraps it anew.
        ''' </summary>
        Private Sub Commit()
            If _pending.Count = 0 Then Return
            For Each r As Replacement In _pending
                If r.RemoveCount > 0 Then
                    _binaryDocument.Seek(r.Offset, IO.SeekOrigin.Begin)
                    _binaryDocument.Remove(r.RemoveCount)
                End If
                _binaryDocument.Seek(r.Offset, IO.SeekOrigin.Begin)
                r.Data.ForEachPart(
                    Sub(buffer, count) _binaryDocument.Insert(buffer, 0, count),
                    Sub(value, count) _binaryDocument.Insert(value, count))
            Next
            _binaryDocument.Seek(0, IO.SeekOrigin.Begin)
            WrapDocument()
        End Sub

        ''' <summary>
        ''' Saves to the file and in the format the document was opened with.
        ''' </summary>
        Public Sub Save()
            If String.IsNullOrEmpty(_fileName) Then Throw New NotSupportedException("The document has no file; use SaveAs.")
            SaveAs(_fileName, _fileFormat)
        End Sub

        Public Sub SaveAs(ByVal fileName As String, ByVal format As HexFileFormat)
            If String.IsNullOrEmpty(fileName) Then Throw New ArgumentNullException("fileName")
            Dim document As BxBinaryDocument = BinaryDocument
            If format = HexFileFormat.Binary Then
                document.SaveAs(fileName)
            Else
                BxFileIO.SaveFile(fileName, format, document.ReadAll())
            End If
            _fileName = fileName
            _fileFormat = format
            _modified = False
        End Sub

#End Region

#Region "Edit records"

        ''' <summary>
        ''' One edit: at Offset the bytes of Removed were replaced by those of Inserted.
        ''' </summary>
        Private Class Change
            Public ReadOnly Offset As Long
            Public ReadOnly Removed As StoredBytes
            Public ReadOnly Inserted As StoredBytes

            Public Sub New(ByVal offset As Long, ByVal removed As StoredBytes, ByVal inserted As StoredBytes)
                Me.Offset = offset
                Me.Removed = removed
                Me.Inserted = inserted
            End Sub
        End Class

        ''' <summary>
        ''' RemoveCount bytes at Offset give way to Data.
        ''' </summary>
        Private Class Replacement
            Public ReadOnly Offset As Long
            Public ReadOnly RemoveCount As Long
            Public ReadOnly Data As StoredBytes

            Public Sub New(ByVal offset As Long, ByVal removeCount As Long, ByVal data As StoredBytes)
                Me.Offset = offset
                Me.RemoveCount = removeCount
                Me.Data = data
            End Sub
        End Class

        ''' <summary>
        ''' Bytes kept outside the document in a delta list of their own: runs of one byte as
        ''' constant deltas, other bytes in memory or, when large, in temporary files.
        ''' </summary>
        Private Class StoredBytes
            Private ReadOnly _sentinel As New SentinelDeltas.SentinelDelta()

            Public ReadOnly Property Length As Long
                Get
                    Dim count As Long
                    Dim d As DeltaItems.Delta = _sentinel.NextDelta
                    Do Until d Is _sentinel
                        count += d.Length
                        d = d.NextDelta
                    Loop
                    Return count
                End Get
            End Property

            Public Sub AddBytes(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)
                Deltas.DeltaBase.FromBytes(buffer, offset, count).InsertBefore(_sentinel)
            End Sub

            Public Sub AddFill(ByVal value As Byte, ByVal count As Long)
                Deltas.DeltaBase.FromRepeatedByte(value, count).InsertBefore(_sentinel)
            End Sub

            ''' <summary>
            ''' Hands the content over in order: a run of one byte as value and count, anything
            ''' else as chunks of bytes (the buffer is reused between calls).
            ''' </summary>
            Public Sub ForEachPart(ByVal bytesPart As Action(Of Byte(), Integer), ByVal fillPart As Action(Of Byte, Long))
                Dim buffer() As Byte = Nothing
                Dim d As DeltaItems.Delta = _sentinel.NextDelta
                Do Until d Is _sentinel
                    Dim run As ConstantDeltas.ConstantDelta = TryCast(d, ConstantDeltas.ConstantDelta)
                    If run IsNot Nothing Then
                        If run.Length > 0 Then fillPart(run.FillByte, run.Length)
                    Else
                        If buffer Is Nothing Then ReDim buffer(ChunkSize - 1)
                        Dim position As Long = 0
                        Do While position < d.Length
                            Dim count As Integer = CInt(Math.Min(CLng(ChunkSize), d.Length - position))
                            Dim read As Integer = d.Read(position, buffer, 0, count)
                            If read <= 0 Then Throw New IO.IOException("IO Error while reading data block")
                            bytesPart(buffer, read)
                            position += read
                        Loop
                    End If
                    d = d.NextDelta
                Loop
            End Sub
        End Class

#End Region

    End Class
End Namespace
