Option Explicit On
Option Strict On

Imports System.Drawing
Imports System.IO
Imports Bridalio.[Shared].Utitilities

Namespace Bridalio.[Shared].CALTAVEX
''' <summary>
''' Holds bytes in memory. It reports itself as unmodified and has no spare capacity, so new bytes
''' always go into neighbouring or newly created deltas.
''' </summary>
Friend Class BxBinaryDocumentOriginalFileDeltaMemory
    Inherits BxBinaryDocumentDelta


    Private _containedData() As Byte

    Protected Overrides ReadOnly Property Backcolor As Color
        Get
            Return Color.FromArgb(255, 213, 235, 169)
        End Get
    End Property
    Protected Overrides ReadOnly Property ID As Char
        Get
            Return "O"c

        End Get
    End Property

    ''' <summary>
    ''' Returns 0 to refuse the bytes. Callers then put them into a new edit delta.
    ''' </summary>
    Public Overrides Function Append(array() As Byte, offset As Integer, count As Integer) As Integer
        'nothing to do
        Return 0
    End Function

    Public Overrides Function GetDeltaString() As String
        Return "[Original (Memory) Len:" & Length & "]"
    End Function

    ''' <summary>
    ''' Keeps the bytes before offset and moves the rest into a new delta placed right after this
    ''' one. Example: length 10, offset 4 leaves 4 bytes here and 6 in the new delta.
    ''' </summary>
    Private Sub SplitDeltaAt(offset As Long)

        Dim intOffset = CInt(offset)
        Dim intLen = _containedData.Length - intOffset
        Dim newData(0 To intLen - 1) As Byte
        System.Buffer.BlockCopy(_containedData, intOffset, newData, 0, newData.Length)
        Dim newDelta As BxBinaryDocumentDelta = New BxBinaryDocumentOriginalFileDeltaMemory(newData)
        newDelta.InsertAfter(Me)
        ReDim Preserve _containedData(0 To intOffset - 1)
    End Sub

    Public Overrides Function Insert(offsetInDelta As Long, valueToInsert As Byte, count As Long) As Long
        ' Valid offsets are 0 to Length-1. Offset 0 is also accepted when this delta is empty.
        If (offsetInDelta < 0 OrElse offsetInDelta > _containedData.Length) OrElse (_containedData.Length > 0 AndAlso offsetInDelta = _containedData.Length) Then
            Throw New ArgumentOutOfRangeException(paramName:="offsetInDelta")
        End If

        If count < 0 Then
            Throw New ArgumentOutOfRangeException(paramName:="count")
        End If

        ' At offset 0 the bytes belong before this delta. The previous delta's spare capacity is
        ' filled first, and only the remainder gets a new edit delta.
        If offsetInDelta = 0 Then

            Dim inserted As Integer

            If Me.PreviousDelta.RemainingCapacity > 0 Then

                Dim b() As Byte = BxBinaryDocumentMemoryEditDelta.ConstantDataBlockToArray(valueToInsert, Math.Min(PreviousDelta.RemainingCapacity, count))
                inserted = Me.PreviousDelta.Append(b, 0, b.Length)
            End If

            If count > inserted Then
                Dim nDelta As BxBinaryDocumentDelta = BxBinaryDocumentEditDelta.CreateNew(valueToInsert, count - inserted)
                nDelta.InsertBefore(Me)
            End If
        Else
            ' The new edit delta ends up between the two halves of the split.
            SplitDeltaAt(offsetInDelta)
            Dim newDelta As BxBinaryDocumentDelta = BxBinaryDocumentEditDelta.CreateNew(valueToInsert, count)
            newDelta.InsertAfter(Me)
        End If

        Return count
    End Function

    Public Overrides Function Insert(deltaOffset As Long, array() As Byte, offset As Integer, count As Integer) As Integer
        If (deltaOffset < 0 OrElse deltaOffset > _containedData.Length) OrElse (_containedData.Length > 0 AndAlso deltaOffset = _containedData.Length) Then
            Throw New ArgumentOutOfRangeException(paramName:="deltaOffset")
        End If

        If array Is Nothing Then
            Throw New ArgumentNullException(paramName:="array")
        End If

        If (offset < 0 OrElse offset > array.Length) OrElse (array.Length > 0 AndAlso offset = array.Length) Then
            Throw New ArgumentOutOfRangeException("array")
        End If

        If count < 0 OrElse count > array.Length - offset Then
            Throw New ArgumentOutOfRangeException(paramName:="count")
        End If

        If deltaOffset = 0 Then

            Dim d1 As BxBinaryDocumentDelta

            ' Append reports how many bytes the previous delta accepted. The rest starts at offset
            ' + appended.
            Dim appended As Integer = Me.PreviousDelta.Append(array, offset, count)
            If count > appended Then
                d1 = BxBinaryDocumentEditDelta.CreateNew(array, offset + appended, count - appended)
                d1.InsertBefore(Me)
            End If
        Else
            SplitDeltaAt(deltaOffset)
            Dim d2 As BxBinaryDocumentDelta = BxBinaryDocumentEditDelta.CreateNew(array, offset, count)
            d2.InsertAfter(Me)
        End If

        Return count
    End Function

    Public Overrides Function Insert(offsetInDelta As Long, aFile As String) As Long


        If aFile Is Nothing Then
            Throw New ArgumentNullException(NameOf(aFile))
        End If

        If Not System.IO.File.Exists(aFile) Then
            Throw New FileNotFoundException("failed to insert a document into the originalFileDelta", aFile)
        End If

        ' The file is loaded as its own document and wrapped as a whole. An empty file adds no
        ' delta and returns 0.
        Dim d As BxBinaryDocument = BxFileIO.LoadFile(aFile, HexFileFormat.Auto)
        If d.Length > 0 Then
            Dim delta As BxBinaryDocumentWrappedDocumentDelta = New BxBinaryDocumentWrappedDocumentDelta(d, 0, d.Length, True)
            If offsetInDelta = 0 Then
                delta.InsertBefore(Me)
            Else
                SplitDeltaAt(offsetInDelta)
                delta.InsertAfter(Me)
            End If
        End If

        Return d.Length
    End Function

    Public Overrides ReadOnly Property IsModified As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property Length As Long
        Get
            Return _containedData.Length
        End Get
    End Property

    ''' <summary>
    ''' Copies what this delta holds, then continues at offset 0 of the following deltas until count
    ''' is reached. The sentinel returns 0 and ends the chain.
    ''' </summary>
    Public Overrides Function Read(deltaOffset As Long, array() As Byte, offset As Integer, count As Integer) As Integer
        Dim deltaLen = _containedData.Length

        If (deltaOffset < 0 OrElse deltaOffset > deltaLen) OrElse (deltaLen > 0 AndAlso deltaOffset = deltaLen) Then
            Throw New ArgumentOutOfRangeException(paramName:="deltaOffset")
        End If

        If array Is Nothing Then
            Throw New ArgumentNullException(paramName:="array")
        End If
        Dim arrLen = array.Length

        If (offset < 0 OrElse offset > arrLen) OrElse (arrLen > 0 AndAlso arrLen = offset) Then
            Throw New ArgumentOutOfRangeException(paramName:="offset")
        End If

        If count < 0 OrElse count > arrLen - offset Then
            Throw New ArgumentOutOfRangeException(paramName:="count")
        End If

        ''Return value is maximum number of bytes actually read (may be less because Delta Remaining delta at EOF).
        Dim rv As Integer = CInt(Math.Min(count, deltaLen - deltaOffset))

        ''Read rv bytes directly from "physical" Document Delta.
        Buffer.BlockCopy(_containedData, CInt(deltaOffset), array, offset, rv)

        ''Read the rest from the following Delta.
        If count > rv Then
            rv += NextDelta.Read(0, array, offset + rv, count - rv)
        End If

        Return rv
    End Function

    Public Overrides ReadOnly Property RemainingCapacity As Long
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Removes from this delta first. Any bytes beyond its end are removed from the following
    ''' deltas.
    ''' </summary>
    Public Overrides Function Remove(deltaOffset As Long, count As Long) As Long
        If (deltaOffset < 0 OrElse deltaOffset > _containedData.Length) OrElse (_containedData.Length > 0 AndAlso _containedData.Length = deltaOffset) Then
            Throw New ArgumentOutOfRangeException(paramName:="deltaOffset")
        End If

        If count < 0 Then
            Throw New ArgumentOutOfRangeException(paramName:="count")
        End If

        ' Example: length 10, offset 8, count 5 gives delCount 2, and 3 bytes are removed from the
        ' next delta.
        Dim delCount = Math.Min(count, _containedData.Length - deltaOffset)

        Dim rv As Long

        ' This runs while this delta is still linked, before it may remove itself from the list
        ' below.
        If delCount < count Then
            rv = NextDelta.Remove(0, count - delCount)
        End If

        If deltaOffset = 0 AndAlso delCount = _containedData.Length Then
            ' remove me from the list
            RemoveMeFromList()

        ElseIf deltaOffset = 0 Then
            ' remove from the head
            Dim newdata(0 To CInt(_containedData.Length - delCount - 1)) As Byte
            Buffer.BlockCopy(_containedData, CInt(delCount), newdata, 0, newdata.Length)
            _containedData = newdata

        ElseIf deltaOffset + delCount = _containedData.Length Then

            ' remove from the tail
            ReDim Preserve _containedData(0 To CInt(deltaOffset - 1))

        Else

            ' remove from somewhere inside
            BxArrayUtil.SafeCopy(_containedData, CInt(deltaOffset + delCount), _containedData, CInt(deltaOffset), _containedData.Length - CInt(deltaOffset + delCount))
            ' Example for the inner case: length 10, offset 3, count 4. Bytes 7..9 move to 3..5
            ' and the array shrinks to 6.
            ReDim Preserve _containedData(0 To CInt(_containedData.Length - delCount - 1))

        End If

        Return delCount + rv
    End Function

    Public Overrides Function Write(deltaOffset As Long, array() As Byte, offset As Integer, count As Integer) As Integer
        If (deltaOffset < 0 OrElse deltaOffset > _containedData.Length) OrElse (_containedData.Length > 0 AndAlso _containedData.Length = deltaOffset) Then
            Throw New ArgumentOutOfRangeException(paramName:="deltaOffset")
        End If

        If array Is Nothing Then
            Throw New ArgumentNullException(paramName:="array")
        End If

        If (offset < 0 OrElse offset > array.Length) OrElse (array.Length > 0 AndAlso array.Length = offset) Then
            Throw New ArgumentOutOfRangeException(paramName:="offset")
        End If

        If count < 0 OrElse count > array.Length - offset Then
            Throw New ArgumentOutOfRangeException(paramName:="count")
        End If

        ' Overwrite is done as remove then insert. previous is kept because Remove may unlink this
        ' delta entirely.
        Dim previous As BxBinaryDocumentDelta = PreviousDelta
        ' Evaluated before Remove, because Length changes afterwards.
        Dim greaterEqual As Boolean = deltaOffset = 0 And count >= Length
        Remove(deltaOffset, count)

        If greaterEqual Then
            Dim memoryEdit As BxBinaryDocumentEditDelta = BxBinaryDocumentEditDelta.CreateNew(array, offset, count)
            memoryEdit.InsertAfter(previous)
        ElseIf deltaOffset = _containedData.Length Then
            NextDelta.Insert(0, array, offset, count)
        Else
            Insert(deltaOffset, array, offset, count)
        End If

        Return count
    End Function

    Private Sub New(data() As Byte)
        _containedData = data
    End Sub

    ''' <summary>
    ''' The whole file is read into one array, so its size is limited to the Integer range.
    ''' FileShare.ReadWrite lets other handles keep the file open for writing. An empty file gives
    ''' an empty array.
    ''' </summary>
    Public Sub New(filename As String)
        Using fs = New FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            ' ReadBytes reads until the count or the end, so a file that shrank keeps no zeros.
            _containedData = New BinaryReader(fs).ReadBytes(CInt(fs.Length))
        End Using
    End Sub

    ''' <summary>
    ''' Copies the range into a new, unlinked memory delta. aDeltaIndex + count must not exceed
    ''' Length.
    ''' </summary>
    Public Overrides Function Clone(aDeltaIndex As Long, count As Long) As BxBinaryDocumentDelta
        If aDeltaIndex < 0 Then
            Throw New ArgumentOutOfRangeException(NameOf(aDeltaIndex))

        End If

        If count < 0 Then
            Throw New ArgumentOutOfRangeException(NameOf(count))
        End If

        If aDeltaIndex + count > Length Then
            Throw New ArgumentOutOfRangeException(NameOf(count))
        End If

        Dim ret(0 To CInt(count - 1)) As Byte
        Buffer.BlockCopy(_containedData, CInt(aDeltaIndex), ret, 0, ret.Length)
        Return New BxBinaryDocumentOriginalFileDeltaMemory(ret)
    End Function


End Class
End Namespace
