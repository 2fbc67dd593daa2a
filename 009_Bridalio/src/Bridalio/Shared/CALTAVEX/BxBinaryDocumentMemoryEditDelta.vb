Imports System.IO
Namespace Global.Bridalio.[Shared].CALTAVEX

#Const DEBUGBinaryDocumentEditDelta = True

    ''' <summary>
    ''' BxBinaryDocumentMemoryEditDelta represents one piece
    ''' of the document
    ''' </summary>
    ''' <remarks>each BxBinaryDocumentMemoryEditDelta can used as list</remarks>
    Friend Class BxBinaryDocumentMemoryEditDelta
        Inherits BxBinaryDocumentEditDelta

        ''' <summary>
        ''' max. Capacity in Bytes
        ''' </summary>
        Public Const MaximumCapacity As Integer = 65536

        ''' <summary>
        ''' Liste dient als Speicher für Inserts und Replaces.
        ''' </summary>
        Private ReadOnly _internalList As List(Of Byte)

        ''' <summary>
        ''' stores the calculate internalList Size into this localvariable for
        ''' returning the length in the length property to avoid repeated
        ''' recalculating for better performance.
        ''' NOTE: the value must recalculated at the end of each modification of the internalList
        ''' </summary>
        Private _storedInternalListSize As Long = 0

        ''' <summary>
        ''' Salmon marks pieces that hold changed bytes in memory; original-file pieces use Tan.
        ''' </summary>
        Protected Overrides ReadOnly Property Backcolor As Color
            Get
                Return Color.Salmon
            End Get
        End Property

        ''' <summary>
        ''' "M" tags this piece kind, next to "O" for original-file pieces.
        ''' </summary>
        Protected Overrides ReadOnly Property ID As Char
            Get
                Return "M"c
            End Get
        End Property

        ''' <summary>
        ''' This returns the cached size, so every method that changes _internalList must refresh
        ''' _storedInternalListSize before it returns.
        ''' </summary>
        Public Overrides ReadOnly Property Length As Long
            Get
                Return _storedInternalListSize
            End Get
        End Property

        ''' <summary>
        ''' Geber des Datenblocks, welcher mit dem selben Wert die Länge intCount hat.
        ''' </summary>
        ''' <param name="value">Wert</param>
        ''' <param name="intCount">length des Datenblocks</param>
        ''' <returns>die Nutzdaten als Byte-Array</returns>
        Public Shared Function ConstantDataBlockToArray(value As Byte, intCount As Long) As Byte()
            ' An upper bound of intCount - 1 makes the array exactly intCount long, and a count of
            ' 0 gives an empty array. For example, value 7 with count 3 gives {7, 7, 7}.
            Dim tempBytes(intCount - 1) As Byte
            For i As Integer = 0 To tempBytes.Length - 1
                tempBytes(i) = value
            Next i
            Return tempBytes
        End Function

        Private Shared Function GetInsertArray(array() As Byte, offset As Integer, count As Integer) As Byte()
            Dim bytes() As Byte
            ' When the whole array is requested, the caller's array is returned as is and no copy
            ' is made.
            If offset = 0 AndAlso count = array.Length Then
                bytes = array
            Else
                ' For a partial range the bytes are copied. For example, offset 2 and count 3 from
                ' a 10-byte array gives a new array of length 3.
                ReDim bytes(count - 1)
                Buffer.BlockCopy(array, offset, bytes, 0, count)
            End If
            Return bytes
        End Function

        ''' <summary>
        ''' Keeps bytes [0, aDeltaIndex) here and moves [aDeltaIndex, Count) into a new piece linked
        ''' right after this one. For example, a 10-byte piece cut at 4 keeps 4 bytes, and the new
        ''' piece gets 6. A cut at Count leaves an empty new piece.
        ''' </summary>
        Private Sub CutMeIntoTwoPartsAt(aDeltaIndex As Long)
            If (aDeltaIndex < 0) OrElse ((_internalList.Count > 0) AndAlso (aDeltaIndex > _internalList.Count)) Then Throw New ArgumentOutOfRangeException("aDeltaIndex")
            Dim lPosition As Integer = CInt(aDeltaIndex)
            Dim btmp(_internalList.Count - lPosition - 1) As Byte
            ' The tail is copied out before RemoveRange drops it from this list.
            _internalList.CopyTo(lPosition, btmp, 0, btmp.Length)
            Dim aNewDelta As BxBinaryDocumentDelta = CreateNew(btmp, 0, btmp.Length)
            _internalList.RemoveRange(lPosition, btmp.Length)
            aNewDelta.InsertAfter(Me)
            _storedInternalListSize = _internalList.Count
        End Sub

        Public Overrides Function Append(array() As Byte, offset As Integer, count As Integer) As Integer
            ' Takes only what still fits under MaximumCapacity and returns that number, so the
            ' caller must place the rest elsewhere. For example, with 65000 bytes held, appending
            ' 1000 takes 536.
            Dim lFitInThisDelta As Integer = CInt(Math.Min(RemainingCapacity, count))
            If lFitInThisDelta > 0 Then
                Dim src() As Byte = GetInsertArray(array, offset, lFitInThisDelta)
                If (src.Length + _internalList.Count) > MaximumCapacity Then Throw New IOException
                _internalList.AddRange(src)
            End If
            _storedInternalListSize = _internalList.Count
            Return lFitInThisDelta
        End Function

        ''' <summary>
        ''' Returns count even when the bytes end up spread over this piece, the previous piece and
        ''' new pieces.
        ''' </summary>
        Public Overrides Function Insert(deltaOffset As Long, valueToInsert As Byte, count As Long) As Long
            ' Unlike the array overload, deltaOffset here must lie strictly inside a non-empty
            ' piece.
            If ((deltaOffset < 0) OrElse ((_internalList.Count > 0) AndAlso (deltaOffset >= _internalList.Count))) Then Throw New ArgumentOutOfRangeException("deltaOffset")
            If (count < 0) Then Throw New ArgumentOutOfRangeException("count")
            ' If the bytes fit, they go straight into this list at deltaOffset.
            If (count <= RemainingCapacity) Then
                _internalList.InsertRange(CInt(deltaOffset), ConstantDataBlockToArray(valueToInsert, count))
            Else
                If (deltaOffset = 0) Then
                    ' More than 20 bytes get a piece of their own in front of this one, instead of
                    ' first filling the previous piece.
                    If (count > 20) Then
                        Dim delta As BxBinaryDocumentDelta = CreateNew(valueToInsert, count)
                        delta.InsertBefore(Me)
                    Else
                        Dim x() As Byte = ConstantDataBlockToArray(valueToInsert, count)
                        ' Small counts first fill the spare capacity of the previous piece. Only
                        ' the part that does not fit goes into a new piece before this one.
                        Dim i As Integer = PreviousDelta.Append(x, 0, x.Length)
                        If (i < count) Then
                            Dim delta As BxBinaryDocumentDelta = CreateNew(valueToInsert, count - i)
                            delta.InsertBefore(Me)
                        End If
                    End If
                Else
                    ' After the cut this piece ends at deltaOffset, so an append here lands at the
                    ' insertion point. RemainingCapacity has to be read again because the cut
                    ' freed space.
                    CutMeIntoTwoPartsAt(deltaOffset)
                    If (count <= RemainingCapacity) Then
                        _internalList.AddRange(ConstantDataBlockToArray(valueToInsert, count))
                    Else
                        Dim aNewDelta As BxBinaryDocumentDelta = CreateNew(valueToInsert, count)
                        aNewDelta.InsertAfter(Me)
                    End If
                End If
            End If
            _storedInternalListSize = _internalList.Count
            Return count
        End Function

        Public Overrides Function Insert(deltaOffset As Long, array() As Byte, offset As Integer, count As Integer) As Integer
            ' deltaOffset may equal Count here, which appends at the end of this piece.
            If ((deltaOffset < 0) OrElse ((_internalList.Count > 0) AndAlso (deltaOffset > _internalList.Count))) Then Throw New ArgumentOutOfRangeException("deltaOffset")
            If (array Is Nothing) Then Throw New ArgumentNullException("array")
            ' offset must point inside the array unless the array is empty.
            If ((offset < 0) OrElse (offset > array.Length) OrElse ((array.Length > 0) AndAlso (offset >= array.Length))) Then Throw New ArgumentOutOfRangeException("offset")
            If ((count < 0) OrElse ((array.Length - offset) < count)) Then Throw New ArgumentOutOfRangeException("count")

            If (count <= RemainingCapacity) Then
                '--------------------------------------------------------
                '------- (array, arrayOffset, count) bytes fit ----------
                '--------------------------------------------------------
                _internalList.InsertRange(CInt(deltaOffset), GetInsertArray(array, offset, count))
            Else
                If (deltaOffset = 0) Then
                    ' There is no 20-byte threshold here: the previous piece always absorbs what
                    ' it can, and the rest goes into a new piece before this one.
                    Dim i As Integer = PreviousDelta.Append(array, offset, count)
                    If (i < count) Then
                        Dim aNewDelta As BxBinaryDocumentDelta = CreateNew(array, offset + i, count - i)
                        aNewDelta.InsertBefore(Me)
                    End If
                Else
                    CutMeIntoTwoPartsAt(deltaOffset)
                    If (count <= RemainingCapacity) Then
                        _internalList.AddRange(GetInsertArray(array, offset, count))
                    Else
                        Dim aNewDelta As BxBinaryDocumentDelta = CreateNew(array, offset, count)
                        aNewDelta.InsertAfter(Me)
                    End If
                End If
            End If
            _storedInternalListSize = _internalList.Count
            Return count
        End Function

        ''' <summary>
        ''' Reads from this piece, then continues from the start of each following piece until count
        ''' bytes are read or the sentinel is reached. The result can be smaller than count at the
        ''' end of the document.
        ''' </summary>
        Public Overrides Function Read(deltaOffset As Long, array() As Byte, offset As Integer, count As Integer) As Integer
            ' deltaOffset must lie inside the piece. Offset 0 is still accepted when the piece is
            ' empty.
            If (deltaOffset < 0) OrElse (deltaOffset > _internalList.Count) OrElse ((_internalList.Count > 0) AndAlso (deltaOffset = _internalList.Count)) Then Throw New ArgumentOutOfRangeException("deltaOffset")
            If (array Is Nothing) Then Throw New ArgumentNullException("array")
            If (offset < 0) OrElse (offset > array.Length) OrElse ((array.Length > 0) AndAlso (offset >= array.Length)) Then Throw New ArgumentOutOfRangeException("offset")
            If (count < 0) OrElse (count > (array.Length - offset)) Then Throw New ArgumentOutOfRangeException("count")

            '----------------------------------
            '------ read from first delta ----
            '----------------------------------
            Dim lBytesFoundInFirstDelta As Integer = CInt(Math.Min(_internalList.Count - deltaOffset, count))
            _internalList.CopyTo(CInt(deltaOffset), array, offset, lBytesFoundInFirstDelta)

            If (lBytesFoundInFirstDelta < count) Then
                '-----------------------------------------------------------------------------------
                '--------------------read data from other deltas--------------------------------
                '-----------------------------------------------------------------------------------
                Dim tempDelta As BxBinaryDocumentDelta = NextDelta
                While (Not tempDelta.IsSentinel) AndAlso (lBytesFoundInFirstDelta < count)
                    Dim aChunkSize As Integer = count - lBytesFoundInFirstDelta
                    ' Each following piece is read from its start, and at most its own length is
                    ' taken from it.
                    If (aChunkSize < tempDelta.Length) Then
                        lBytesFoundInFirstDelta += tempDelta.Read(0, array, offset + lBytesFoundInFirstDelta, aChunkSize)
                    Else
                        lBytesFoundInFirstDelta += tempDelta.Read(0, array, offset + lBytesFoundInFirstDelta, CInt(tempDelta.Length))
                    End If
                    tempDelta = tempDelta.NextDelta
                End While
            End If
            Return lBytesFoundInFirstDelta

        End Function

        ''' <summary>
        ''' For example, 60000 bytes held leaves 65536 - 60000 = 5536.
        ''' </summary>
        Public Overrides ReadOnly Property RemainingCapacity As Long
            Get
                Return (MaximumCapacity - _internalList.Count)
            End Get
        End Property

        ''' <summary>
        ''' Returns the number of bytes actually removed. This can be less than count when the
        ''' sentinel is reached first.
        ''' </summary>
        Public Overrides Function Remove(deltaOffset As Long, count As Long) As Long
            If (deltaOffset < 0) OrElse (deltaOffset > _internalList.Count) OrElse ((_internalList.Count > 0) AndAlso (deltaOffset = _internalList.Count)) Then Throw New ArgumentOutOfRangeException("deltaOffset")
            If (count < 0) Then Throw New ArgumentOutOfRangeException("count")
            ' A removal that starts at 0 and covers the whole piece unlinks this piece. The excess
            ' is then taken from the pieces that follow.
            If (deltaOffset = 0) AndAlso (count >= _internalList.Count) Then
