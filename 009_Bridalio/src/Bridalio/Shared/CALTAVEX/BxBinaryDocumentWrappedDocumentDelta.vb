Option Explicit On
Option Strict On

Imports System.Drawing
Imports Bridalio.[Shared].Utitilities

Namespace Bridalio.[Shared].CALTAVEX
''' binaryDocumentWrappedInsertion Insert a document into a document
Friend Class BxBinaryDocumentWrappedDocumentDelta
    Inherits BxBinaryDocumentDelta

    ''' <summary>
    ''' A window over _wrappedDocument, from _offset for _length bytes. Split pieces share the same
    ''' document.
    ''' </summary>
    Private ReadOnly _wrappedDocument As BxBinaryDocument
    Private _offset As Long
    Private ReadOnly _isModified As Boolean
    Private _length As Long

    Public Overrides ReadOnly Property IsModified As Boolean
        Get
            Return _isModified
        End Get
    End Property

    Public Overrides ReadOnly Property Length As Long
        Get
            Return _length
        End Get
    End Property

    Protected Overrides ReadOnly Property Backcolor As Color
        Get
            Return Color.CornflowerBlue
        End Get
    End Property

    Protected Overrides ReadOnly Property ID As Char
        Get
            Return "D"c
        End Get
    End Property

    ''' <summary>
    ''' Never extends itself. It always places a new edit delta right after and reports every byte
    ''' as taken, so callers' fallback path never runs.
    ''' </summary>
    Public Overrides Function Append(array() As Byte, offset As Integer, count As Integer) As Integer

        Dim nextDelta = BxBinaryDocumentEditDelta.CreateNew(array, offset, count)
        nextDelta.InsertAfter(Me)

        Return count
    End Function

    'nur debug
    Public Overrides Function GetDeltaString() As String
        Return String.Format("[ WrappedBinaryDocumentDelta Length={0:n} Bytes ]", Me.Length)
    End Function

    ''' <summary>
    ''' Example: _offset 100, length 50, split at 20. This keeps 100..119 and the new delta covers
    ''' 120..149, always flagged as modified.
    ''' </summary>
    Private Sub SplitMeAt(deltaOffset As Long)
        Dim newDelta As BxBinaryDocumentWrappedDocumentDelta = New BxBinaryDocumentWrappedDocumentDelta(_wrappedDocument, _offset + deltaOffset, Me.Length - deltaOffset, True)
        _length = deltaOffset
        newDelta.InsertAfter(Me)
    End Sub

    Public Overrides Function Insert(offsetInDelta As Long, valueToInsert As Byte, count As Long) As Long

        ' The fast path needs strictly more spare capacity in the previous delta than count.
        If offsetInDelta = 0 AndAlso PreviousDelta.RemainingCapacity > count Then
            Dim arr = New Byte(0 To CInt(count - 1)) {}
            BxArrayUtil.FillArray(arr, valueToInsert)
            PreviousDelta.Append(arr, 0, arr.Length)
            arr = Nothing

            Return count
        End If

        Dim newDelta As BxBinaryDocumentDelta = BxBinaryDocumentEditDelta.CreateNew(valueToInsert, count)
        If offsetInDelta = 0 Then
            newDelta.InsertBefore(Me)
        ElseIf offsetInDelta = Length Then
            newDelta.InsertAfter(Me)
        Else
            SplitMeAt(offsetInDelta)
            newDelta.InsertAfter(Me)
        End If


        Return count
    End Function
    Public Overrides Function Insert(deltaOffset As Long, buffer() As Byte, offset As Integer, count As Integer) As Integer

        If deltaOffset = 0 AndAlso PreviousDelta.RemainingCapacity > count Then
            PreviousDelta.Append(buffer, offset, count)
            Return count
        End If

        Dim newDelta As BxBinaryDocumentDelta = BxBinaryDocumentEditDelta.CreateNew(buffer, offset, count)
        If deltaOffset = 0 Then
            newDelta.InsertBefore(Me)
        ElseIf deltaOffset = Length Then
            newDelta.InsertAfter(Me)
        Else
            SplitMeAt(deltaOffset)
            newDelta.InsertAfter(Me)
        End If

        Return count

    End Function

    Public Overrides Function Insert(offsetInDelta As Long, aFile As String) As Long

        Dim binaryDocumentToInsert As BxBinaryDocument = BxFileIO.LoadFile(aFile, HexFileFormat.Auto)

        Dim delta As BxBinaryDocumentDelta = New BxBinaryDocumentWrappedDocumentDelta(binaryDocumentToInsert, 0, binaryDocumentToInsert.Length, True)


        If offsetInDelta = 0 Then
            delta.InsertBefore(Me)
        ElseIf offsetInDelta = Length Then
            delta.InsertAfter(Me)
        Else
            SplitMeAt(offsetInDelta)
            delta.InsertAfter(Me)
        End If

        Return delta.Length
    End Function

    ''' <summary>
    ''' The document is shared with other pieces, so the position must be set again on every read.
    ''' </summary>
    Public Overrides Function Read(deltaOffset As Long, buffer() As Byte, offset As Integer, count As Integer) As Integer

        _wrappedDocument.Seek(_offset + deltaOffset, IO.SeekOrigin.Begin)

        ' Reads at most the rest of this window. Example: Length 50, deltaOffset 40, count 20
        ' reads 10 here and 10 from the next delta.
        Dim rv As Integer = _wrappedDocument.Read(buffer, offset, CInt(Math.Min(count, Length - deltaOffset)))
        If rv < count Then
            rv += NextDelta.Read(0, buffer, offset + rv, count - rv)
        End If

        Return rv

    End Function

    Public Overrides ReadOnly Property RemainingCapacity As Long
        Get
            'A wrappedDocumentDelta is a readonly Delta
            Return 0
        End Get
    End Property

    Public Overrides Function Remove(deltaOffset As Long, count As Long) As Long

        If _length > 0 AndAlso deltaOffset >= _length Then
            Throw New ArgumentOutOfRangeException(paramName:="deltaOffset", message:="robin says: deltaOffset is bigger than delta length.")
        End If

        If deltaOffset < 0 Then
            Throw New ArgumentOutOfRangeException(paramName:="deltaOffset", message:="robin says: deltaOffset can't be negative. Check the calling routines")
        End If

        If count < 0 Then
            Throw New ArgumentOutOfRangeException(paramName:="count", message:="robin says: byteCount is negative. Check the calling routines")
        End If

        Dim deltaCount As Long

        ' How many items, starting at deltaOffset, do we have to delete, to get close to deleting count items,
        ' or - if deltaOffset + count > Length - deltaOffset - the deltaOffset - delete everything up until the end of the delta?
        If deltaOffset = 0 Then

            If count >= Length Then

                If NextDelta Is Nothing Then
                    Throw New NullReferenceException("robin says: the NextDelta Property can't be nothing")
                End If

                ' The successor is kept because this delta is unlinked before the rest of the
                ' removal continues there.
                Dim n As BxBinaryDocumentDelta = NextDelta
                deltaCount = Length
                RemoveMeFromList()

                If deltaCount < count Then
                    deltaCount += n.Remove(0, count - deltaCount)
                End If

            Else
                ' A head removal only moves the window. Example: _offset 100, _length 50, count 5
                ' gives _offset 105, _length 45.
                _offset += count
                _length -= count
                deltaCount = count
            End If

        ElseIf deltaOffset + count < Length Then
            ' Remove range from the middle: Fill in a binaryDocumentWrappedInsertion at the end
            deltaCount = count
            ' Example: _offset 100, _length 50, deltaOffset 10, count 5. This keeps 100..109 and
            ' the new delta covers 115..149, length 35.
            Dim offsetNew As Long = _offset + deltaOffset + count
            Dim lenNew As Long = _length - count - deltaOffset
            Dim delta As BxBinaryDocumentDelta = New BxBinaryDocumentWrappedDocumentDelta(_wrappedDocument, offsetNew, lenNew, _isModified)
            _length = deltaOffset

            delta.InsertAfter(Me)

        Else

            ' The range reaches the end of this window. Bytes beyond it are removed from the
            ' following deltas.
            deltaCount = _length - deltaOffset
            _length = deltaOffset

            If count > deltaCount Then
                deltaCount += NextDelta.Remove(0, count - deltaCount)
            End If
        End If

        If _length < 0 Then
            Throw New NotSupportedException("robin says: _length can't become a valueToInsert lesser than zero")
        End If

        Return deltaCount

    End Function

    Public Overrides Function Write(deltaOffset As Long, buffer() As Byte, offset As Integer, count As Integer) As Integer

        Dim c As Integer

        If deltaOffset = 0 AndAlso count >= Length Then
            If PreviousDelta Is Nothing Then
                Throw New NullReferenceException("robin says: previousDelta is nessessary for inserting after deleting the whole delta")
            End If

            ' The whole window is replaced, so the new edit delta goes after the saved previous
            ' delta.
            Dim nDelta As BxBinaryDocumentDelta = PreviousDelta
            Remove(deltaOffset, count)
            Dim newDelta As BxBinaryDocumentDelta = BxBinaryDocumentEditDelta.CreateNew(buffer, offset, count)
            newDelta.InsertAfter(nDelta)
            c = CInt(newDelta.Length)
        Else
            Remove(deltaOffset, count)
            ' After a tail removal, deltaOffset may equal Length, which Insert here accepts.
            c = Insert(deltaOffset, buffer, offset, count)
        End If

        Return c

    End Function

    Public Sub New(aDocument As BxBinaryDocument, offset As Long, length As Long, modifiedFlag As Boolean)
        If aDocument Is Nothing Then
            Throw New ArgumentNullException(NameOf(aDocument))

        End If

        ' Offset 0 is allowed even on an empty document.
        If offset < 0 OrElse (offset > 0 AndAlso offset >= aDocument.Length) Then
            Throw New ArgumentOutOfRangeException(NameOf(offset))
        End If

        If aDocument.Length - offset < length Then
            Throw New ArgumentOutOfRangeException(NameOf(length))
        End If

        _isModified = modifiedFlag
        _wrappedDocument = aDocument
        _offset = offset
        _length = length

    End Sub

    ''' <summary>
    ''' Replaces this wrapper with deltas of the wrapped range. The sublist is linked after this
    ''' delta before it is unlinked, so the position in the list is kept.
    ''' </summary>
    Public Sub Disband()
        Dim sublist As BxBinaryDocumentSublist = _wrappedDocument.CreateSubList(_offset, _length)
        sublist.InsertAfer(Me)
        RemoveMeFromList()
    End Sub

    Public Overrides Function Clone(aDeltaIndex As Long, aLength As Long) As BxBinaryDocumentDelta
        Throw New NotSupportedException("cloning of a WrappedDocumentDelta is not supported. Check your source for an unusual design decision.")

    End Function

End Class
End Namespace
