Imports Bridalio.Shared

Namespace DeltaItems
    ''' <summary>
    ''' A node of the circular doubly linked delta list of a byte view (HugeFileDocument). A
    ''' SentinelDelta closes the ring, so a linked delta never has a Nothing neighbour; an unlinked
    ''' delta has both links set to Nothing.
    ''' Some delta files call the members by other names (NextDelta as HeadDelta, InsertBytes as
    ''' InsertBeside ...); those names are kept below as plain forwards.
    ''' </summary>
    Friend MustInherit Class Delta

        Private _nextDelta As Delta
        Private _previousDelta As Delta

        Public MustOverride ReadOnly Property Length As Long
        Public MustOverride ReadOnly Property IsModified As Boolean
        Public MustOverride ReadOnly Property RemainingCapacity As Long

        Public MustOverride Function Append(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        Public MustOverride Function Insert(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        Public MustOverride Function Insert(ByVal deltaOffset As Long, ByVal value As Byte, ByVal count As Long) As Long
        Public MustOverride Function Insert(ByVal deltaOffset As Long, ByVal aBinaryFilePath As String) As Long
        Public MustOverride Function Write(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        Public MustOverride Function Read(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
        Public MustOverride Function Remove(ByVal deltaOffset As Long, ByVal count As Long) As Long
        Public MustOverride Function GetDeltaString() As String
        Public MustOverride Function Clone(ByVal aDeltaIndex As Long, ByVal aLength As Long) As Delta

        Protected Sub New()
        End Sub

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

        Public ReadOnly Property NextDelta As Delta
            Get
                Return _nextDelta
            End Get
        End Property

        Public ReadOnly Property PreviousDelta As Delta
            Get
                Return _previousDelta
            End Get
        End Property

        Public ReadOnly Property IsSentinel As Boolean
            Get
                Return TypeOf Me Is SentinelDeltas.SentinelDelta
            End Get
        End Property

        ''' <summary>
        ''' Makes Me the only member of a ring that starts and ends at aDelta (the sentinel passes
        ''' itself, giving an empty list).
        ''' </summary>
        Protected Sub LinkWith(ByVal aDelta As Delta)
            aDelta._nextDelta = Me
            aDelta._previousDelta = Me
            _nextDelta = aDelta
            _previousDelta = aDelta
        End Sub

        ''' <summary>
        ''' Links Me directly before aDelta. Me leaves any list it is in first.
        ''' </summary>
        Public Sub InsertBefore(ByVal aDelta As Delta)
            If aDelta Is Nothing Then Throw New ArgumentNullException("aDelta")
            RemoveMeFromList()
            If aDelta._previousDelta Is Nothing Then
                Throw New NotSupportedException("InsertBefore needs a delta that is linked in a list.")
            End If
            aDelta._previousDelta._nextDelta = Me
            _previousDelta = aDelta._previousDelta
            _nextDelta = aDelta
            aDelta._previousDelta = Me
        End Sub

        ''' <summary>
        ''' Links Me directly after aDelta. Me leaves any list it is in first.
        ''' </summary>
        Public Sub InsertAfter(ByVal aDelta As Delta)
            If aDelta Is Nothing Then Throw New ArgumentNullException("aDelta")
            RemoveMeFromList()
            If aDelta._nextDelta Is Nothing Then
                Throw New NotSupportedException("InsertAfter needs a delta that is linked in a list.")
            End If
            _nextDelta = aDelta._nextDelta
            _nextDelta._previousDelta = Me
            _previousDelta = aDelta
            aDelta._nextDelta = Me
        End Sub

        ''' <summary>
        ''' Bridges the neighbours over Me; an unlinked delta stays unchanged.
        ''' </summary>
        Public Overridable Sub RemoveMeFromList()
            If _previousDelta IsNot Nothing Then _previousDelta._nextDelta = _nextDelta
            If _nextDelta IsNot Nothing Then _nextDelta._previousDelta = _previousDelta
            _nextDelta = Nothing
            _previousDelta = Nothing
        End Sub

        ''' <summary>
        ''' The read a delta passes on to its successor for the bytes beyond its own end.
        ''' </summary>
        Public Function ReadChained(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            Return Read(deltaOffset, buffer, offset, count)
        End Function

        ''' <summary>
        ''' Links a new delta holding the given bytes directly before or after Me; Me itself is not
        ''' changed.
        ''' </summary>
        Protected Sub InsertBytes(ByVal insertLocation As BxPositionReferencePoint, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)
            If insertLocation <> BxPositionReferencePoint.After AndAlso insertLocation <> BxPositionReferencePoint.Before Then
                Throw New ArgumentException("only Before and After are supported", "insertLocation")
            End If
            LinkNew(insertLocation, Deltas.DeltaBase.FromBytes(buffer, offset, count))
        End Sub

        ''' <summary>
        ''' Links a new delta holding count copies of value directly before or after Me.
        ''' </summary>
        Protected Sub InsertFill(ByVal insertLocation As BxPositionReferencePoint, ByVal value As Byte, ByVal count As Long)
            If insertLocation <> BxPositionReferencePoint.After AndAlso insertLocation <> BxPositionReferencePoint.Before Then
                Throw New ArgumentException("only Before and After are supported", "insertLocation")
            End If
            LinkNew(insertLocation, Deltas.DeltaBase.FromRepeatedByte(value, count))
        End Sub

        Private Sub LinkNew(ByVal insertLocation As BxPositionReferencePoint, ByVal newDelta As Delta)
            If insertLocation = BxPositionReferencePoint.Before Then
                newDelta.InsertBefore(Me)
            Else
                newDelta.InsertAfter(Me)
            End If
        End Sub

#Region "names other delta files use for the members above"

        Protected ReadOnly Property HeadDelta As Delta
            Get
                Return NextDelta
            End Get
        End Property

        Protected ReadOnly Property TailDelta As Delta
            Get
                Return PreviousDelta
            End Get
        End Property

        Public Function ReadBytes(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            Return ReadChained(deltaOffset, buffer, offset, count)
        End Function

        Protected Sub InsertBeside(ByVal insertLocation As BxPositionReferencePoint, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)
            InsertBytes(insertLocation, buffer, offset, count)
        End Sub

        Protected Sub InsertFillBeside(ByVal insertLocation As BxPositionReferencePoint, ByVal value As Byte, ByVal count As Long)
            InsertFill(insertLocation, value, count)
        End Sub

#End Region

    End Class
End Namespace
