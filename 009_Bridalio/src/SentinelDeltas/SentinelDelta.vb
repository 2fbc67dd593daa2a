Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX

Namespace SentinelDeltas
''' <summary>
''' represents a delta sentinel. This delta doesn't contain data. It
''' is igored by most operations. It eases looping, indexing or inserting.
''' </summary>
''' <remarks></remarks>
Class SentinelDelta
    Inherits DeltaItems.Delta

#Region "graphviz"

    Protected Overrides ReadOnly Property Backcolor() As System.Drawing.Color
        Get
            Return Color.YellowGreen
        End Get
    End Property

    Protected Overrides ReadOnly Property ID() As Char
        Get
            Return "S"c
        End Get
    End Property

#End Region

    Public Overrides ReadOnly Property IsModified() As Boolean
        <global.System.Diagnostics.DebuggerStepThrough()> Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property Length() As Long
        <global.System.Diagnostics.DebuggerStepThrough()> Get
            ' Nothing is 0 for a Long, so the sentinel always has length 0.
            Return Nothing
        End Get
    End Property

    'no underlaying data means no distance to the next chunck
    'so if we assume ourself as empty we
    'should not check the remaining capacity
    Public Overrides ReadOnly Property RemainingCapacity As Long
        <global.System.Diagnostics.DebuggerStepThrough()> Get
            ' Also 0, so the previous delta's offset-0 shortcut never tries to append into the
            ' sentinel.
            Return Nothing
        End Get
    End Property

    Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal buffer As Byte(), ByVal bufferOffset As Integer, ByVal length As Integer) As Integer
        If offsetInDelta <> 0 Then Throw New ArgumentOutOfRangeException("Es wurde versucht an einem von 0 abweichenden deltaOffset Position Bytes in ein Sentinal Delta einzufügen.")
        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
        ' An empty buffer passes with bufferOffset 0.
        If ((buffer.Length > 0) AndAlso (bufferOffset >= buffer.Length)) OrElse (bufferOffset < 0) Then Throw New ArgumentOutOfRangeException("Der bufferOffset ist fasch gesetzt.")
        If (length < 0) OrElse ((bufferOffset + length) > buffer.Length) Then Throw New ArgumentOutOfRangeException("length")

        Dim appended As Integer

        ' The previous delta takes what fits. The rest is inserted before the sentinel, so the
        ' full length is always reported.
        appended = Me.PreviousDelta.Append(buffer, bufferOffset, length)
        If appended < length Then
            Me.InsertBytes(BxPositionReferencePoint.Before, _
                       buffer, bufferOffset + appended, length - appended)
        End If
        Return length
    End Function

    Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal value As Byte, ByVal count As Long) As Long
        If offsetInDelta <> 0 Then Throw New ArgumentOutOfRangeException("offsetInDelta")
        If count < 0 Then Throw New ArgumentOutOfRangeException("count")

        Dim appendCount As Integer
        Dim temp() As Byte

        If count > 20 Then
            'single byte delta is pooled at count>20 -> don't create it -> use create function for performance optimization
            Deltas.DeltaBase.FromRepeatedByte(value, count).InsertBefore(Me)

        Else
            ' Small counts first try to fill spare capacity in the previous delta before creating
            ' a new delta.
            temp = MemoryDeltas.MemoryDelta.CreateFilled(value, count)
            appendCount = Me.PreviousDelta.Append(temp, 0, temp.Length)
            If appendCount < count Then
                Deltas.DeltaBase.FromRepeatedByte(value, count - appendCount).InsertBefore(Me)
            End If
        End If

        Return count
    End Function

    Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal aBinaryFilePath As String) As Long
        If aBinaryFilePath Is Nothing Then Throw New ArgumentNullException("aBinaryFilePath")

        Dim document As BxBinaryDocument
        Dim deltaList As DeltaItems.Delta
        'load the file
        document = BxFileIO.LoadFile(aBinaryFilePath, HexFileFormat.Auto)

        If offsetInDelta <> 0 Then Throw New ArgumentOutOfRangeException("offsetInDelta")

        'create the delta object, wich wrapps the file
        deltaList = New DocumentDeltas.WrappedDocumentDelta(document, 0, document.Length, True)


        'and insert at desired position
        If deltaList.Length < 0 Then Throw New ArgumentOutOfRangeException("count")

        ' Placed before the sentinel, so the file becomes the last data in the chain.
        deltaList.InsertBefore(Me)

        ' Reports the loaded document's length.
        Return deltaList.Length

    End Function

    Public Overrides Function Read(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Integer

        'no data present
        If deltaOffset <> 0 Then Throw New ArgumentOutOfRangeException("deltaOffset")
        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
        ' Unlike Insert, an empty buffer is rejected here, because any bufferOffset is then >=
        ' buffer.Length.
        If (bufferOffset < 0) OrElse (bufferOffset >= buffer.Length) Then Throw New ArgumentOutOfRangeException("bufferOffset")

        If ((bufferOffset + length) > buffer.Length) OrElse (length < 0) Then Throw New ArgumentOutOfRangeException("length")

        ' Nothing is 0, so a read reaching the sentinel adds no bytes and the chained read stops.
        Return Nothing
    End Function

    Public Overrides Function Remove(ByVal deltaOffset As Long, ByVal count As Long) As Long
        If deltaOffset <> 0 Then
            Throw New ArgumentOutOfRangeException("deltaOffset")
        End If
        If count < 0 Then
            Throw New ArgumentOutOfRangeException("count")
        End If

        ' There is never anything to remove, so 0 is returned for any valid count.
        Return 0
    End Function

    Public Overrides Sub RemoveMeFromList()
        'can't remove a sentinal delta. Remove isn't supported
        Throw New NotSupportedException("fatal internal error: tried to remove a sentinal delta item")
    End Sub

    ''' <summary>
    ''' A write at the end of the data always grows it, because the sentinel turns it into an
    ''' insert.
    ''' </summary>
    Public Overrides Function Write(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal count As Integer) As Integer
        If deltaOffset <> 0 Then
            Throw New ArgumentOutOfRangeException("deltaOffset")
        End If

        'only insert mode is supported
        Return Me.Insert(deltaOffset, buffer, bufferOffset, count)

    End Function

    Public Sub New()
        Me.LinkWith(Me)
    End Sub

    Public Overrides Function Append(ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Integer
        ' Nothing is 0, so the sentinel never takes appended bytes.
        Return Nothing
    End Function

    Public Overrides Function GetDeltaString() As String
        ' Marks the chain end in the delta string.
        Return "[EOF]"
    End Function

    Public Overrides Function Clone(ByVal offsetInDelta As Long, ByVal length As Long) As DeltaItems.Delta
        Throw New NotSupportedException("cloning of a sentinal delta is not supported.")
    End Function

End Class

End Namespace
