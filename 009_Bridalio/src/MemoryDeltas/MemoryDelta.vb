Imports Bridalio.Shared.BxTypes
Imports Bridalio.Shared
Imports Bridalio.Shared.Utitilities
Namespace MemoryDeltas
    ''' <summary>
    ''' A piece of the original data held as a byte array in memory. It never takes appended bytes
    ''' and reports itself unmodified, so every insert lands in a neighbouring or new delta.
    ''' </summary>
    Friend Class MemoryDelta
        Inherits DeltaBase

        Private Mem As Byte()

        Protected Overrides ReadOnly Property Backcolor() As System.Drawing.Color
            Get
                Return System.Drawing.Color.FromArgb(255, 213, 235, 169)
            End Get
        End Property

        Protected Overrides ReadOnly Property ID() As Char
            Get
                Return "O"c
            End Get
        End Property

        ''' <summary>
        ''' Returning 0 refuses every append, so callers put the bytes into a new InsertDelta
        ''' instead.
        ''' </summary>
        Public Overrides Function Append(ByVal buffer As Byte(), ByVal bufferOffset As Integer, ByVal byteCount As Integer) As Integer
            Return 0
        End Function

        Public Overrides Function GetDeltaString() As String
            Return "[Original (Memory) Len:" & Me.Length & "]"
        End Function


        '''<summary>splittet this delta in zwei teilen hintereinander einfügt</summary>
        ''' <param name="offset">offset at which this memroydelta will be splitted used as bytecount of the first part and offset for the second</param>
        Private Sub SplitAt(ByVal offset As Long)
            Dim p As Integer = CInt(offset)  'OverflowException if offset too large
            Dim d As DeltaBase
            Dim part2len As Integer = Me.Mem.Length - p
            Dim part2(part2len - 1) As Byte
            ' The tail must be copied out before the ReDim below cuts it off. Example: 10 bytes
            ' split at 4 leaves 4 here and moves 6 into the new delta behind this one.
            Buffer.BlockCopy(Me.Mem, p, part2, 0, part2.Length)
            d = New MemoryDelta(part2)
            d.InsertBehind(Me)
            ReDim Preserve Me.Mem(p - 1)
        End Sub

        Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal aByte As Byte, ByVal count As Long) As Long
            ' An offset equal to Length is only accepted on an empty delta. Inserting at the end
            ' of a non-empty one goes through the next delta at offset 0.
            If deltaOffset < 0 OrElse deltaOffset > Me.Mem.Length OrElse (Me.Mem.Length > 0 AndAlso deltaOffset = Me.Mem.Length) Then
                Throw New ArgumentOutOfRangeException("offsetInDelta")
            End If
            If count < 0 Then
                Throw New ArgumentOutOfRangeException("count")
            End If
            Dim i As Integer
            Dim b As Byte()
            If deltaOffset = 0 Then
                ' At offset 0 the bytes first fill whatever room the previous delta has left, and
                ' only the rest becomes a new InsertDelta before this one. When there is no room,
                ' i stays 0 and all bytes go into the new delta.
                If Me.PreviousDelta.RemainingCapacity > 0 Then
                    b = ByteRepeater.Repeat(aByte, Math.Min(Me.PreviousDelta.RemainingCapacity, count))
                    i = Me.PreviousDelta.Append(b, 0, b.Length)
                End If
                If count > i Then
                    Dim d As DeltaBase = InsertDelta.CreateFilled(aByte, count - i)
                    d.InsertBefore(Me)
                End If
            Else
                ' The split puts the tail behind this part, and the new bytes are then linked
                ' directly behind this part, which places them between the two halves.
                Me.SplitAt(deltaOffset)
                Dim d As DeltaBase = InsertDelta.CreateFilled(aByte, count)
                d.InsertBehind(Me)
            End If
            Return count
        End Function

        Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal buffer As Byte(), ByVal bufferOffset As Integer, ByVal byteCount As Integer) As Integer
            If deltaOffset < 0 OrElse deltaOffset > Me.Mem.Length OrElse (Me.Mem.Length > 0 AndAlso deltaOffset = Me.Mem.Length) Then
                Throw New ArgumentOutOfRangeException("deltaOffset")
            End If
            If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
            If bufferOffset < 0 OrElse bufferOffset > buffer.Length OrElse (buffer.Length > 0 AndAlso bufferOffset = buffer.Length) Then
                Throw New ArgumentOutOfRangeException("array")
            End If
            If byteCount < 0 OrElse byteCount > (buffer.Length - bufferOffset) Then
                Throw New ArgumentOutOfRangeException("count")
            End If

            If deltaOffset = 0 Then
                ' Needs a previous delta. Whatever it does not take, starting at bufferOffset + i,
                ' becomes a new InsertDelta in front of this one.
                Dim i As Integer = Me.PreviousDelta.Append(buffer, bufferOffset, byteCount)
                If byteCount > i Then
                    Dim d As DeltaBase = InsertDelta.Create(buffer, CInt(bufferOffset + i), CInt(byteCount - i))
                    d.InsertBefore(Me)
                End If
            Else
                Me.SplitAt(deltaOffset)
                Dim d As DeltaBase = InsertDelta.Create(buffer, bufferOffset, byteCount)
                d.InsertBehind(Me)
            End If

            Return byteCount
        End Function

        Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal aBinaryFilePath As String) As Long
            If (aBinaryFilePath Is Nothing) Then
                Throw New ArgumentNullException("aBinaryFilePath")
            End If
            If (Not System.IO.File.Exists(aBinaryFilePath)) Then
                Throw New System.IO.FileNotFoundException("failed to insert a document into the originalFileDelta", "aBinaryFilePath")
            End If
            Dim doc As Bridalio.Shared.CALTAVEX.BxBinaryDocument = Bridalio.Shared.CALTAVEX.BxFileIO.LoadFile(aBinaryFilePath, HexFileFormat.Auto)
            ' An empty document leaves the chain untouched and returns 0.
            If (doc.Length > 0) Then
                Dim rDelta As New DocumentDelta(doc, 0, doc.Length, True)
                If deltaOffset = 0 Then
                    rDelta.InsertBefore(Me)
                Else
                    Me.SplitAt(deltaOffset)
                    rDelta.InsertBehind(Me)
                End If
            End If
            Return doc.Length
        End Function

        Public Overrides ReadOnly Property IsModified() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property Length() As Long
            Get
                Return Me.Mem.Length
            End Get
        End Property

        Public Overrides Function Read(ByVal deltaOffset As Long, ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer
            Dim arrayLen As Integer = Me.Mem.Length
            Dim outArrayLen As Integer = buffer.Length
            If deltaOffset < 0 OrElse deltaOffset > arrayLen OrElse (arrayLen > 0 AndAlso deltaOffset = arrayLen) Then
                Throw New ArgumentOutOfRangeException("deltaOffset")
            End If
            If buffer Is Nothing Then Throw New ArgumentNullException("array")
            If offset < 0 OrElse offset > outArrayLen OrElse (outArrayLen > 0 AndAlso outArrayLen = offset) Then
                Throw New ArgumentOutOfRangeException("offset")
            End If
            If count < 0 OrElse count > (outArrayLen - offset) Then
                Throw New ArgumentOutOfRangeException("count")
            End If
            ' Copies what this delta holds from deltaOffset and asks the following deltas for the
            ' rest. Example: 10 bytes, deltaOffset 7, count 5 copies 3 here and reads 2 from the
            ' next delta at its offset 0.
            Dim l As Integer = CInt(Math.Min(CLng(count), CLng(arrayLen - deltaOffset)))
            System.Buffer.BlockCopy(Me.Mem, CInt(deltaOffset), buffer, offset, l)
            If count > l Then
                l += Me.NextDelta.Read(0, buffer, offset + l, count - l)
            End If
            Return l
        End Function

        Public Overrides ReadOnly Property RemainingCapacity() As Long
            Get
                Return 0
            End Get
        End Property

        Public Overrides Function Remove(ByVal deltaOffset As Long, ByVal byteCount As Long) As Long
            If deltaOffset < 0 OrElse deltaOffset > Me.Mem.Length OrElse (Me.Mem.Length > 0 AndAlso Me.Mem.Length = deltaOffset) Then
                Throw New ArgumentOutOfRangeException("deltaOffset")
            End If
            If byteCount < 0 Then
                Throw New ArgumentOutOfRangeException("count")
            End If

            ' toDelete is the part inside this delta. Any excess is removed from the next delta
            ' before this one changes, so the return value counts bytes removed across the chain.
            Dim toDelete As Long = Math.Min(byteCount, CLng(Me.Mem.Length - CInt(deltaOffset)))
            Dim toDeleteSpan As Long
            If toDelete < byteCount Then
                toDeleteSpan = Me.NextDelta.Remove(0, byteCount - toDelete)
            End If
            ' There are four shapes. Removing the whole delta unlinks it. Removing a head copies
            ' the rest into a new array. Removing a tail cuts the array at deltaOffset. Removing a
            ' middle shifts the tail down and then shortens the array. Example for the middle
            ' case: 10 bytes, offset 3, 4 removed moves bytes 7 to 9 to positions 3 to 5 and keeps
            ' 6 bytes.
            If deltaOffset = 0 AndAlso toDelete = Me.Mem.Length Then
                Me.RemoveMeFromList()
            ElseIf deltaOffset = 0 Then
                Dim a(CInt(Me.Mem.Length - toDelete - 1)) As Byte
                Buffer.BlockCopy(Me.Mem, CInt(toDelete), a, 0, a.Length)
                Me.Mem = a
            ElseIf (CLng(deltaOffset + toDelete) = Me.Mem.Length) Then
                ReDim Preserve Me.Mem(CInt(deltaOffset - 1))
            Else
                BxArrayUtil.SafeCopy(Me.Mem, CInt(deltaOffset + toDelete), Me.Mem, CInt(deltaOffset), CInt(Me.Mem.Length - deltaOffset - toDelete))
                ReDim Preserve Me.Mem(CInt(Me.Mem.Length - toDelete - 1))
            End If
            Return toDelete + toDeleteSpan
        End Function

        Public Overrides Function Write(ByVal deltaOffset As Long, ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer
            If deltaOffset < 0 OrElse deltaOffset > Me.Mem.Length OrElse (Me.Mem.Length > 0 AndAlso Me.Mem.Length = deltaOffset) Then
                Throw New ArgumentOutOfRangeException("deltaOffset")
            End If
            If buffer Is Nothing Then Throw New ArgumentNullException("array")
            If offset < 0 OrElse offset > buffer.Length OrElse (buffer.Length > 0 AndAlso buffer.Length = offset) Then
                Throw New ArgumentOutOfRangeException("offset")
            End If
            If count < 0 OrElse count > (buffer.Length - offset) Then
                Throw New ArgumentOutOfRangeException("count")
            End If

            ' The previous delta is saved before Remove, since removing the whole delta unlinks
            ' this one and the new bytes must then go behind the saved neighbour.
            Dim kopf315 As DeltaBase = Me.PreviousDelta
            Dim spezialfall As Boolean = deltaOffset = 0 And count >= Me.Length
            Me.Remove(deltaOffset, count)
            If spezialfall Then
                Dim an4 As InsertDelta
                an4 = InsertDelta.Create(buffer, offset, count)
                an4.InsertBehind(kopf315)
            ElseIf deltaOffset = Me.Mem.Length Then
                Me.NextDelta.Insert(0, buffer, offset, count)
            Else
                Me.Insert(deltaOffset, buffer, offset, count)
            End If
            Return count
        End Function

        Public Sub New(ByVal mem As Byte())
            Me.Mem = mem
        End Sub

        Public Sub New(ByVal filename As String)
            ' Loads the whole file into memory, and FileShare.ReadWrite lets other handles keep
            ' the file open for writing. A file longer than Integer.MaxValue makes CInt throw.
            Using fsToWrap As New System.IO.FileStream(filename, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
                Me.Mem = New System.IO.BinaryReader(fsToWrap).ReadBytes(CInt(fsToWrap.Length))
            End Using
        End Sub

        Public Overrides Function Clone(ByVal aDeltaIndex As Long, ByVal aLength As Long) As DeltaBase
            If (aDeltaIndex < 0) Then
                Throw New ArgumentOutOfRangeException("aDeltaIndex")
            End If
            If (aLength < 0) Then
                Throw New ArgumentOutOfRangeException("aLength")
            End If
            If (aDeltaIndex + aLength > Me.Length) Then
                Throw New ArgumentOutOfRangeException("aLength")
            End If
            ' The copy makes the clone independent of this delta's array, and a zero length gives
            ' an empty delta.
            Dim a(CInt(aLength) - 1) As Byte
            Buffer.BlockCopy(Me.Mem, CInt(aDeltaIndex), a, 0, a.Length)
            Return New MemoryDelta(a)
        End Function
    End Class
End Namespace
