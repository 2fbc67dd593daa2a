Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX

Namespace Pieces
''' <summary>
''' Zero-length piece that marks the start of the list and holds no data itself. Every operation
''' accepts only position 0, and inserts are passed on to the memory cell or into new pieces.
''' </summary>
Friend Class EmptyPiece : Inherits Delta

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

    Public Overrides ReadOnly Property IsModified() As Boolean
        <DebuggerStepThrough()> Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property Length() As Long
        <DebuggerStepThrough()> Get
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property RemainingCapacity() As Long
        <DebuggerStepThrough()> Get
            Return 0
        End Get
    End Property

    Public Overrides Function Insert(ByVal position As Long, ByVal data() As Byte, ByVal index As Integer, ByVal count As Integer) As Integer
        If position <> 0 Then
            Throw New ArgumentOutOfRangeException("position")
        End If

        If data Is Nothing Then
            Throw New ArgumentNullException("data")
        End If

        ' An empty array is accepted with index 0; otherwise index must fall inside data.
        If ((data.Length > 0) AndAlso (index >= data.Length)) OrElse (index < 0) Then
            Throw New ArgumentOutOfRangeException("index")
        End If

        If (count < 0) OrElse ((index + count) > data.Length) Then
            Throw New ArgumentOutOfRangeException("count")
        End If

        ' The memory cell may take fewer bytes than asked once it is full. For example, with count
        ' 100 and 30 accepted, InsertAt gets index + 30 and 70 bytes.
        Dim bytesInserted As Integer = Me.GetMemoryCell().Append(data, index, count)

        If bytesInserted < count Then
            Me.InsertAt(BxPositionReferencePoint.Before, data, index + bytesInserted, count - bytesInserted)
        End If

        ' Returns count whether the bytes went into the cell, a new piece, or both.
        Return count
    End Function

    Public Overrides Function Insert(ByVal position As Long, ByVal data As Byte, ByVal count As Long) As Long
        If position <> 0 Then Throw New ArgumentOutOfRangeException("position")
        If count < 0 Then Throw New ArgumentOutOfRangeException("count")

        ' More than 20 bytes become a single repeated piece instead of a filled array.
        If count > 20 Then
            PieceFactory.CreateRepeated(data, count).InsertMe(Me)
        Else
            Dim bytes() As Byte = BytePiece.CreateFilledArray(data, count)
            Dim bytesInserted As Integer = Me.GetMemoryCell().Append(bytes, 0, bytes.Length)
            ' The part the cell could not take becomes a repeated piece of the remaining length.
            If bytesInserted < count Then
                PieceFactory.CreateRepeated(data, count - bytesInserted).InsertMe(Me)
            End If
        End If


        Return count
    End Function

    Public Overrides Function Insert(ByVal position As Long, ByVal fileName As String) As Long

        If fileName Is Nothing Then
            Throw New ArgumentNullException("fileName")
        End If

        Dim file As BxBinaryDocument = CALTAVEX.BxFileIO.LoadFile(fileName, HexFileFormat.Auto)

        If position <> 0 Then
            Throw New ArgumentOutOfRangeException("position")
        End If

        Dim snd As FilePieces.FilePiece
        snd = New FilePieces.FilePiece(file, 0, file.Length, True)


        If snd.Length < 0 Then
            Throw New ArgumentOutOfRangeException("fileName")
        End If


        snd.InsertMe(Me)

        Return snd.Length
    End Function

    Public Overrides Function Read(ByVal position As Long, ByVal buffer() As Byte, ByVal index As Integer, ByVal bytesToRead As Integer) As Integer
        If position <> 0 Then Throw New ArgumentOutOfRangeException("position")

        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
        If index < 0 OrElse index >= buffer.Length Then Throw New ArgumentOutOfRangeException("index")
        If (index + bytesToRead > buffer.Length) OrElse bytesToRead < 0 Then Throw New ArgumentOutOfRangeException("count")

        Return 0 'This Block contains no data 
    End Function

    Public Overrides Function Remove(ByVal position As Long, ByVal count As Long) As Long
        If position <> 0 Then Throw New ArgumentOutOfRangeException("position")
        If count < 0 Then Throw New ArgumentOutOfRangeException("count")

        Return 0 'nothing to remove
    End Function

    ''' <summary>
    ''' The start marker must stay in the list, so unlinking it always throws.
    ''' </summary>
    Public Overrides Sub RemoveMeFromList()
        Throw New NotSupportedException("This block cannot be removed")
    End Sub

    Public Overrides Function Write(ByVal position As Long, ByVal buffer() As Byte, ByVal index As Integer, ByVal count As Integer) As Integer
        If position <> 0 Then Throw New ArgumentOutOfRangeException("position")

        ' There is nothing here to overwrite, so a write at position 0 acts as an insert.
        Return Me.Insert(position, buffer, index, count)
    End Function


    Public Sub New()
        MyBase.New()
        Me.DeltaDisplayState = New SamDeltaDisplayState(Me)
    End Sub

    Public Overrides Function Append(ByVal data() As Byte, ByVal index As Integer, ByVal count As Integer) As Integer
        ' Never accepts bytes; appended data must go to other pieces.
        Return 0
    End Function

    Public Overrides Function GetDeltaString() As String
        Return TXtwbEAi36Vu931VSm.nPVlRyJLYiJ5ipVHHl.Nj29R3ILDF78C77h7s.QfxPSRbNBrtxwIoqOD.w6A39JFtEE(133, 59, 116, 118, -26, -116, -56, -61, 72, -114, 35, -111, 96, -50, 117, 36, -56, -115, -59, 79, -62, 110, -100, 71, -123, 113, -49, -12, 84, -71, -50, -19, -40, 19, -49, -34, 90, -13, 7, 110)
    End Function

End Class
End Namespace
