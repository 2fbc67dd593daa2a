Imports System.Drawing
Imports Bridalio.[Shared].CALTAVEX

Namespace Bridalio.[Shared].CALTAVEX

    ''' <summary>
    ''' A run of Length copies of one byte, kept as a count instead of as bytes. It never takes
    ''' appended bytes: Append returns 0 and RemainingCapacity is 0.
    ''' </summary>
    Friend Class BxBinaryDocumentConstEditDelta
        Inherits BxBinaryDocumentEditDelta

        Private _length As Long
        Private ReadOnly _value As Byte
        ''' <summary>
        ''' When set, a split keeps the right-hand remainder as another flagged const delta;
        ''' otherwise the remainder goes through InsertNewBuffer. Clone carries the flag over.
        ''' </summary>
        Private _isAutoFilledFromSeek As Boolean

        Protected Overrides ReadOnly Property Backcolor() As Color
            Get
                Return Color.Gold
            End Get
        End Property

        Protected Overrides ReadOnly Property ID As Char
            Get
                Return "C"c
            End Get
        End Property

        Public Overrides ReadOnly Property Length As Long
            Get
                Return _length
            End Get
        End Property

        Private ReadOnly Property Value As Byte
            Get
                Return _value
            End Get
        End Property

        Public ReadOnly Property IsAutoFilledFromSeek As Boolean
            Get
                Return _isAutoFilledFromSeek
            End Get
        End Property

        ''' <summary>
        ''' Keeps the first deltaOffset bytes here and links the rest after Me as a new, unflagged
        ''' const delta. Length 100 split at 30 gives 30 and 70. An offset past Length makes the
        ''' remainder negative, so the constructor throws before _length changes.
        ''' </summary>
        Private Sub SplitMeAt(ByVal deltaOffset As Long)
            If deltaOffset < 0 Then
                Throw New ArgumentOutOfRangeException("deltaOffset")
            End If

            'get an appropriate value for the length of the new delta
            Dim sumLength As Long = Me.Length - deltaOffset

            'split the node
            Dim nextOfMe As New BxBinaryDocumentConstEditDelta(Value, sumLength)
            _length = deltaOffset

            'correctly connect the new nodes in the circular delta-linked list
            nextOfMe.InsertAfter(Me)
        End Sub

        Public Overrides Function Append(ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            Return 0
        End Function

        Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            If buffer Is Nothing Then
                Throw New ArgumentNullException("buffer")
            End If
            If deltaOffset < 0 OrElse deltaOffset > Length Then
                Throw New ArgumentOutOfRangeException("deltaOffset")
            End If
            ' The offset must be below buffer.Length, so an empty buffer is rejected even when
            ' count is 0.
            If offset < 0 OrElse Not offset < buffer.Length Then
                Throw New ArgumentOutOfRangeException("offset")
            End If
            If count < 0 OrElse offset + count > buffer.Length Then
                Throw New ArgumentOutOfRangeException("count")
            End If

            If deltaOffset = 0 Then
                'insert before the const delta
                InsertNewBuffer(BxPositionReferencePoint.Before, buffer, offset, count)

            ElseIf deltaOffset = Length Then
                'insert after the const delta
                InsertNewBuffer(BxPositionReferencePoint.After, buffer, offset, count)

            Else
                'break the delta by inserting a bitter.pill
                Dim rhs As Long = _length - deltaOffset
                ' Both pieces are linked after Me, so the remainder goes in first and the new
                ' bytes, linked second, land between. Length 10 with 3 bytes inserted at 4 gives
                ' 4, 3, 6.
                _length = deltaOffset
                If IsAutoFilledFromSeek = True Then
                    Dim rhsDelta As New BxBinaryDocumentConstEditDelta(Value, rhs, True)
                    rhsDelta.InsertAfter(Me)
                Else
                    ' Without the flag the remainder is rebuilt by CreateNew: up to 20 bytes
                    ' become a memory delta, longer runs an unflagged const delta.
                    InsertNewBuffer(BxPositionReferencePoint.After, _value, rhs)
                End If
                InsertNewBuffer(BxPositionReferencePoint.After, buffer, offset, count)
            End If
            Return count
        End Function

        Public Overrides Function Insert(deltaOffset As Long, valueToInsert As Byte, count As Long) As Long
            If deltaOffset < 0 OrElse deltaOffset > _length Then
                Throw (New ArgumentOutOfRangeException("deltaOffset"))
            End If
            If count < 0 Then
                Throw New ArgumentOutOfRangeException("count")
            End If

            ' A run of equal bytes looks the same wherever the new ones go, so the offset is
            ' ignored and only the count grows. A count of 0 changes nothing.
            If valueToInsert = _value Then
                'adjust the length of this const delta and dont insert bytes
                _length += count
            ElseIf deltaOffset = 0 Then
                'insert before the const delta
                InsertNewBuffer(BxPositionReferencePoint.Before, valueToInsert, count)

            ElseIf deltaOffset = _length Then
                'insert after the const delta
                InsertNewBuffer(BxPositionReferencePoint.After, valueToInsert, count)

            Else
                'break the delta by inserting a bitter.pill
                Dim rhs As Long = _length - deltaOffset
                _length = deltaOffset
                If IsAutoFilledFromSeek = True Then
                    Dim rhsDelta As New BxBinaryDocumentConstEditDelta(Value, rhs, True)
                    rhsDelta.InsertAfter(Me)
                Else
                    InsertNewBuffer(BxPositionReferencePoint.After, Value, rhs)
                End If
                InsertNewBuffer(BxPositionReferencePoint.After, valueToInsert, count)
            End If
            Return count
        End Function

        Public Overrides Function Read(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            If buffer Is Nothing Then
                Throw New ArgumentNullException("buffer")
            End If
            If deltaOffset < 0 OrElse deltaOffset > _length Then
                Throw New ArgumentOutOfRangeException("deltaOffset")
            End If
            If offset < 0 OrElse offset > buffer.Length - 1 Then
                Throw New ArgumentOutOfRangeException("offset")
            End If
            If count < 0 OrElse count > (buffer.Length - offset) Then
                Throw New ArgumentOutOfRangeException("count")
            End If

            Dim bytesRead As Integer

            'copy as many bytes as possible into buffer
            Dim limit As Long = Math.Min(deltaOffset + count, _length) - 1
            ' With deltaOffset 5, count 10 and Length 8, limit is 7, so 3 bytes are copied here
            ' and 7 are requested from NextDelta. At deltaOffset = Length the loop copies nothing.
            For i As Long = deltaOffset To limit
                buffer(offset) = _value
                bytesRead += 1
                offset += 1
            Next

            'perform a read operation with NextDelta
            If bytesRead < count AndAlso NextDelta IsNot Nothing Then
                bytesRead += NextDelta.Read(0, buffer, offset, count - bytesRead)
            End If
            Return bytesRead
        End Function

        Public Overrides ReadOnly Property RemainingCapacity As Long
            Get
                Return 0
            End Get
        End Property

        Public Overrides Function Remove(ByVal deltaOffset As Long, ByVal count As Long) As Long
            If deltaOffset < 0 OrElse deltaOffset > _length Then
                Throw (New ArgumentOutOfRangeException("deltaOffset"))
            End If
            If count < 0 Then
                Throw New ArgumentOutOfRangeException("count", "alex says: a negatve count doen't makt any sense")
            End If

            Dim countRemoved As Long = Math.Min(_length - deltaOffset, count)
            _length -= countRemoved

            'perform a remove operation with NextDelta
            If countRemoved < count AndAlso NextDelta IsNot Nothing Then
                ' This runs before the unlink below, because RemoveMeFromList clears NextDelta.
                countRemoved += NextDelta.Remove(0, count - countRemoved)
            End If

            'automatic delete of an empty const delta
            If _length = 0 Then
                RemoveMeFromList()
            End If

            Return countRemoved
        End Function

        Public Overrides Function Write(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            If deltaOffset < 0 OrElse deltaOffset > _length Then
                Throw (New ArgumentOutOfRangeException("deltaOffset"))
            End If
            If buffer Is Nothing Then
                Throw (New ArgumentNullException("buffer"))
            End If
            If offset < 0 OrElse Not offset < buffer.Length Then
                Throw (New ArgumentOutOfRangeException("offset"))
            End If
            If count < 0 OrElse offset + count > buffer.Length Then
                Throw (New ArgumentOutOfRangeException("count"))
            End If

            If deltaOffset = 0 Then
                'write at start of delta
                InsertNewBuffer(BxPositionReferencePoint.Before, buffer, offset, count)
                ' The insert comes first because Remove unlinks Me when count reaches Length, and
                ' InsertBefore on an unlinked delta throws. Bytes past the end of this run are
                ' taken from the following deltas.
                Remove(deltaOffset, count)
            ElseIf deltaOffset = Length OrElse deltaOffset + count >= _length Then
                'write at tail of delta
                Remove(deltaOffset, count)
                ' Here deltaOffset is above 0, so Me keeps deltaOffset bytes and stays linked as
                ' the anchor for the new bytes.
                InsertNewBuffer(BxPositionReferencePoint.After, buffer, offset, count)
            Else
                'write inside the const delta - 3way break
                Dim rhs As Long = _length - deltaOffset - count
                ' Length 20 with 5 bytes written at 8 gives 8 kept, 5 new and 7 remaining, linked
                ' in that order because the remainder is inserted first.
                _length = deltaOffset
                If rhs > 0 Then
                    If IsAutoFilledFromSeek = True Then
                        Dim rhsDelta As New BxBinaryDocumentConstEditDelta(Value, rhs, True)
                        rhsDelta.InsertAfter(Me)
                    Else
                        InsertNewBuffer(BxPositionReferencePoint.After, _value, rhs)
                    End If
                End If
                InsertNewBuffer(BxPositionReferencePoint.After, buffer, offset, count)
            End If
            Return count
        End Function

        Public Sub New(ByVal value As Byte, ByVal length As Long)
            If length < 0 Then
                Throw New ArgumentOutOfRangeException("length")
            End If
            _value = value
            _length = length
        End Sub

        ''' <summary>
        ''' Only this constructor sets the auto-filled flag; the public one leaves it False.
        ''' </summary>
        Friend Sub New(ByVal aValue As Byte, ByVal aLength As Long, ByVal isAutoFilled As Boolean)
            If aLength < 0 Then
                Throw (New ArgumentOutOfRangeException("aLength"))
            End If
            _value = aValue
            _length = aLength
            _isAutoFilledFromSeek = isAutoFilled
        End Sub

        Public Overrides Function GetDeltaString() As String
            Return String.Format("[{0} x Const]", Length)
        End Function

        Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal aBinaryFilePath As String) As Long
            If offsetInDelta < 0 Then
                Throw (New ArgumentOutOfRangeException("offsetInDelta"))
            End If
            If aBinaryFilePath Is Nothing Then
                Throw (New ArgumentNullException("aBinaryFilePath"))
            End If
            If Not System.IO.File.Exists(aBinaryFilePath) Then
                Throw (New System.IO.FileNotFoundException("FileEditDelta.Insert(binaryFile) failed.", aBinaryFilePath))
            End If

            ' The whole loaded file becomes one wrapped delta. The return value is that delta's
            ' length.
            Dim doc As BxBinaryDocument = BxFileIO.LoadFile(aBinaryFilePath, HexFileFormat.Auto)
            Dim wrappedDeltas As New BxBinaryDocumentWrappedDocumentDelta(doc, 0, doc.Length, True)
            If offsetInDelta = 0 Then
                wrappedDeltas.InsertBefore(Me)
            Else
                SplitMeAt(offsetInDelta)
                wrappedDeltas.InsertAfter(Me)
            End If
            Return wrappedDeltas.Length
        End Function

        ''' <summary>
        ''' The result depends only on the value and aLength; aDeltaIndex is only range-checked.
        ''' </summary>
        Public Overrides Function Clone(ByVal aDeltaIndex As Long, ByVal aLength As Long) As BxBinaryDocumentDelta
            If aDeltaIndex < 0 OrElse aDeltaIndex > Length Then
                Throw (New ArgumentOutOfRangeException("aDeltaIndex"))
            End If
            If aLength < 0 Then
                Throw (New ArgumentOutOfRangeException("aLength"))
            End If
            If aDeltaIndex + aLength > Length Then
                Throw (New ArgumentOutOfRangeException("aDeltaIndex"))
            End If

            Dim clonedDelta As New BxBinaryDocumentConstEditDelta(Value, aLength)
            clonedDelta._isAutoFilledFromSeek = Me.IsAutoFilledFromSeek

            Return clonedDelta
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
