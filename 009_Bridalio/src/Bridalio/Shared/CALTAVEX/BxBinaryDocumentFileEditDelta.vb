Imports System.Drawing
Imports System.IO

Namespace Bridalio.[Shared].CALTAVEX

    ''' <summary>
    ''' Edited bytes kept in a temporary file. Length reads the file size from disk on every access.
    ''' </summary>
    Friend Class BxBinaryDocumentFileEditDelta
        Inherits BxBinaryDocumentEditDelta

        Private _fileinfo As FileInfo
        ''' <summary>
        ''' This is 10,485,760 bytes. RemainingCapacity turns negative once a file is larger than
        ''' this.
        ''' </summary>
        Private Const CapacityOfDelta As Integer = 1024 * 1024 * 10

        Protected Overrides ReadOnly Property Backcolor As Color
            Get
                Return Color.Thistle
            End Get
        End Property

        Protected Overrides ReadOnly Property ID As Char
            Get
                Return "F"c
            End Get
        End Property

        Public Overrides ReadOnly Property Length As Long
            Get
                _fileinfo.Refresh()
                Return _fileinfo.Length
            End Get
        End Property

        Public Overrides ReadOnly Property RemainingCapacity As Long
            Get
                Return CapacityOfDelta - Length
            End Get
        End Property

        Public Overrides Function Append(ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            Dim appendedBytes As Integer = 0
            Dim remainingBytes As Long = RemainingCapacity

            If remainingBytes > 0 Then
                appendedBytes = CInt(Math.Min(remainingBytes, count))
                Using fs As FileStream = _fileinfo.Open(FileMode.Open, FileAccess.Write)
                    ' FileMode.Open starts at position 0, so without the seek the data would
                    ' overwrite the start of the file.
                    fs.Seek(0, SeekOrigin.End)
                    fs.Write(array, offset, appendedBytes)
                End Using
            End If
            Return appendedBytes
        End Function

        ''' <summary>
        ''' Me must be linked. When the predecessor has room, the bytes are inserted at its end,
        ''' which is directly before Me.
        ''' </summary>
        Private Sub InsertBytesAtFront(ByVal buffer() As Byte, ByVal aBufferOffset As Integer, ByVal aCount As Integer)
            If PreviousDelta.RemainingCapacity > 0 Then
                PreviousDelta.Insert(PreviousDelta.Length, buffer, aBufferOffset, aCount)

            Else
                Dim preNode As BxBinaryDocumentEditDelta = BxBinaryDocumentEditDelta.CreateNew(buffer, aBufferOffset, aCount)
                preNode.InsertBefore(Me)
            End If
        End Sub

        ''' <summary>
        ''' Fills this file up to CapacityOfDelta and passes the rest to the start of NextDelta.
        ''' With 10,485,000 bytes held, 2,000 inserted bytes split into 760 here and 1,240 onward.
        ''' The full count is returned.
        ''' </summary>
        Private Function InsertBytesAtTail(ByVal buffer() As Byte, ByVal bufferoffset As Integer, ByVal count As Integer) As Integer
            Dim bufferCount As Integer
            Dim nextCount As Integer
            Dim spaceInCurrentDelta As Integer = CInt(RemainingCapacity)

            If count > spaceInCurrentDelta Then
                nextCount = count - spaceInCurrentDelta
                bufferCount = spaceInCurrentDelta
            Else
                bufferCount = count
            End If

            If bufferCount > 0 Then
                Using fs As FileStream = _fileinfo.Open(FileMode.Append, FileAccess.Write)
                    fs.Write(buffer, bufferoffset, bufferCount)
                End Using
                _fileinfo.Refresh()
            End If

            If nextCount > 0 Then
                NextDelta.Insert(0L, buffer, bufferoffset + bufferCount, nextCount)
            End If

            Return count
        End Function

        ''' <summary>
        ''' Moves the bytes from deltaOffset to the end into a new delta after Me; length 100 split
        ''' at 40 leaves 40 here and 60 in the new delta. Callers pass offsets above 0, because at 0
        ''' Remove would take the whole file, delete it and unlink Me.
        ''' </summary>
        Private Sub SplitDeltaAt(ByVal deltaOffset As Long)
            Dim length As Long = Me.Length
            If deltaOffset < 0 OrElse deltaOffset >= length Then
                Throw New ArgumentOutOfRangeException("deltaOffset")
            End If
            Dim buffer(CInt(length - deltaOffset - 1)) As Byte

            ' The read must come before Remove, which rewrites the file.
            Me.Read(deltaOffset, buffer, 0, buffer.Length)
            Me.Remove(deltaOffset, buffer.Length)

            InsertNewBuffer(BxPositionReferencePoint.After, buffer, 0, buffer.Length)
        End Sub

        Private Sub InsertBytesInto(ByVal aOffsetInDelta As Long, ByVal buffer As Byte(), ByVal aStartIndexOfByteArray As Integer, ByVal aCount As Integer)
            SplitDeltaAt(aOffsetInDelta)
            Dim newbxBinaryDocumentDelta As BxBinaryDocumentDelta = BxBinaryDocumentEditDelta.CreateNew(buffer, aStartIndexOfByteArray, aCount)
            ' The new delta lands between Me and the tail that SplitDeltaAt moved out.
            newbxBinaryDocumentDelta.InsertAfter(Me)
        End Sub

        Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal count As Integer) As Integer
            Dim length As Long = Me.Length
            If deltaOffset < 0 OrElse deltaOffset > length Then
                Throw (New ArgumentOutOfRangeException("deltaOffset"))
            End If
            If buffer Is Nothing Then
                Throw (New ArgumentNullException("buffer"))
            End If
            If bufferOffset < 0 OrElse buffer.Length < bufferOffset Then
                Throw (New ArgumentOutOfRangeException("bufferOffset"))
            End If
            If count < 0 OrElse buffer.Length - bufferOffset < count Then
                Throw (New ArgumentOutOfRangeException("count"))
            End If

            ' This is checked before offset 0, so an empty file takes the tail path and the bytes
            ' are appended here.
            If deltaOffset = length Then
                'insert after FileEditDelta
                count = InsertBytesAtTail(buffer, bufferOffset, count)
            ElseIf deltaOffset = 0 Then
                'insert before FileEditDelta
                InsertBytesAtFront(buffer, bufferOffset, count)
            Else
                'insert inside FileEditDelta
                InsertBytesInto(deltaOffset, buffer, bufferOffset, count)
            End If
            Return count
        End Function

        Public Overrides Function Insert(deltaOffset As Long, valueToInsert As Byte, count As Long) As Long
            Dim length As Long = Me.Length
            If deltaOffset < 0 OrElse deltaOffset > length Then
                Throw (New ArgumentOutOfRangeException("deltaOffset"))
            End If
            If count < 0 Then
                Throw New ArgumentOutOfRangeException("count")
            End If

            If deltaOffset = 0 Then
                'insert before FileEditDelta
                InsertNewBuffer(BxPositionReferencePoint.Before, valueToInsert, count)
            ElseIf deltaOffset = length Then
                'insert after FileEditDelta
                InsertNewBuffer(BxPositionReferencePoint.After, valueToInsert, count)
            Else
                'insert inside FileEditDelta
                SplitDeltaAt(deltaOffset)
                Dim einzufügenderKnoten As BxBinaryDocumentDelta = BxBinaryDocumentEditDelta.CreateNew(valueToInsert, count)
                einzufügenderKnoten.InsertAfter(Me)
            End If
            Return count
        End Function

        Public Overrides Function Read(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            Dim length As Long = Me.Length
            Dim countOfRemainingBytesToEnd As Long
            Dim countRead As Long

            If deltaOffset < 0 OrElse deltaOffset > length Then
                Throw (New ArgumentOutOfRangeException("deltaoffset"))
            End If
            If buffer Is Nothing Then
                Throw (New ArgumentNullException("buffer"))
            End If
            If offset < 0 OrElse offset > buffer.Length Then
                Throw (New ArgumentOutOfRangeException("offset"))
            End If
            If count < 0 OrElse buffer.Length - offset < count Then
                Throw (New ArgumentOutOfRangeException("count"))
            End If

            countOfRemainingBytesToEnd = length - deltaOffset

            If countOfRemainingBytesToEnd > count Then
                countRead = count
            Else
                countRead = length - deltaOffset
            End If

            Using fs As FileStream = _fileinfo.Open(FileMode.Open, FileAccess.Read, FileShare.Read)
                fs.Seek(deltaOffset, SeekOrigin.Begin)
                fs.Read(buffer, offset, CInt(countRead))
            End Using

            If count = countRead Then
                Return CInt(countRead)
            Else
                countRead += NextDelta.Read(0, buffer, CInt(offset + countRead), CInt(count - countRead))
            End If

            Return CInt(countRead)
        End Function

        ''' <summary>
        ''' Cuts at most to the end of this file and takes the rest from the start of the following
        ''' deltas. For length 50, removing 10 at 20 copies bytes 0-19 and 30-49 into a 40-byte
        ''' file.
        ''' </summary>
        Public Overrides Function Remove(ByVal deltaoffset As Long, ByVal count As Long) As Long
            Dim length As Long = Me.Length
            Dim countRemoved As Long
            Dim RemoveCompleteDelta As Boolean

            ' An empty file removes nothing and does not forward to NextDelta.
            If length = 0 Then
                Return 0
            End If
            If length - deltaoffset > count Then
                countRemoved = count
            Else
                countRemoved = length - deltaoffset
            End If

            If countRemoved = length Then
                _fileinfo.Delete()
                RemoveCompleteDelta = True
            Else
                Dim tempFile As String = Path.GetTempFileName
                ' GetTempFileName has already created an empty file, which FileMode.Truncate
                ' requires.
                Using tempfs As New FileStream(tempFile, FileMode.Truncate, FileAccess.Write)
                    Using tempread As FileStream = _fileinfo.OpenRead()
                        For i As Long = 0 To deltaoffset - 1
                            tempfs.WriteByte(CByte(tempread.ReadByte()))
                        Next
                        tempread.Seek(deltaoffset + countRemoved, SeekOrigin.Begin)
                        For i2 As Long = (deltaoffset + countRemoved) To CInt(tempread.Length) - 1
                            tempfs.WriteByte(CByte(tempread.ReadByte()))
                        Next
                    End Using
                End Using
                ' File.Move throws if the target exists, so the old file is deleted first.
                _fileinfo.Delete()
                File.Move(tempFile, _fileinfo.FullName)
            End If

            'refresh fileinfo
            _fileinfo = New FileInfo(_fileinfo.FullName)

            'Nun versuchen soviel wie möglich aus NextDelta zu entfernen
            count -= countRemoved
            If count <> 0 Then
                ' This runs before the unlink below, because RemoveMeFromList clears NextDelta.
                countRemoved += NextDelta.Remove(0, count)
            End If

            'self desctruction
            If RemoveCompleteDelta Then
                RemoveMeFromList()
            End If

            Return countRemoved
        End Function

        ''' <summary>
        ''' Overwrites in place without changing Length, and bytes past the end continue at the
        ''' start of NextDelta. For length 100, writing 30 at 90 puts 10 here and 20 onward.
        ''' </summary>
        Public Overrides Function Write(ByVal position As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            Dim length As Long = Me.Length
            Dim countWritten As Integer

            If length - position > count Then
                countWritten = count
            Else
                countWritten = CInt(length - position)
            End If

            Using fs As FileStream = _fileinfo.Open(FileMode.Open, FileAccess.Write)
                fs.Seek(position, SeekOrigin.Begin)
                fs.Write(buffer, offset, countWritten)
            End Using

            If Not count = countWritten Then
                countWritten += NextDelta.Write(0L, buffer, offset + countWritten, count - countWritten)
            End If

            Return countWritten
        End Function

        ''' <summary>
        ''' The provider's file must already exist, because it is opened with FileMode.Open.
        ''' </summary>
        Friend Sub New(ByVal buffer() As Byte, ByVal offset As Integer, ByVal length As Integer)
            _fileinfo = New FileInfo(BxTemporaryFileProvider.GetNewTemporaryFile)
            Using fs As FileStream = _fileinfo.Open(FileMode.Open, FileAccess.Write)
                fs.Write(buffer, offset, length)
            End Using
            _fileinfo.Refresh()
        End Sub

        ''' <summary>
        ''' Wraps an existing file as it is; Clone uses this for the copy it has just made.
        ''' </summary>
        Private Sub New(ByVal aFilePath As String)
            _fileinfo = New FileInfo(aFilePath)
        End Sub

        Public Overrides Function GetDeltaString() As String
            Return String.Format("[FileEdit {0} Byte(s)]", Length)
        End Function

        Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal aFile As String) As Long
            If offsetInDelta < 0 Then
                Throw (New ArgumentOutOfRangeException("offsetInDelta"))
            End If
            If aFile Is Nothing Then
                Throw (New ArgumentNullException("aFile"))
            End If
            If Not System.IO.File.Exists(aFile) Then
                Throw (New System.IO.FileNotFoundException("FileEditDelta.Insert(binaryFile) failed.", aFile))
            End If

            Dim doc As BxBinaryDocument = BxFileIO.LoadFile(aFile, HexFileFormat.Auto)
            Dim wrappedDeltas As New BxBinaryDocumentWrappedDocumentDelta(doc, 0, doc.Length, True)
            If offsetInDelta = 0 Then
                wrappedDeltas.InsertBefore(Me)
            ElseIf offsetInDelta = Me.Length Then
                wrappedDeltas.InsertAfter(Me)
            Else
                SplitDeltaAt(offsetInDelta)
                wrappedDeltas.InsertAfter(Me)
            End If
            Return wrappedDeltas.Length
        End Function

        ''' <summary>
        ''' Copies aLength bytes from aDeltaIndex into a new temp file, and throws IOException when
        ''' the copied count differs.
        ''' </summary>
        Public Overrides Function Clone(ByVal aDeltaIndex As Long, ByVal aLength As Long) As BxBinaryDocumentDelta
            Dim clonedFile As String = BxTemporaryFileProvider.GetNewTemporaryFile()

            If Not BxFileIO.CopyFile(_fileinfo.FullName, aDeltaIndex, clonedFile, 0, aLength) = aLength Then
                Throw (New System.IO.IOException("Unable to clone FileEditDelta"))
            End If
            Return New BxBinaryDocumentFileEditDelta(clonedFile)
        End Function

    End Class
End Namespace
