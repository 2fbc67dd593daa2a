Namespace Bridalio.[Shared].CALTAVEX

    ''' <summary>
    ''' A node of a circular doubly linked list that a sentinel closes. A linked delta never has a
    ''' Nothing neighbour, and an unlinked one has both links set to Nothing.
    ''' </summary>
    Friend MustInherit Class BxBinaryDocumentDelta
        Implements IBxBinaryDocumentMetaInfoDelta

        Public MustOverride ReadOnly Property Length As Long
        Public MustOverride ReadOnly Property IsModified As Boolean
        Public MustOverride ReadOnly Property RemainingCapacity As Long

        Private _nextDelta As BxBinaryDocumentDelta
        Private _previousDelta As BxBinaryDocumentDelta
        Private _disposedValue As Boolean

        Public MustOverride Function Append(ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        Public MustOverride Function Insert(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        Public MustOverride Function Insert(ByVal offsetInDelta As Long, ByVal valueToInsert As Byte, ByVal count As Long) As Long
        Public MustOverride Function Insert(ByVal offsetInDelta As Long, ByVal aBinaryFilePath As String) As Long
        Public MustOverride Function Write(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        Public MustOverride Function Read(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        Public MustOverride Function Remove(ByVal deltaOffset As Long, ByVal count As Long) As Long
        Public MustOverride Function GetDeltaString() As String

        Public MustOverride Function Clone(ByVal aDeltaIndex As Long, ByVal aLength As Long) As BxBinaryDocumentDelta

        Protected Sub New()
        End Sub

        Public ReadOnly Property NextDelta As BxBinaryDocumentDelta
            <System.Diagnostics.DebuggerStepThrough()>
            Get
                Return _nextDelta
            End Get
        End Property

        Public ReadOnly Property PreviousDelta As BxBinaryDocumentDelta
            <System.Diagnostics.DebuggerStepThrough()>
            Get
                Return _previousDelta
            End Get
        End Property

        Public Sub InsertBefore(ByVal delta As BxBinaryDocumentDelta)
            If delta Is Nothing Then
                Throw New ArgumentNullException("delta")
            End If
            ' Unlinking first lets a delta that is already in a list be moved. If the check below
            ' throws, Me has already left its old list.
            RemoveMeFromList()
            If delta._previousDelta Is Nothing Then
                Throw New NotSupportedException("Die Methode InsertBefore kann nur vor einem Delta einfügen, das bereits ein Vorgänger-Delta besitzt. Eine zirkuläre Liste darf niemals ein Delta enthalten, das als vor oder Nachfolger eine Nothing Variable enthält.")
            End If
            ' This must run before delta._previousDelta is overwritten, because the old
            ' predecessor is reached through it.
            delta._previousDelta._nextDelta = Me
            _previousDelta = delta._previousDelta
            _nextDelta = delta
            delta._previousDelta = Me
        End Sub

        Public Sub InsertAfter(ByVal delta As BxBinaryDocumentDelta)
            If delta Is Nothing Then
                Throw New ArgumentNullException("delta")
            End If
            RemoveMeFromList()
            If delta._nextDelta Is Nothing Then
                Throw New NotSupportedException("Die Methode InsertAfter wurde aufgerufen, obwohl das im Parameter angegebene Delta kein nachfolgendes Delta enthält. Dies wiederspricht dem Prinzip der zirkularen Liste.")
            End If
            ' The old successor is read through delta._nextDelta before that field is overwritten
            ' at the end.
            _nextDelta = delta._nextDelta
            _nextDelta._previousDelta = Me
            _previousDelta = delta
            delta._nextDelta = Me
        End Sub

        ''' <summary>
        ''' The neighbours are bridged over Me. On an unlinked delta both links are Nothing and
        ''' nothing changes.
        ''' </summary>
        Public Overridable Sub RemoveMeFromList()
            If _previousDelta IsNot Nothing Then
                _previousDelta._nextDelta = _nextDelta
            End If
            If _nextDelta IsNot Nothing Then
                _nextDelta._previousDelta = _previousDelta
            End If
            _nextDelta = Nothing
            _previousDelta = Nothing
        End Sub

        Public Function Read(ByVal deltaOffset As Integer, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal count As Integer) As Integer
            ' CLng makes the call bind to the Long overload; without it this method would call
            ' itself.
            Return Read(CLng(deltaOffset), buffer, bufferOffset, count)
        End Function

        ''' <summary>
        ''' An empty ring is the sentinel linked to itself, so no link is ever Nothing.
        ''' </summary>
        Protected Sub InitializeSentinal(ByVal sentinal As BxBinaryDocumentSentinelDelta)
            sentinal._nextDelta = sentinal
            sentinal._previousDelta = sentinal
        End Sub

        ''' <summary>
        ''' Places a new edit delta holding the given bytes directly before or after Me. The content
        ''' of Me is not changed.
        ''' </summary>
        Protected Sub InsertNewBuffer(ByVal insertLocation As BxPositionReferencePoint, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal count As Integer)
            If buffer Is Nothing Then
                Throw New ArgumentNullException("buffer")
            End If
            If bufferOffset + count > buffer.Length Then
                Throw New ArgumentOutOfRangeException("buffer", "(bufferOffset+byteCount) is bigger than the length of buffer")
            End If
            If bufferOffset < 0 Then
                Throw New ArgumentOutOfRangeException("bufferOffset", "a negative bufferOffset dosen't make any sense.")
            End If
            If count < 0 Then
                Throw New ArgumentOutOfRangeException("count", "a negative byteCount dosen't make any sense.")
            End If
            If insertLocation <> BxPositionReferencePoint.After AndAlso insertLocation <> BxPositionReferencePoint.Before Then
                Throw New ArgumentException("alex says: insert-positions other than ""before"" and ""after"" are not supported", "insertLocation")
            End If

            If insertLocation = BxPositionReferencePoint.Before AndAlso
               PreviousDelta IsNot Nothing AndAlso Not TypeOf PreviousDelta Is BxBinaryDocumentSentinelDelta AndAlso
               PreviousDelta.RemainingCapacity > 0 Then
                'improves from (*1|) to (*12|)

                Dim folgenderKnoten As BxBinaryDocumentDelta = BxBinaryDocumentEditDelta.CreateNew(buffer, bufferOffset, count)
                folgenderKnoten.InsertBefore(Me)

            ElseIf insertLocation = BxPositionReferencePoint.After AndAlso
                   NextDelta IsNot Nothing AndAlso Not TypeOf NextDelta Is BxBinaryDocumentSentinelDelta AndAlso
                   NextDelta.RemainingCapacity > 0 Then
                'improves from (|1*) to (|21*)

                Dim folgenderKnoten As BxBinaryDocumentDelta = BxBinaryDocumentEditDelta.CreateNew(buffer, bufferOffset, count)
                folgenderKnoten.InsertAfter(Me)

            Else
                'improves from (|*) to (|1*) or to (*1|)
                Dim einzufügenderKnoten As BxBinaryDocumentDelta = BxBinaryDocumentEditDelta.CreateNew(buffer, bufferOffset, count)
                If insertLocation = BxPositionReferencePoint.Before Then
                    einzufügenderKnoten.InsertBefore(Me)
                ElseIf insertLocation = BxPositionReferencePoint.After Then
                    einzufügenderKnoten.InsertAfter(Me)
                End If
            End If
        End Sub

        Protected Sub InsertNewBuffer(ByVal insertLocation As BxPositionReferencePoint, ByVal value As Byte, ByVal count As Long)
            If count < 0 Then
                Throw (New ArgumentOutOfRangeException("count"))
            End If
            If insertLocation <> BxPositionReferencePoint.After AndAlso
               insertLocation <> BxPositionReferencePoint.Before Then
                Throw New ArgumentException("alex says: insert-positions other than ""before"" and ""after"" are not supported", "insertLocation")
            End If

            Dim einzufügenderKnoten As BxBinaryDocumentDelta = BxBinaryDocumentEditDelta.CreateNew(value, count)
            If insertLocation = BxPositionReferencePoint.Before Then
                einzufügenderKnoten.InsertBefore(Me)
            ElseIf insertLocation = BxPositionReferencePoint.After Then
                einzufügenderKnoten.InsertAfter(Me)
            End If
        End Sub

        ''' <summary>
        ''' Me must be in a closed ring, because the loop only stops when it reaches Me again.
        ''' Visiting starts at NextDelta and ends with Me.
        ''' </summary>
        Public Sub ForEachDelta(ByVal aDelegate As BxBinaryDocumentDeltaDelegate)
            Dim n As BxBinaryDocumentDelta = NextDelta
            While Not n Is Me
                aDelegate.Invoke(n)
                n = n.NextDelta
            End While
            aDelegate.Invoke(Me)
        End Sub

        Public Function Clone(ByVal aDeltaIndex As Long) As BxBinaryDocumentDelta
            Return Clone(aDeltaIndex, Me.Length - aDeltaIndex)
        End Function

        Public Function Clone() As BxBinaryDocumentDelta
            Return Clone(0, Length)
        End Function

        Protected Overridable ReadOnly Property ID As Char
            Get
                Return "?"c
            End Get
        End Property

        Protected Overridable ReadOnly Property Backcolor As System.Drawing.Color
            Get
                Return System.Drawing.Color.Gray
            End Get
        End Property

        Public ReadOnly Property IsSentinel As Boolean Implements IBxBinaryDocumentMetaInfoDelta.IsSentinel
            Get
                Return TypeOf Me Is BxBinaryDocumentSentinelDelta
            End Get
        End Property

        Protected ReadOnly Property [Next] As IBxBinaryDocumentMetaInfoDelta Implements IBxBinaryDocumentMetaInfoDelta.Next
            Get
                Return NextDelta
            End Get
        End Property

        ''' <summary>
        ''' Counts Me plus every other node in the ring; a lone sentinel gives 1.
        ''' </summary>
        Private Function CountNodes() As Long Implements IBxBinaryDocumentMetaInfoDelta.CountNodes
            Dim n As BxBinaryDocumentDelta = NextDelta
            Dim count As Integer = 1
            Do While Not n Is Me
                count += 1
                n = n.NextDelta
            Loop
            Return count
        End Function

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not _disposedValue Then
                If disposing Then
                End If
            End If
            _disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
    End Class

    ''' <summary>
    ''' The base for deltas that hold edited bytes; IsModified is always True.
    ''' </summary>
    Friend MustInherit Class BxBinaryDocumentEditDelta
        Inherits BxBinaryDocumentDelta

        Protected Sub New()
        End Sub

        Public Overrides ReadOnly Property IsModified As Boolean
            Get
                Return True
            End Get
        End Property

        Public Shared Function CreateNew(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As BxBinaryDocumentEditDelta
            If buffer Is Nothing Then
                Throw New ArgumentNullException("buffer")
            End If
            ' An empty buffer passes at offset 0, so a zero-length delta can be created.
            If offset < 0 OrElse (buffer.Length > 0) AndAlso Not (offset < buffer.Length) Then
                Throw New ArgumentOutOfRangeException("offset")
            End If
            If count < 0 OrElse offset + count > buffer.Length Then
                Throw New ArgumentOutOfRangeException("count")
            End If

            Dim delta As BxBinaryDocumentEditDelta
            ' 65537 bytes or more go into a temp-file delta, and 65536 or fewer stay in memory.
            If count > 65536 Then
                delta = New BxBinaryDocumentFileEditDelta(buffer, offset, count)
            Else
                delta = New BxBinaryDocumentMemoryEditDelta(buffer, offset, count)
            End If
            Return delta
        End Function

        Public Shared Function CreateNew(ByVal value As Byte, ByVal count As Long) As BxBinaryDocumentEditDelta
            If count < 0 Then
                Throw New ArgumentOutOfRangeException("count")
            End If

            Dim delta As BxBinaryDocumentEditDelta
            ' Runs longer than 20 bytes are kept as a count. Shorter ones are expanded into
            ' memory, where CInt cannot overflow because count is at most 20.
            If count > 20 Then
                delta = New BxBinaryDocumentConstEditDelta(value, count)
            Else
                delta = New BxBinaryDocumentMemoryEditDelta(value, CInt(count))
            End If

            Return delta
        End Function

    End Class

End Namespace
