Option Explicit On

Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes
Namespace FileDeltas
    ''' <summary>
    ''' A piece that refers to a range (Start, Length) of a file on disk without holding its bytes.
    ''' Edits change the range or split it into several FileDelta pieces, and new bytes always live
    ''' in other delta types.
    ''' </summary>
    Friend Class FileDelta
        Inherits DeltaBase

        Private myFilepath As String
        Private mySpan As BxLongSpan

        Protected Overrides ReadOnly Property Backcolor() As System.Drawing.Color
            Get
                Return System.Drawing.Color.Tan
            End Get
        End Property

        Protected Overrides ReadOnly Property ID() As Char
            Get
                Return "O"c
            End Get
        End Property

        Public ReadOnly Property FilePath() As String
            Get
                Return myFilepath
            End Get
        End Property

        Public Function StartOffset() As Long
            Return mySpan.Start
        End Function

        Public Overrides ReadOnly Property Length() As Long
            <System.Diagnostics.DebuggerStepThrough()> Get
                Return mySpan.Length
            End Get
        End Property

        Public Overrides ReadOnly Property IsModified() As Boolean
            <System.Diagnostics.DebuggerStepThrough()> Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property RemainingCapacity() As Long
            <System.Diagnostics.DebuggerStepThrough()> Get
                Return 0
            End Get
        End Property

        Public Sub New(ByVal filePath As String)
            ' Debug builds assert construction on an STA thread. The file must exist, and the
            ' range covers the whole file at its length at this moment.
            System.Diagnostics.Debug.Assert(System.Threading.Thread.CurrentThread.GetApartmentState() = Threading.ApartmentState.STA, "OriginalFileDelta has been created outside the UI Thread")
            If Not System.IO.File.Exists(filePath) Then Throw New System.IO.FileNotFoundException("Datei wurde nicht gefunden", filePath)
            Me.myFilepath = filePath
            Dim info As New System.IO.FileInfo(filePath)
            Me.mySpan = New BxLongSpan(0, info.Length)
        End Sub

        Public Sub New(ByVal filePath As String, ByVal start As Long, ByVal length As Long)
            ' Takes the range as given; neither the file nor the bounds are checked here.
            System.Diagnostics.Debug.Assert(System.Threading.Thread.CurrentThread.GetApartmentState() = Threading.ApartmentState.STA, "OriginalFileDelta has been created outside the UI Thread")
            Me.myFilepath = filePath
            Me.mySpan = New BxLongSpan(start, length)
        End Sub

        Public Overrides Function Append(ByVal buffer As Byte(), ByVal bufferOffset As Integer, ByVal byteCount As Integer) As Integer
            Return 0
        End Function

        Private Sub SplitAt(ByVal offset As Long)
            ' The tail range is computed from the current Length before the span shrinks. Example:
            ' Start 100, Length 50, offset 20 leaves this at [100,20] and puts [120,30] behind it.
            Dim originalFileDelta As FileDelta = New FileDelta(Me.myFilepath, Me.mySpan.Start + offset, Me.Length - offset)
            Me.mySpan = New BxLongSpan(Me.mySpan.Start, offset)
            originalFileDelta.InsertBehind(Me)
        End Sub

        Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal buffer As Byte(), ByVal bufferOffset As Integer, ByVal byteCount As Integer) As Integer
            If buffer Is Nothing Then
                Throw New ArgumentNullException("buffer")
            ElseIf buffer.Length < bufferOffset + byteCount Then
                Throw New ArgumentOutOfRangeException("array")
            ElseIf bufferOffset < 0 Then
                Throw New ArgumentOutOfRangeException("bufferOffset", "mika says: a negative bufferoffset doesn't make any sense.")
            ElseIf byteCount < 0 Then
                Throw New ArgumentOutOfRangeException("byteCount", "mika says: a negative byteCount doesn't make any sense.")
            ElseIf deltaOffset < 0 Then
                Throw New ArgumentOutOfRangeException("deltaOffset", "mika says: a negative deltaOffset doesn't make any sense.")
            ElseIf deltaOffset > Me.Length Then
                Throw New ArgumentOutOfRangeException("deltaOffset", "mika says: deltaOffset ist bigger than delta itself.")
            End If

            ' An empty insert returns before any split, so it never leaves an empty delta in the
            ' chain.
            If byteCount = 0 Then
                Return 0
            End If
            If deltaOffset = 0 Then
                Dim appendCount As Integer = PreviousDelta.Append(buffer, bufferOffset, byteCount)
                If (appendCount < byteCount) Then
                    Me.InsertNew(BxPositionReferencePoint.Before, buffer, bufferOffset + appendCount, byteCount - appendCount)
                End If
            ElseIf (deltaOffset = Me.Length) Then
                Me.InsertNew(BxPositionReferencePoint.After, buffer, bufferOffset, byteCount)
            Else
                ' This is a three-way split: this delta keeps [Start, deltaOffset), the new bytes
                ' follow, then a FileDelta holds the rest. The remainder uses Me.Length before
                ' mySpan is shortened, and secondDelta must be linked before the remainder is
                ' linked behind it.
                Dim originalFileDelta As FileDelta = New FileDelta(Me.myFilepath, Me.mySpan.Start + deltaOffset, Me.Length - deltaOffset)
                Dim secondDelta As InsertDelta = InsertDelta.Create(buffer, bufferOffset, byteCount)
                Me.mySpan = New BxLongSpan(Me.mySpan.Start, deltaOffset)
                secondDelta.InsertBehind(Me)
                originalFileDelta.InsertBehind(secondDelta)
            End If
            Return byteCount
        End Function

        Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal aByte As Byte, ByVal count As Long) As Long
            If (deltaOffset < 0 Or deltaOffset > Me.Length) Then
                Throw New ArgumentOutOfRangeException("offsetInDelta")
            ElseIf (count < 0) Then
                Throw New ArgumentOutOfRangeException("count")
            ElseIf (deltaOffset = 0) Then
                ' Fills of more than 20 bytes skip the previous delta and go straight into a new
                ' filled delta. Shorter ones are offered to the previous delta first, and any rest
                ' goes in front of this one.
                If (count > 20) Then
                    InsertDelta.CreateFilled(aByte, count).InsertBefore(Me)
                Else
                    Dim a() As Byte = ByteRepeater.Repeat(aByte, count)
                    Dim appendBytes As Integer = PreviousDelta.Append(a, 0, a.Length)
                    If (appendBytes < count) Then
                        InsertDelta.CreateFilled(aByte, count - appendBytes).InsertBefore(Me)
                    End If
                End If
            ElseIf ((deltaOffset = Me.Length)) Then
                Me.InsertNew(BxPositionReferencePoint.After, aByte, count)
            Else
                Dim originalFileDelta As FileDelta = New FileDelta(Me.myFilepath, Me.mySpan.Start + deltaOffset, Me.Length - deltaOffset)
                Dim secondDelta As InsertDelta = InsertDelta.CreateFilled(aByte, count)
                Me.mySpan = New BxLongSpan(Me.mySpan.Start, deltaOffset)
                secondDelta.InsertBehind(Me)
                originalFileDelta.InsertBehind(secondDelta)
            End If
            Return count
        End Function

        Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal aBinaryFilePath As String) As Long
            If (deltaOffset < 0) Then
                Throw New ArgumentOutOfRangeException("offsetInDelta")
            ElseIf (aBinaryFilePath Is Nothing) Then
                Throw New ArgumentNullException("aBinaryFilePath")
            ElseIf (Not System.IO.File.Exists(aBinaryFilePath)) Then
                Throw New System.IO.FileNotFoundException("OriginalFileDelta.Insert(binaryFile) failed.", "aBinaryFilePath")
            Else
                Dim doc As Bridalio.Shared.CALTAVEX.BxBinaryDocument = Bridalio.Shared.CALTAVEX.BxFileIO.LoadFile(aBinaryFilePath, HexFileFormat.Auto)
                Dim rDelta As New DocumentDelta(doc, 0, doc.Length, True)
                ' At offset 0 the document goes in front; otherwise this delta is split and the
                ' document is placed between the halves.
                If deltaOffset = 0 Then
                    rDelta.InsertBefore(Me)
                Else
                    Me.SplitAt(deltaOffset)
                    rDelta.InsertBehind(Me)
                End If
                Return rDelta.Length
            End If
        End Function

        Public Overrides Function Write(ByVal deltaOffset As Long, ByVal buffer As Byte(), ByVal bufferOffset As Integer, ByVal byteCount As Integer) As Integer
            If (buffer Is Nothing) Then
                Throw New ArgumentNullException("buffer")
            ElseIf (buffer.Length < bufferOffset + byteCount) Then
                Throw New ArgumentOutOfRangeException("buffer", "mika says: (bufferOffset+byteCount) is bigger than the length of buffer.")
            ElseIf (bufferOffset < 0) Then
                Throw New ArgumentOutOfRangeException("bufferOffset", "mika says: a negative bufferoffset doesn't make any sense.")
            ElseIf (byteCount < 0) Then
                Throw New ArgumentOutOfRangeException("byteCount", "mika says: a negative byteCount doesn't make any sense.")
            ElseIf (deltaOffset < 0) Then
                Throw New ArgumentOutOfRangeException("deltaOffset", "mika says: a negative deltaOffset doesn't make any sense.")
            ElseIf (deltaOffset > Me.Length) Then
                Throw New ArgumentOutOfRangeException("deltaOffset", "mika says: deltaOffset ist bigger than delta itself.")
            Else
                Dim r As Integer
                ' Overwriting from offset 0 to or past the end makes Remove unlink this delta, so
                ' the previous delta is kept and the bytes are inserted at its end.
                If (deltaOffset = 0 AndAlso byteCount >= Me.Length) Then
                    If (Me.PreviousDelta Is Nothing) Then Throw New NullReferenceException("mika says: previousDelta is nessessary for inserting after deleting the whole delta")
                    Dim previous As DeltaBase = Me.PreviousDelta
                    Me.Remove(deltaOffset, byteCount)
                    r = previous.Insert(previous.Length, buffer, bufferOffset, byteCount)
                Else
                    ' After Remove, a non-zero deltaOffset is always the end of this delta, so
                    ' Insert places the new bytes right behind it. At offset 0 they go in front
                    ' instead.
                    Me.Remove(deltaOffset, byteCount)
                    r = Me.Insert(deltaOffset, buffer, bufferOffset, byteCount)
                End If
                Return r
            End If
        End Function

        Public Overrides Function Read(ByVal deltaOffset As Long, ByVal buffer As Byte(), ByVal bufferOffset As Integer, ByVal byteCount As Integer) As Integer
            If (buffer Is Nothing) Then
                Throw New ArgumentNullException("buffer")
            ElseIf buffer.Length < bufferOffset + byteCount Then
                Throw New ArgumentOutOfRangeException("buffer", "mika says: the buffer is not big enougth for this read operation. hint: check the bufferOffset and byteCount parameter.")
            ElseIf (bufferOffset < 0) Then
                Throw New ArgumentOutOfRangeException("bufferOffset", "mika says: a negative bufferoffset doesn't make any sense.")
            ElseIf (byteCount < 0) Then
                Throw New ArgumentOutOfRangeException("byteCount", "mika says: a negative byteCount doesn't make any sense.")
            ElseIf deltaOffset < 0 Then
                Throw New ArgumentOutOfRangeException("deltaOffset", "mika says: a negative deltaOffset doesn't make any sense.")
            ElseIf deltaOffset > 0 AndAlso deltaOffset >= Me.Length Then
                Throw New ArgumentOutOfRangeException("deltaOffset", "mika says: deltaOffset ist bigger than delta itself.")
            ElseIf byteCount = 0 Then
                Return byteCount
            Else
                Dim readCount As Integer
                ' The file is opened for each read and shared for reading and writing, so no
                ' handle is held between calls.
                Using fileStream As System.IO.FileStream = New System.IO.FileStream(Me.myFilepath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
                    fileStream.Seek(Me.mySpan.Start + deltaOffset, System.IO.SeekOrigin.Begin)
                    ' Reads no further than the end of this range, and the rest comes from the
                    ' following deltas. Example: Start 100, Length 50, deltaOffset 45, byteCount
                    ' 10 reads file bytes 145 to 149 and 5 more from the next delta. Without a
                    ' next delta the result is short.
                    readCount = fileStream.Read(buffer, bufferOffset, CInt(Math.Min(CLng(byteCount), CLng(Me.mySpan.Length - deltaOffset))))
                    fileStream.Close()
                End Using
                If readCount > byteCount Then
                    Throw New IndexOutOfRangeException("mika says: read Method read more bytes than requested.")
                End If
                If readCount < byteCount AndAlso Not Me.NextDelta Is Nothing Then
                    readCount += Me.NextDelta.Read(0, buffer, bufferOffset + readCount, byteCount - readCount)
                End If
                Return readCount
            End If
        End Function

        Public Overrides Function Remove(ByVal deltaOffset As Long, ByVal byteCount As Long) As Long
            If mySpan.Length > 0 AndAlso deltaOffset >= mySpan.Length Then
                Throw New ArgumentOutOfRangeException("deltaOffset", "mika says: deltaOffset is bigger than delta length.")
            ElseIf deltaOffset < 0 Then
                Throw New ArgumentOutOfRangeException("deltaOffset", "mika says: deltaOffset can't be negative. Check the calling routines")
            ElseIf byteCount < 0 Then
                Throw New ArgumentOutOfRangeException("byteCount", "mika says: byteCount is negative. Check the calling routines")
            Else
                Dim spanToRemove As Long
                If deltaOffset = 0 Then
                    If byteCount >= Me.Length Then
                        If (Me.NextDelta Is Nothing) Then Throw New NullReferenceException("mika says: the NextDelta Property can't be nothing")
                        ' The next delta is captured before unlinking this one, since the excess
                        ' is then removed from it.
                        Dim next44 As DeltaBase = Me.NextDelta
                        spanToRemove = Me.Length
                        Me.RemoveMeFromList()
                        If (spanToRemove < byteCount) Then spanToRemove += next44.Remove(0, byteCount - spanToRemove)
                    Else
                        ' Removing a head only moves the start. Example: [100,50] minus 10 at
                        ' offset 0 becomes [110,40].
                        Me.mySpan = New BxLongSpan(Me.mySpan.Start + byteCount, Me.mySpan.Length - byteCount)
                        spanToRemove = byteCount
                    End If
                ElseIf (deltaOffset + byteCount >= Me.Length) Then
                    ' Cuts the span at deltaOffset and passes any excess to the next delta, and
                    ' the return value counts all bytes removed.
                    spanToRemove = Me.mySpan.Length - deltaOffset
                    Me.mySpan = New BxLongSpan(Me.mySpan.Start, deltaOffset)
                    If (byteCount > spanToRemove) Then
                        spanToRemove += Me.NextDelta.Remove(0, byteCount - spanToRemove)
                    End If
                Else
                    spanToRemove = byteCount
                    ' A hole in the middle splits the range. Example: [100,50], offset 10, 5
                    ' removed leaves [100,10] and a new [115,35] behind it.
                    Dim secondDeltaStart As Long = Me.StartOffset() + deltaOffset + byteCount
                    Dim secondDeltaLength As Long = Me.mySpan.Length - byteCount - deltaOffset
                    Dim secondDelta As FileDelta = New FileDelta(Me.myFilepath, secondDeltaStart, secondDeltaLength)
                    Me.mySpan = New BxLongSpan(Me.mySpan.Start, deltaOffset)
                    secondDelta.InsertBehind(Me)
                End If
                If (Me.mySpan.Length < 0) Then
                    Throw New NotSupportedException("mika says: _length can't become a value lesser than zero")
                End If
                Return spanToRemove
            End If
        End Function

        Public Overrides Function GetDeltaString() As String
            Return String.Format("[Original {0},{1}]", Me.mySpan.Start, Me.mySpan.Length)
        End Function

        Public Overrides Function Clone(ByVal aDeltaIndex As Long, ByVal aLength As Long) As DeltaBase
            If (aDeltaIndex < 0) Then
                Throw New ArgumentOutOfRangeException("aDeltaIndex")
            ElseIf (aLength < 0) Then
                Throw New ArgumentOutOfRangeException("aLength")
            ElseIf (aDeltaIndex + aLength > Me.Length) Then
                Throw New ArgumentOutOfRangeException("aDeltaIndex")
            End If
            ' The clone is another view into the same file, and no bytes are read or copied.
            Return New FileDelta(Me.FilePath, Me.StartOffset() + aDeltaIndex, aLength)
        End Function

    End Class
End Namespace
