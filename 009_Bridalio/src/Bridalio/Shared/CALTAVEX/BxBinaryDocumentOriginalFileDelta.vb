Imports System.IO
Namespace Global.Bridalio.[Shared].CALTAVEX
''' <summary>
''' Refers to a span (start, length) of the unchanged original file and holds no bytes itself. Edits
''' shrink or split the span and place memory pieces in the gaps.
''' </summary>
Friend Class BxBinaryDocumentOriginalFileDelta
    Inherits BxBinaryDocumentDelta

    ''' <summary>
    ''' Pfad zur Datei mit den Nutzdaten
    ''' </summary>
    Private ReadOnly _filePath As String


    ''' <summary>
    ''' Startposition und Länge in der Basisdatei
    ''' </summary>
    Private _span As BxTypes.BxLongSpan

    ''' <summary>
    ''' Konstruktor
    ''' </summary>
    ''' <exception cref="FileNotFoundException">Wird geworfen, wenn Datei nicht existiert.</exception>
    Public Sub New(path As String)
        ' The span covers the whole file as it is at construction time. A later change in the
        ' file's size is not picked up.
        If Not File.Exists(path) Then Throw New FileNotFoundException("Datei wurde nicht gefunden", path)

        _filePath = path
        ' FileInfo.Length gives the file size in bytes, which becomes the length of the initial
        ' span.
        Dim fi As New FileInfo(path)
        _span = New BxTypes.BxLongSpan(0, fi.Length)
    End Sub

    ''' <summary>
    ''' Helperconstructor
    ''' </summary>
    ''' <param name="path">absoluter Pfad zur Basisdatei</param>
    ''' <param name="offset">Startposition in der Basisdatei</param>
    ''' <param name="length">Länge in der Basisdatei</param>
    Private Sub New(path As String, offset As Long, length As Long)
        ' Used for split-off parts. The path was already checked when the first piece was built.
        _filePath = path
        _span = New BxTypes.BxLongSpan(offset, length)
    End Sub

    Protected Overrides ReadOnly Property Backcolor As Color
        Get
            Return Color.Tan
        End Get
    End Property

    Protected Overrides ReadOnly Property ID As Char
        Get
            Return "O"c
        End Get
    End Property

    ''' <summary>
    ''' Startposition in der Datei
    ''' </summary>
    Public ReadOnly Property OffsetInFile As Long ' Int32
        Get
            Return _span.Start
        End Get
    End Property

    Public Overrides ReadOnly Property Length As Long
        <System.Diagnostics.DebuggerStepThrough()>
        Get
            Return _span.Length
        End Get
    End Property

    ''' <summary>
    ''' A span of the original file always counts as unmodified.
    ''' </summary>
    Public Overrides ReadOnly Property IsModified As Boolean
        <System.Diagnostics.DebuggerStepThrough()>
        Get
            Return False 'reference to orginal file not possible
        End Get
    End Property

    ''' <summary>
    ''' A file span cannot grow, so inserts must go into neighbouring or new memory pieces.
    ''' </summary>
    Public Overrides ReadOnly Property RemainingCapacity As Long
        <System.Diagnostics.DebuggerStepThrough()>
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Returning 0 tells the caller that nothing was taken, so the whole count must be placed
    ''' elsewhere.
    ''' </summary>
    Public Overrides Function Append(array() As Byte, offset As Integer, count As Integer) As Integer
        Return 0 'reference to orginal file not possible
    End Function

    ''' <summary>
    ''' Splittet mich bei “deltaIndex” in zwei Teilstücke auf
    ''' ---VORHER --
    ''' Pher *** Ich *** POst
    ''' 
    ''' ---NACHHER --
    ''' Pher *** Ich ***
    '''              *** NeueRL ***  POst
    ''' </summary>
    ''' <param name="deltaIndex">Einfügeposition relativ meines Bereiches</param>
    Private Sub SplitMeAt(deltaIndex As Long)

        ' The right part is built from the old Length before this span shrinks. For example, with
        ' start 100 and length 50, a split at 20 leaves this at (100, 20) and the right part at
        ' (120, 30).
        Dim tmpRightDelta As New BxBinaryDocumentOriginalFileDelta(Me._filePath, _span.Start + deltaIndex, Length - deltaIndex)
        Me._span = New BxTypes.BxLongSpan(Me._span.Start, deltaIndex)

        tmpRightDelta.InsertAfter(Me)

    End Sub


    ''' <summary>
    ''' fügt an der RDPosition Daten(Buffer) in den Delta ein.
    ''' </summary>
    ''' <param name="deltaOffset">RelativePosition im Delta und nicht im Dokuemnt</param>
    ''' <param name="array">Datenpuffer der einzufügenden Daten</param>
    ''' <param name="offset">Startposition im Puffer</param>
    ''' <param name="count">Längeim Puffer</param>
    Public Overrides Function Insert(deltaOffset As Long, array() As Byte, offset As Integer, count As Integer) As Integer
        If array Is Nothing Then Throw New ArgumentNullException("array")
        If array.Length < (offset + count) Then Throw New ArgumentOutOfRangeException("array")
        If offset < 0 Then Throw New ArgumentOutOfRangeException("offset", "kai says: a negative bufferoffset doesn't make any sense.")
        If count < 0 Then Throw New ArgumentOutOfRangeException("count", "kai says: a negative byteCount doesn't make any sense.")
        If deltaOffset < 0 Then Throw New ArgumentOutOfRangeException("deltaOffset", "kai says: a negative deltaOffset doesn't make any sense.")
        If deltaOffset > Length Then Throw New ArgumentOutOfRangeException("deltaOffset", "kai says: deltaOffset ist bigger than delta itself.")

        ' A count of 0 changes nothing and adds no piece.
        If count = 0 Then Return 0
        If deltaOffset = 0 Then
            ' At offset 0 the previous piece absorbs what it can first. Only the rest becomes a
            ' new buffer before this one.
            Dim i As Integer = PreviousDelta.Append(array, offset, count)
            If (i < count) Then
                InsertNewBuffer(BxPositionReferencePoint.Before, array, offset + i, count - i)
            End If
        ElseIf (deltaOffset = Length) Then
            InsertNewBuffer(BxPositionReferencePoint.After, array, offset, count)
        Else
            ' A mid-span insert yields three pieces: this one shortened, the new edit piece, then
            ' the right part of the span. For example, (100, 50) at offset 20 becomes (100, 20),
            ' then the edit, then (120, 30).
            Dim aRightDelta As New BxBinaryDocumentOriginalFileDelta(Me._filePath, _span.Start + deltaOffset, Length - deltaOffset)
            Dim anEditDelta As BxBinaryDocumentEditDelta = BxBinaryDocumentEditDelta.CreateNew(array, offset, count)
            Me._span = New BxTypes.BxLongSpan(Me._span.Start, deltaOffset)
            ' The edit piece is linked after this one first, so the right part can be linked after
            ' the edit piece.
            anEditDelta.InsertAfter(Me)
            aRightDelta.InsertAfter(anEditDelta)
        End If
        Return count
    End Function

    Public Overrides Function Insert(offsetInDelta As Long, valueToInsert As Byte, count As Long) As Long
        If (offsetInDelta < 0) OrElse (offsetInDelta > Length) Then Throw New ArgumentOutOfRangeException("offsetInDelta")
        If count < 0 Then Throw New ArgumentOutOfRangeException("count")

        If offsetInDelta = 0 Then
            ' More than 20 bytes get a single new edit piece in front of this one.
            If count > 20 Then
                ' in the special byteCount we add a count between one and 20 into a previous editbuffer
                ' and create only one new editdelta for the rest
                Dim delta As BxBinaryDocumentDelta = BxBinaryDocumentEditDelta.CreateNew(valueToInsert, count)
                delta.InsertBefore(Me)
            Else
                ' Small counts first fill the previous piece's spare capacity. The rest goes into
                ' a new piece before this one.
                Dim val() As Byte = BxBinaryDocumentMemoryEditDelta.ConstantDataBlockToArray(valueToInsert, count)
                Dim i As Integer = PreviousDelta.Append(val, 0, val.Length)
                If i < count Then
                    Dim delta As BxBinaryDocumentDelta = BxBinaryDocumentEditDelta.CreateNew(valueToInsert, count - i)
                    delta.InsertBefore(Me)
                End If

            End If
        ElseIf (offsetInDelta = Length) Then
            InsertNewBuffer(BxPositionReferencePoint.After, valueToInsert, count)
        Else
            Dim aRightDelta As New BxBinaryDocumentOriginalFileDelta(Me._filePath, _span.Start + offsetInDelta, Length - offsetInDelta)
            Dim anEditDelta As BxBinaryDocumentEditDelta = BxBinaryDocumentEditDelta.CreateNew(valueToInsert, count)
            Me._span = New BxTypes.BxLongSpan(Me._span.Start, offsetInDelta)
            anEditDelta.InsertAfter(Me)
            aRightDelta.InsertAfter(anEditDelta)
        End If

        Return count
    End Function

    Public Overrides Function Insert(offsetInDelta As Long, aFile As String) As Long
        If offsetInDelta < 0 Then Throw New ArgumentOutOfRangeException(NameOf(offsetInDelta))
        If aFile Is Nothing Then Throw New ArgumentNullException(NameOf(aFile))

        If Not (File.Exists(aFile)) Then
            Throw New FileNotFoundException("OriginalFileDelta.Insert(binaryFile) failed.", aFile)
        End If
        Dim document As BxBinaryDocument = BxFileIO.LoadFile(aFile, HexFileFormat.Auto)
        Dim aNewDelta As New BxBinaryDocumentWrappedDocumentDelta(document, 0, document.Length, True)
        If offsetInDelta = 0 Then
            aNewDelta.InsertBefore(Me)
        Else
            ' After the split this span ends at offsetInDelta, and the wrapped piece follows it.
            SplitMeAt(offsetInDelta)
            aNewDelta.InsertAfter(Me)
        End If
        Return aNewDelta.Length
    End Function

    ''' <summary>
    ''' Wird zum überschreiben der Daten aufgerufen. Ähnlich löschen und neu einfügen.
    ''' </summary>
    ''' <param name="deltaOffset">RelativePosition im Delta und nicht im Dokuemnt</param>
    ''' <param name="buffer">Datenpuffer der einzufügenden Daten</param>
    ''' <param name="bufferOffset">Startposition im Puffer</param>
    ''' <param name="byteCount">Längeim Puffer</param>
    Public Overrides Function Write(deltaOffset As Long, buffer() As Byte, bufferOffset As Integer, byteCount As Integer) As Integer
        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
        If buffer.Length < (bufferOffset + byteCount) Then Throw New ArgumentOutOfRangeException("buffer", "kai says: (bufferOffset+byteCount) is bigger than the length of buffer.")
        If bufferOffset < 0 Then Throw New ArgumentOutOfRangeException("bufferOffset", "kai says: a negative bufferoffset doesn't make any sense.")
        If byteCount < 0 Then Throw New ArgumentOutOfRangeException("byteCount", "kai says: a negative byteCount doesn't make any sense.")
        If deltaOffset < 0 Then Throw New ArgumentOutOfRangeException("deltaOffset", "kai says: a negative deltaOffset doesn't make any sense.")
        If deltaOffset > Length Then Throw New ArgumentOutOfRangeException("deltaOffset", "kai says: deltaOffset ist bigger than delta itself.")

        Dim resultByteCount As Integer
        ' Removing the whole span unlinks this piece, so the new bytes are inserted at the end of
        ' the previous piece instead.
        If ((deltaOffset = 0) AndAlso (byteCount >= Length)) Then
            'weil Delete() den ganzen Delta entfernt, muss hier PreviousDelta,Append() aufgerufen werden
            If PreviousDelta Is Nothing Then Throw New NullReferenceException("kai says: previousDelta is nessessary for inserting after deleting the whole delta")
            ' The previous piece is captured before Remove unlinks this one.
            Dim tmpDelta As BxBinaryDocumentDelta = PreviousDelta
            Remove(deltaOffset, byteCount)
            resultByteCount = tmpDelta.Insert(tmpDelta.Length, buffer, bufferOffset, byteCount)
        Else
            Remove(deltaOffset, byteCount)
            resultByteCount = Insert(deltaOffset, buffer, bufferOffset, byteCount)
        End If
        Return resultByteCount
    End Function

    ''' <summary>
    ''' Liest count bytes, beginnend von deltaOffset aus der Materie.
    ''' </summary>
    ''' <remarks>Das Ergebniss ist die Anzahl Bytes die wirklich gelesen wurden. Es kann kleiner oder auch Null sein.</remarks>
    Public Overrides Function Read(deltaOffset As Long, buffer() As Byte, bufferOffset As Integer, byteCount As Integer) As Integer
        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
        If buffer.Length < (bufferOffset + byteCount) Then Throw New ArgumentOutOfRangeException("buffer", "kai says: the buffer is not big enougth for this read operation. hint: check the bufferOffset and byteCount parameter.")
        If bufferOffset < 0 Then Throw New ArgumentOutOfRangeException("bufferOffset", "kai says: a negative bufferoffset doesn't make any sense.")
        If byteCount < 0 Then Throw New ArgumentOutOfRangeException("byteCount", "kai says: a negative byteCount doesn't make any sense.")
        If deltaOffset < 0 Then Throw New ArgumentOutOfRangeException("deltaOffset", "kai says: a negative deltaOffset doesn't make any sense.")
        ' Offset 0 is accepted even on an empty span.
        If (deltaOffset > 0) AndAlso (deltaOffset >= Length) Then Throw New ArgumentOutOfRangeException("deltaOffset", "kai says: deltaOffset ist bigger than delta itself.")

        If byteCount = 0 Then Return byteCount

        Dim resultBytesRead As Integer
        ' The file is opened for each read. FileShare.ReadWrite lets the open succeed while other
        ' handles hold the file for reading or writing.
        Using fs As New FileStream(Me._filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            fs.Seek(_span.Start + deltaOffset, SeekOrigin.Begin)
            ' No more than the rest of this span is read. For example, a span of length 50 read at
            ' offset 40 for 30 bytes takes 10 here.
            resultBytesRead = fs.Read(buffer, bufferOffset, CType(Math.Min(byteCount, _span.Length - deltaOffset), Int32))
            fs.Close()
        End Using
        If resultBytesRead > byteCount Then Throw New IndexOutOfRangeException("kai says: read Method read more bytes than requested.")
        ' The shortfall is read from the start of the following pieces.
        If (resultBytesRead < byteCount) AndAlso (NextDelta IsNot Nothing) Then resultBytesRead += NextDelta.Read(0, buffer, bufferOffset + resultBytesRead, byteCount - resultBytesRead)
        Return resultBytesRead
    End Function

    ''' <summary>
    ''' Entfernt byteCount Bytes beginnend von deltaOffset
    ''' Die Anzahl der gelöschten Bytes ist gleich dem Rückgabewert.
    ''' Wird die ganze Materie gelöscht, fällt sie aus der Liste ihrer Sammelmaterie.
    ''' </summary>
    ''' <param name="deltaOffset">Position im Delta die als Start des Löschvorgangs benutzt werden soll</param>
    ''' <param name="byteCount">Menge der zu löschenden Bytes</param>
    ''' <returns>resultByteCount die Anzahl der wirklich gelöschten Bytes</returns>
    Public Overrides Function Remove(deltaOffset As Long, byteCount As Long) As Long
        If (_span.Length > 0) AndAlso (deltaOffset >= _span.Length) Then Throw New ArgumentOutOfRangeException("deltaOffset", "kai says: deltaOffset is bigger than delta length.")
        If deltaOffset < 0 Then Throw New ArgumentOutOfRangeException("deltaOffset", "kai says: deltaOffset can't be negative. Check the calling routines")
        If byteCount < 0 Then Throw New ArgumentOutOfRangeException("byteCount", "kai says: byteCount is negative. Check the calling routines")

        Dim resultByteCount As Long
        If deltaOffset = 0 Then  '======> Totale Löschung 
            If (byteCount >= Length) Then
                If (NextDelta Is Nothing) Then Throw New NullReferenceException("the NextDelta Property can't be nothing")
                Dim tmp As BxBinaryDocumentDelta = NextDelta
                ' The whole span counts as removed, and any excess is forwarded to the successor
                ' captured above.
                resultByteCount = Length
                RemoveMeFromList()
                If resultByteCount < byteCount Then
                    resultByteCount += tmp.Remove(0, byteCount - resultByteCount)
                End If
            Else
                ' Dropping the front moves the start forward. For example, (100, 50) with 10
                ' removed becomes (110, 40).
                Me._span = New BxTypes.BxLongSpan(_span.Start + byteCount, _span.Length - byteCount)
                resultByteCount = byteCount
            End If
        ElseIf (deltaOffset + byteCount) >= Length Then
            ' Löschbereich Endet am Ende der Materie bzw. hinter der "OriginalFileMatter"
            ' Es darf nicht ab dieser Posi der Nextdelta gelöscht werden, weil noch ein Bereich der
            ' OriginalFileMatter vorhanden sein kann.
            resultByteCount = _span.Length - deltaOffset
            ' Only the tail of this span is cut here. Any excess is then removed from the start of
            ' the next piece.
            Me._span = New BxTypes.BxLongSpan(Me._span.Start, deltaOffset)
            If (byteCount > resultByteCount) Then resultByteCount += NextDelta.Remove(0, byteCount - resultByteCount)
        Else
            ' start und endposition ist im delta.
            ' also neuen Delta erzeugen
            resultByteCount = byteCount
            ' For example, (100, 50) with 10 bytes removed at 20 leaves this at (100, 20) and a
            ' new part at (130, 20).
            Dim anotherDeltasFirstPositionInFile As Long = OffsetInFile + deltaOffset + byteCount
            Dim anotherDeltasLength As Long = _span.Length - byteCount - deltaOffset
            Dim anotherDelta As New BxBinaryDocumentOriginalFileDelta(_filePath, anotherDeltasFirstPositionInFile, anotherDeltasLength)
            Me._span = New BxTypes.BxLongSpan(Me._span.Start, deltaOffset)
            anotherDelta.InsertAfter(Me)

        End If

        If _span.Length < 0 Then Throw New NotSupportedException("kai says: _length can't become a valueToInsert lesser than zero")

        Return resultByteCount

    End Function

    Public Overrides Function GetDeltaString() As String
        Return String.Format("[Original {0},{1}]", _span.Start, _span.Length)
    End Function

    Public Overrides Function Clone(aDeltaIndex As Long, aLength As Long) As BxBinaryDocumentDelta
        If aDeltaIndex < 0 Then Throw New ArgumentOutOfRangeException(NameOf(aDeltaIndex))
        If aLength < 0 Then Throw New ArgumentOutOfRangeException(NameOf(aLength))
        If (aDeltaIndex + aLength) > Me.Length Then Throw New ArgumentOutOfRangeException(NameOf(aDeltaIndex))

        ' The clone refers to the same file and is returned unlinked, so the caller places it.
        Return New BxBinaryDocumentOriginalFileDelta(Me._filePath, OffsetInFile + aDeltaIndex, aLength)
    End Function
End Class

End Namespace
