Option Explicit On
Option Strict On

Imports System.Drawing

Namespace Bridalio.[Shared].CALTAVEX
''' <summary>
''' Special kind of a delta that is only used as the starting and the endpoint of a doubly linked linear list. This Delta has always a Length of zero. The List can be empty, then the heads NextDelta is the tail and vice versa.
''' </summary>
Friend Class BxBinaryDocumentSentinelDelta
    Inherits BxBinaryDocumentDelta

    Protected Overrides ReadOnly Property Backcolor As Color
        Get
            Return Color.YellowGreen
        End Get
    End Property

    Protected Overrides ReadOnly Property ID As Char
        Get
            Return "S"c
        End Get
    End Property

    Public Overrides ReadOnly Property IsModified As Boolean
        <System.Diagnostics.DebuggerStepThrough()>
        Get

            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property Length As Long
        <System.Diagnostics.DebuggerStepThrough()>
        Get
            Return 0

        End Get
    End Property

    Public Overrides ReadOnly Property RemainingCapacity As Long
        <System.Diagnostics.DebuggerStepThrough()>
        Get
            Return 0

        End Get
    End Property

    ''' <summary>
    ''' Inserting at the sentinel appends at the end of the document. The previous delta is offered
    ''' the bytes first.
    ''' </summary>
    Public Overrides Function Insert(deltaOffset As Long, buffer() As Byte, bufferOffset As Integer, count As Integer) As Integer
        If deltaOffset <> 0 Then
            Throw New ArgumentOutOfRangeException("deltaOffset", "Es wurde versucht an einem von 0 abweichenden deltaOffset Position Bytes in ein Sentinal Delta einzufügen.")

        End If

        If buffer Is Nothing Then
            Throw New ArgumentNullException(NameOf(buffer))
        End If

        ' On an empty buffer, bufferOffset 0 is allowed.
        If (buffer.Length > 0 AndAlso bufferOffset >= buffer.Length) OrElse bufferOffset < 0 Then
            Throw New ArgumentOutOfRangeException("deltaOffset", "Der bufferOffset ist fasch gesetzt.")
        End If

        If count < 0 OrElse bufferOffset + count > buffer.Length Then
            Throw New ArgumentOutOfRangeException(NameOf(count))
        End If

        Dim add As Integer = PreviousDelta.Append(buffer, bufferOffset, count)
        If add < count Then
            ' Only the bytes the previous delta refused go into the new buffer.
            InsertNewBuffer(BxPositionReferencePoint.Before, buffer, bufferOffset + add, count - add)
        End If

        Return count
    End Function

    Public Overrides Function Insert(offsetInDelta As Long, valueToInsert As Byte, count As Long) As Long
        If offsetInDelta <> 0 Then
            Throw New ArgumentOutOfRangeException(NameOf(offsetInDelta))
        End If

        If count < 0 Then
            Throw New ArgumentOutOfRangeException(NameOf(count))
        End If


        If count > 20 Then
            'if the count is higher than 20 except the increased allocation of a memory delta that it will be required an additonal Delta to store the remaining bytes. this delta is commonly a memory delta too. Then in this case a detached memory delta is prepared and could be maximum contain twice the bytes that fits in the existing delta without additional allocation.
            BxBinaryDocumentEditDelta.CreateNew(valueToInsert, count).InsertBefore(Me)
        Else
            'if the count is lower the MaxCapacity of a memory delta than the new delta is casted into a buffer and handed by the append command. The PreviouseDelta does decide, if the edit setting could be expanded or rejected. If the insert is not totally handled by the append, the remaining bytes are stored into a newly allocated Editdelta.
            Dim buffer() As Byte = BxBinaryDocumentMemoryEditDelta.ConstantDataBlockToArray(valueToInsert, count)
            Dim add As Integer = PreviousDelta.Append(buffer, 0, buffer.Length)
            If add < count Then
                BxBinaryDocumentEditDelta.CreateNew(valueToInsert, count - add).InsertBefore(Me)
            End If

        End If
        Return count
    End Function

    Public Overrides Function Insert(offsetInDelta As Long, aFile As String) As Long
        If aFile Is Nothing Then
            Throw New ArgumentNullException(NameOf(aFile))
        End If

        Dim binaryDocumentToInsert As BxBinaryDocument = BxFileIO.LoadFile(aFile, HexFileFormat.Auto)
        If offsetInDelta <> 0 Then
            Throw New ArgumentOutOfRangeException(NameOf(offsetInDelta))
        End If



        Dim d As BxBinaryDocumentWrappedDocumentDelta = New BxBinaryDocumentWrappedDocumentDelta(binaryDocumentToInsert, 0, binaryDocumentToInsert.Length, True)

        If d.Length < 0 Then
            Throw New InvalidOperationException("count must not be < 0")
        End If

        ' Placed before the sentinel, so the file lands at the end of the document. An empty file
        ' still adds a wrapped delta of length 0.
        d.InsertBefore(Me)

        Return d.Length
    End Function

    ''' <summary>
    ''' Always returns 0, which ends the read chain started by other deltas. Those callers only get
    ''' here while bytes are still wanted, so bufferOffset lies inside the buffer.
    ''' </summary>
    Public Overrides Function Read(deltaOffset As Long, buffer() As Byte, bufferOffset As Integer, count As Integer) As Integer
        If deltaOffset <> 0 Then
            Throw New ArgumentOutOfRangeException(NameOf(deltaOffset))
        End If

        If buffer Is Nothing Then
            Throw New ArgumentNullException(NameOf(buffer))
        End If


        If bufferOffset < 0 OrElse bufferOffset >= buffer.Length Then
            Throw New ArgumentOutOfRangeException(NameOf(bufferOffset))
        End If

        If bufferOffset + count > buffer.Length OrElse count < 0 Then
            Throw New ArgumentOutOfRangeException(NameOf(count))
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Returns 0, so a removal that runs past the end reports fewer bytes than requested.
    ''' </summary>
    Public Overrides Function Remove(deltaOffset As Long, count As Long) As Long
        If deltaOffset <> 0 Then
            Throw New ArgumentOutOfRangeException(NameOf(deltaOffset))
        End If

        If count < 0 Then
            Throw New ArgumentOutOfRangeException(NameOf(count))
        End If

        Return 0
    End Function

    ''' <summary>
    ''' The sentinel marks both ends of the list, so it must never be unlinked.
    ''' </summary>
    Public Overrides Sub RemoveMeFromList()
        Throw New NotSupportedException("fatal internal error: tried to remove a sentinal delta item")
    End Sub

    ''' <summary>
    ''' There is nothing to overwrite at the end, so writing here is an insert.
    ''' </summary>
    Public Overrides Function Write(deltaOffset As Long, buffer() As Byte, bufferOffset As Integer, count As Integer) As Integer
        If deltaOffset <> 0 Then
            Throw New ArgumentOutOfRangeException(NameOf(deltaOffset))
        End If

        Return Insert(deltaOffset, buffer, bufferOffset, count)

    End Function


    ''' <summary>
    ''' A new sentinel links to itself, which is the empty list.
    ''' </summary>
    Public Sub New(
    )
        ' InitializeSentinal: Create node for document start/end (always points to itself)
        MyBase.InitializeSentinal(Me)
    End Sub


    ''' <summary>
    ''' Refusing all bytes makes callers on an empty list create a new delta.
    ''' </summary>
    Public Overrides Function Append(array() As Byte, offset As Integer, count As Integer) As Integer
        'Nothing to do
        Return 0
    End Function

    Public Overrides Function GetDeltaString() As String
        Return "[EOF]"
    End Function
    Public Overrides Function Clone(aDeltaIndex As Long, aLength As Long) As BxBinaryDocumentDelta
        Throw New NotImplementedException()
    End Function
End Class
End Namespace