#If DEBUGBinaryDocumentEditDelta Then
                Debug.Print("Remove: Lösche ganze EditDelta")
#End If
                ' For example, a 10-byte piece asked to remove 25 leaves 15 to take from the next
                ' pieces.
                Dim totalRemovedBytes As Long = count - _internalList.Count
                ' The successor is captured before this piece leaves the list, so the walk can
                ' continue from it.
                Dim nextMe As BxBinaryDocumentDelta = NextDelta
                RemoveMeFromList()
                ' Pieces shorter than the remainder are dropped whole. The first piece that is
                ' long enough removes the rest itself.
                While (totalRemovedBytes > 0) AndAlso (Not (TypeOf (nextMe) Is BxBinaryDocumentSentinelDelta))
                    If (nextMe.Length < totalRemovedBytes) Then
                        totalRemovedBytes -= nextMe.Length
                        Dim tmp2 As BxBinaryDocumentDelta = nextMe.NextDelta
                        nextMe.RemoveMeFromList()
                        nextMe = tmp2
                    Else
                        ' That piece is expected to take the whole remainder. Anything left over
                        ' means the chain is inconsistent.
                        totalRemovedBytes -= nextMe.Remove(0, totalRemovedBytes)
                        If totalRemovedBytes <> 0 Then
                            Throw New IOException("an unexpected state occured during an delete operation")
                        End If
                    End If
                End While
                '-----------------------------------------------------------------------------
                '----------- totalRemovedBytes enthält die noch nicht gelöschten
                '----------- bytes die gelöscht werden sollen
                '----------- es ist garantiert das count-totalRemovedBytes <= count sein wird
                '-----------------------------------------------------------------------------
                Dim byteCountIDeleted As Long = count - totalRemovedBytes
                _storedInternalListSize = _internalList.Count
                Return byteCountIDeleted
            Else
                '-----------------------------------------------------------------------------
                '------------ ist Pos+byteCount kleiner als die Länge des Deltas
                '------------ dann wird ein normales löschen durchgeführt
                '-----------------------------------------------------------------------------
                Dim byteCountIDeleted As Long = Math.Min(_internalList.Count - deltaOffset, count)
                _internalList.RemoveRange(CInt(deltaOffset), CInt(byteCountIDeleted))
                If byteCountIDeleted < count Then
                    byteCountIDeleted += NextDelta.Remove(0, count - byteCountIDeleted)
                End If
                _storedInternalListSize = _internalList.Count
                Return byteCountIDeleted
            End If
        End Function

        ''' <summary>
        ''' Overwriting is done as a removal followed by an insertion of the same count.
        ''' </summary>
        Public Overrides Function Write(deltaOffset As Long, array() As Byte, offset As Integer, count As Integer) As Integer
            If (deltaOffset < 0) OrElse (deltaOffset > _internalList.Count) OrElse ((_internalList.Count > 0) AndAlso (deltaOffset = _internalList.Count)) Then Throw New ArgumentOutOfRangeException("deltaOffset")
            If (array Is Nothing) Then Throw New ArgumentNullException("array")
            If (offset < 0) OrElse (offset > array.Length) OrElse ((array.Length > 0) AndAlso (offset = array.Length)) Then Throw New ArgumentOutOfRangeException("offset")
            If (count < 0) OrElse (count > (array.Length - offset)) Then Throw New ArgumentOutOfRangeException("count")

            Dim delta As BxBinaryDocumentDelta = Me
            ' Removing the whole piece would unlink it, so the previous piece is kept as the
            ' anchor for the new bytes.
            If (deltaOffset = 0) And (count >= Length) Then
                'weil Remove() den ganzen Delta entfernt, muss über den Vorgänger
                'gearbeitet werden.
                delta = PreviousDelta
            End If

            '--------  Daten löschen
            Remove(deltaOffset, count)
            '--------  neue Daten einfügen
            If delta Is Me Then
                Insert(deltaOffset, array, offset, count)
            Else
                ' The new piece goes right after the anchor, which is where the removed piece used
                ' to be.
                Dim aNewDelta As BxBinaryDocumentDelta = CreateNew(array, offset, count)
                aNewDelta.InsertAfter(delta)
            End If
            _storedInternalListSize = _internalList.Count
            Return count
        End Function

        Public Sub New(array() As Byte, offset As Integer, count As Integer)
            If (array Is Nothing) Then Throw New ArgumentNullException("array")
            If ((offset < 0) OrElse (offset > array.Length) OrElse ((array.Length > 0) AndAlso (offset >= array.Length))) Then Throw New ArgumentOutOfRangeException("offset")
            ' A single piece never holds more than MaximumCapacity bytes.
            If ((count < 0) OrElse (count > (array.Length - offset))) OrElse (count > MaximumCapacity) Then Throw New ArgumentOutOfRangeException("count")

            _internalList = New List(Of Byte)
            Dim newBuffer() As Byte = GetInsertArray(array, offset, count)
            _internalList.AddRange(newBuffer)
            _storedInternalListSize = _internalList.Count
        End Sub

        Public Sub New(value As Byte, count As Integer)
            MyBase.New()
            If (count < 0) Then Throw New ArgumentOutOfRangeException("count")

            Dim newBuffer() As Byte = ConstantDataBlockToArray(value, count)
            _internalList = New List(Of Byte)
            _internalList.AddRange(newBuffer)
            _storedInternalListSize = _internalList.Count
        End Sub

        Public Overrides Function GetDeltaString() As String
            Return String.Format("[Memory {0} Byte(s)]", Length)
        End Function

        ''' <summary>
        ''' The file is loaded as its own document and wrapped in one new piece. Returns that
        ''' piece's length, not a byte count copied into this piece.
        ''' </summary>
        Public Overrides Function Insert(offsetInDelta As Long, aFile As String) As Long
            If offsetInDelta < 0 Then Throw New ArgumentOutOfRangeException(NameOf(offsetInDelta))
            If aFile Is Nothing Then Throw New ArgumentNullException(NameOf(aFile))

            If Not (File.Exists(aFile)) Then
                Throw New FileNotFoundException("MemoryEditDelta.Insert(binaryFile) failed.", aFile)
            End If
            Dim document As BxBinaryDocument = BxFileIO.LoadFile(aFile, HexFileFormat.Auto)
            Dim aNewDelta As New BxBinaryDocumentWrappedDocumentDelta(document, 0, document.Length, True)
            If offsetInDelta = 0 Then
                aNewDelta.InsertBefore(Me)
            Else
                ' Splitting first makes this piece end at offsetInDelta, so the wrapped piece sits
                ' exactly at the insertion point.
                CutMeIntoTwoPartsAt(offsetInDelta)
                aNewDelta.InsertAfter(Me)
            End If
            Return aNewDelta.Length
        End Function

        ''' <summary>
        ''' Copies the range into a new, independent memory piece that is not linked into any list.
        ''' A length of 0 is accepted at any index up to Length.
        ''' </summary>
        Public Overrides Function Clone(aDeltaIndex As Long, aLength As Long) As BxBinaryDocumentDelta
            If (aLength <> 0) AndAlso (aDeltaIndex >= Me.Length) Then Throw New ArgumentOutOfRangeException(NameOf(aDeltaIndex))
            If (aDeltaIndex + aLength) > Me.Length Then Throw New ArgumentOutOfRangeException(NameOf(aDeltaIndex))

            If aLength < 0 Then Throw New ArgumentOutOfRangeException(NameOf(aLength))
            If aDeltaIndex < 0 Then Throw New ArgumentOutOfRangeException(NameOf(aDeltaIndex))

            Dim newDataBlock(aLength - 1) As Byte
            Me._internalList.CopyTo(CInt(aDeltaIndex), newDataBlock, 0, newDataBlock.Length)
            Dim newDeltaInstance As New BxBinaryDocumentMemoryEditDelta(newDataBlock, 0, newDataBlock.Length)
            Return newDeltaInstance
        End Function


        ''' <summary>
        ''' The list is cleared and the cached size is reset to 0, so Length reports 0 afterwards.
        ''' </summary>
        Protected Overrides Sub Dispose(disposing As Boolean)
            MyBase.Dispose(disposing)
            _internalList.Clear()
            _storedInternalListSize = 0
        End Sub

    End Class


End Namespace
