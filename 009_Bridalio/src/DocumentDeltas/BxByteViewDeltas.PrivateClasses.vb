Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Shared.Utitilities
Imports DeltaItems
Imports Deltas

Namespace DocumentDeltas
''' <summary>
''' wrapps a contigious parts of a BxBinaryDocument as a BxByteView Delta
''' </summary>
Class WrappedDocumentDelta
    Inherits Delta

    ''' <summary>
    ''' the non modifyable assigned document
    ''' </summary>
    ''' <remarks></remarks>
    Private document As Bridalio.Shared.CALTAVEX.BxBinaryDocument
    ''' <summary>
    ''' the offset in the nondeltafied BxBinaryDocument the deltafied bytes start
    ''' </summary>
    ''' <remarks></remarks>
    Private documentOffset As Long
    ''' <summary>
    ''' the length of this delta in bytes
    ''' </summary>
    ''' <remarks></remarks>
    Private deltaLength As Long
    ''' <summary>
    ''' indicates if this delta is modified or not. A modifed delta could not be unmodified.
    ''' </summary>
    ''' <remarks></remarks>
    Private modified As Boolean

#Region "graphviz"

    Protected Overrides ReadOnly Property Backcolor() As System.Drawing.Color
        Get
            Return Color.CornflowerBlue
        End Get
    End Property

    Protected Overrides ReadOnly Property ID() As Char
        Get
            Return "D"c
        End Get
    End Property

#End Region

    ''' <summary>
    ''' A wrapped document delta has no capacity, so appended bytes always become new deltas placed
    ''' right after this one. The full length is always reported as appended.
    ''' </summary>
    Public Overrides Function Append(ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Integer
        Dim aList As Delta
        'create a list of deltas
        'and append it
        aList = DeltaBase.FromBytes(buffer, bufferOffset, length)
        aList.InsertAfter(Me)

        Return length
    End Function

    Public Overrides Function GetDeltaString() As String
        ' {0:n} prints the length with group separators and two decimals, e.g. 1234 gives
        ' "1,234.00" under an en-US culture.
        Return [String].Format("[ WrappedBinaryDocumentDelta Length={0:n} Bytes ]", Me.Length)
    End Function

    ''' <summary>
    ''' Splitts the current delta in two parts
    ''' </summary>
    ''' <param name="offsetInDelta">the offset in delta to devide.</param>
    ''' <remarks>
    ''' <para>
    ''' the updates of length and documentOffset could be more elegant done before calling the method,
    ''' so you can eliminate some lines of code. But it's more save to do sensible changes twice at
    ''' two different locations.
    ''' </para>
    ''' </remarks>
    Private Sub SplitAt(ByVal offsetInDelta As Long)
        ' Example: documentOffset 100, Length 50, split at 20. This delta keeps bytes 100..119
        ' (length 20) and the new one covers 120..149 (length 30). The new delta is built before
        ' deltaLength is shortened because its length is read from Me.Length.
        Dim aNewDelta As WrappedDocumentDelta

        'create the new sibling delta which will contain all bytes to come
        aNewDelta = New WrappedDocumentDelta( _
            document, _
            documentOffset + offsetInDelta, _
            Me.Length - offsetInDelta, _
            True)
        'set the own length to the length of the first part
        deltaLength = offsetInDelta
        ' The second half goes directly after Me, so a caller inserting after Me lands exactly
        ' between the two halves.
        aNewDelta.InsertAfter(Me)

    End Sub

    Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal value As Byte, ByVal count As Long) As Long
        Dim singleByteDelta As Delta

        ' Offset 0 is the same position as the end of the previous delta. If that delta has more
        ' free capacity than count, the bytes are appended there and no new delta is created. The
        ' test is strict: capacity equal to count falls through.
        If offsetInDelta = 0 AndAlso Me.PreviousDelta.RemainingCapacity > count Then
            'as a special case: insertion between to delta items. Just insert at the head of the following delta (me)

            Dim Data() As Byte
            ReDim Data(0 To CInt(count) - 1)
            BxArrayUtil.FillArray(Data, value)
            PreviousDelta.Append(Data, 0, Data.Length)
            Data = Nothing
            Return count
        End If

        'how many bytes shall be inserted?
        singleByteDelta = DeltaBase.FromRepeatedByte(value, count)

        ' Front and end need no split. Only an offset strictly inside the delta splits it.
        If offsetInDelta = 0 Then
            '...insert at front
            singleByteDelta.InsertBefore(Me)
        ElseIf offsetInDelta = Me.Length Then
            '...insert at end
            singleByteDelta.InsertAfter(Me)
        Else
            'split the current delta
            SplitAt(offsetInDelta)
            ' After SplitAt this delta ends at offsetInDelta, so inserting after Me puts the bytes
            ' at exactly that offset.
            singleByteDelta.InsertAfter(Me)
        End If

        Return count

    End Function

    Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal count As Integer) As Integer

        ' Same shortcut as the single-value insert: a previous delta with spare capacity takes the
        ' bytes and this delta stays untouched.
        If offsetInDelta = 0 AndAlso Me.PreviousDelta.RemainingCapacity > count Then
            'special behaviour: if offset is at pos 0 and there is some capacity in the previous delta
            'then insert bytes at that delta.
            Me.PreviousDelta.Append(buffer, bufferOffset, count)
            Return count
        End If

        Dim abcList As Delta


        'create a list of BufferArrayDeltaItem. Maybe more than one is needed (dependend on buffersize)
        'the items are append to the abcList list
        abcList = DeltaBase.FromBytes(buffer, bufferOffset, count)

        'now insert (abcList)
        'special case: special positioning
        If offsetInDelta = 0 Then
            'at front
            abcList.InsertBefore(Me)
        ElseIf offsetInDelta = Me.Length Then
            'at end
            abcList.InsertAfter(Me)
        Else
            'std case: split the current delta
            SplitAt(offsetInDelta)
            ' SplitAt has shortened Me to offsetInDelta, so abcList ends up between the two
            ' halves.
            abcList.InsertAfter(Me)
        End If

        Return count

    End Function

    ''' <summary>
    ''' The file is loaded with automatic format detection and wrapped as a whole. The new delta is
    ''' marked modified because it was not part of the original document.
    ''' </summary>
    Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal aBinaryFilePath As String) As Long
        Dim wrapDelta As Delta

        'load the file
        Dim aDoc As Bridalio.Shared.CALTAVEX.BxBinaryDocument = Bridalio.Shared.CALTAVEX.BxFileIO.LoadFile(aBinaryFilePath, HexFileFormat.Auto)

        'create the delta object, wich wrapps the file
        wrapDelta = New WrappedDocumentDelta(aDoc, 0, aDoc.Length, True)

        'and insert at desired position
        If offsetInDelta = 0 Then
            '...insert at front
            wrapDelta.InsertBefore(Me)
        ElseIf offsetInDelta = Me.Length Then
            '...insert at end
            wrapDelta.InsertAfter(Me)
        Else
            'split the current delta
            SplitAt(offsetInDelta)
            wrapDelta.InsertAfter(Me)
        End If

        ' Reports the loaded document's length, not a byte count given by the caller.
        Return wrapDelta.Length

    End Function

    ''' <summary>
    ''' indicates if this delta is modified or not. A modifed delta could not be unmodified.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property IsModified() As Boolean
        Get
            ' Set only by the constructor. Nothing in this class sets it back to False.
            Return modified
        End Get
    End Property

    Public Overrides ReadOnly Property Length() As Long
        Get
            Return deltaLength
        End Get
    End Property

    ''' <summary>
    ''' Reads at most up to this delta's end and continues in the next delta at offset 0 for the
    ''' rest. Example: Length 10, deltaOffset 6, length 8 gives 4 bytes from the document and 4
    ''' requested from the next delta.
    ''' </summary>
    Public Overrides Function Read(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Integer
        Dim bytesRead As Integer
        document.Seek(Me.documentOffset + deltaOffset, IO.SeekOrigin.Begin)

        bytesRead = document.Read(buffer, bufferOffset, CInt(Math.Min(length, Me.Length - deltaOffset)))
        ' read data, return bytes read 
        If bytesRead < length Then
            ' A short read from the document also lands here, so the next delta fills whatever the
            ' document did not deliver.
            bytesRead += Me.NextDelta.ReadChained(0, buffer, bufferOffset + bytesRead, length - bytesRead)
        End If

        Return bytesRead
    End Function

    ''' <summary>
    ''' Because this is 0, the offset-0 shortcuts of the following delta never append into a wrapped
    ''' document delta. They create new deltas instead.
    ''' </summary>
    Public Overrides ReadOnly Property RemainingCapacity() As Long
        Get
            'a wrapped document delta has NO append capacity
            Return 0
        End Get
    End Property

    Public Overrides Function Remove(ByVal deltaOffset As Long, ByVal byteCount As Long) As Long
        ' An empty delta skips this check, so offset 0 is still accepted on it.
        If (Me.deltaLength > 0) AndAlso (deltaOffset >= Me.deltaLength) Then
            Throw New ArgumentOutOfRangeException("deltaOffset", "robin says: deltaOffset is bigger than delta length.")
        End If
        If deltaOffset < 0 Then
            Throw New ArgumentOutOfRangeException("deltaOffset", "robin says: deltaOffset can't be negative. Check the calling routines")
        End If
        If byteCount < 0 Then
            Throw New ArgumentOutOfRangeException("byteCount", "robin says: byteCount is negative. Check the calling routines")
        End If

        Dim total As Long

        'case 1: removing starts at the beginning of this delta
        If deltaOffset = 0 Then
            ' The whole delta is removed. Anything beyond its length is forwarded to the neighbour
            ' that followed it.
            If byteCount >= Me.Length Then
                If Me.NextDelta Is Nothing Then
                    Throw New NullReferenceException("robin says: the NextDelta Property can't be nothing")
                End If

                Dim nextDelta As Delta
                ' Taken before unlinking so the remaining removal continues from the delta that
                ' followed this one.
                nextDelta = Me.NextDelta
                ' Example: Length 10, byteCount 25 removes 10 here and asks the next delta for the
                ' other 15.
                total = Me.Length
                'remove Me from the delta list
                Me.RemoveMeFromList()

                'check if everything is replaced

                If total < byteCount Then
                    'not all bytes to remove are removed, so remove the other ones by calling Remove of next delta
                    total += nextDelta.Remove(0, byteCount - total)
                End If


            Else
                'b) if didn't completly remove this delta...
                'set new offset in carrier list for this delta
                'reduce the length of this delta
                Me.documentOffset += byteCount
                ' Head removal just moves the window. Example: documentOffset 100, Length 50,
                ' remove 20 gives documentOffset 120, Length 30.
                Me.deltaLength -= byteCount
                total = byteCount
            End If

        ElseIf deltaOffset + byteCount >= Me.Length Then
            'there is _no_ following data in this delta, so just take everything
            total = Me.deltaLength - (deltaOffset)

            ' total was taken from the old length, and the delta now ends at deltaOffset. Example:
            ' Length 50, deltaOffset 30, byteCount 40 removes 20 here and 20 from the next delta.
            Me.deltaLength = deltaOffset

            If byteCount > total Then
                total += Me.NextDelta.Remove(0, byteCount - total)
            End If

        Else
            '...there is following data which IS still in this delta
            total = byteCount  '--> all bytes to remove are in this delta

            'following data start offset
            Dim remainingDeltaStartOffset As Long
            'following data length
            Dim remainingLen As Long
            'insert reminder as new Delta-Item
            Dim tmp As WrappedDocumentDelta


            ' Example: documentOffset 100, Length 50, deltaOffset 10, byteCount 15. This delta
            ' keeps 100..109 (length 10) and the new delta covers 125..149 (length 25). Unlike
            ' SplitAt, the tail keeps this delta's modified flag.
            remainingDeltaStartOffset = Me.documentOffset + deltaOffset + byteCount
            remainingLen = Me.deltaLength - (deltaOffset + byteCount)

            'this delta fullfilles the byteCount, so there is no 
            'following data in this delta

            tmp = New WrappedDocumentDelta( _
            Me.document, _
            remainingDeltaStartOffset, _
            remainingLen, _
            Me.modified)

            ' Shortened only after remainingLen was computed from the old length.
            Me.deltaLength = deltaOffset
            tmp.InsertAfter(Me)

        End If

        'add test if the length is >=0
        'prevent propagation of this Error
        If Me.deltaLength < 0 Then
            ' Last check before the result is returned, so a negative length does not spread to
            ' later reads.
            Throw New NotSupportedException("robin says: _length can't become a value lesser than zero")
        End If

        Return total
    End Function

    Public Overrides Function Write(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal count As Integer) As Integer
        ' The write covers at least this whole delta, so it becomes a removal followed by fresh
        ' bytes in new deltas.
        If deltaOffset = 0 AndAlso count >= Me.Length Then
            'special case: it is possible to write over some deltas -> check the whole remove method
            'but there is a special case if the complete delta is affected.
            'then it is possible to insert new data before the current delta in the previous one. There you can insert without capacity restrictions
            If Me.PreviousDelta Is Nothing Then
                Throw New NullReferenceException("robin says: previousDelta is nessessary for inserting after deleting the whole delta")
            End If
            Dim prev As Delta
            Dim wList As Delta

            ' The previous delta is kept before Remove, because Remove unlinks this delta and may
            ' also remove following ones.
            prev = Me.PreviousDelta
            Me.Remove(deltaOffset, count)

            wList = DeltaBase.FromBytes(buffer, bufferOffset, count)

            ' Placed after prev, which is the spot this delta occupied.
            wList.InsertAfter(prev)


            ' Returns the number of bytes written, which the new delta list holds in total.
            Return count

        Else
            'guaranteed: the data which shall be written to the file fit in this delta (doesn't exceed the borders)

            'default case: replace data

            'remove current data
            Me.Remove(deltaOffset, count)

            'add new data
            Return Me.Insert(deltaOffset, buffer, bufferOffset, count)

        End If
    End Function

    ''' <summary>
    ''' Offset 0 is always accepted, even for an empty document. Any other offset must lie inside
    ''' the document. length must not exceed document.Length - offset.
    ''' </summary>
    Public Sub New(ByVal aDocument As BxBinaryDocument, ByVal offset As Long, ByVal length As Long, ByVal isModified As Boolean)
        If aDocument Is Nothing Then
            Throw New ArgumentNullException("aDocument")
        End If

        If (offset < 0) OrElse (offset > 0 AndAlso offset >= aDocument.Length) Then
            Throw New ArgumentOutOfRangeException("offset")
        End If

        If (aDocument.Length - offset) < length Then
            Throw New ArgumentOutOfRangeException("length")
        End If

        modified = isModified
        Me.document = aDocument
        Me.documentOffset = offset
        Me.deltaLength = length
    End Sub

    ''' <summary>
    ''' used to [dis]band a delta
    ''' if the delta which presented the file wants to be a deltaMover instance
    ''' then it first has to pull out all file contents as infinite string which is a 
    ''' performance cost and consumes a lot of memory.
    ''' So the calling BxByteViewDeltaDocument asks the delta to split the then
    ''' returned DeltaList on it's own place.
    ''' As a result, the file is only loaded/plugged when needed I mean wanted to be manipulated.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ConvertToSublist()
        ' The sublist covers exactly this delta's document range.
        Dim s As Bridalio.Shared.CALTAVEX.BxBinaryDocumentSublist

        'I need to break up (the real BxBinaryDocument), then
        ' collect the artifacts from the BxBinaryDocument
        ' at least I have to free the occupied handle
        s = document.CreateSubList(documentOffset, deltaLength)
        ' ReplaceDelta is handed Me while it is still linked in the chain. The unlink only follows
        ' afterwards.
        s.ReplaceDelta(Me)

        'remove myself...
        Me.RemoveMeFromList()

    End Sub

    ''' <summary>
    ''' Always throws, so no code path can duplicate a wrapped document delta.
    ''' </summary>
    Public Overrides Function Clone(ByVal offsetInDelta As Long, ByVal length As Long) As Delta
        Throw New NotSupportedException("cloning of a WrappedDocumentDelta is not supported. Check your source for an unusual design decision.")
    End Function

End Class
End Namespace
