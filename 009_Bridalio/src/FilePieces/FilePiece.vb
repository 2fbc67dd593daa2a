Imports System.IO
Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX

Namespace FilePieces
''' <summary>
''' Window of bytesToSend bytes starting at startPosition in a loaded document. Edits shrink or
''' split this window and add pieces next to it, and the document itself is never written here.
''' RemainingCapacity is 0, so this piece never stores bytes itself.
''' </summary>
Friend Class FilePiece : Inherits Delta
    Dim file As BxBinaryDocument
    Dim startPosition As Long
    Dim bytesToSend As Long
    Dim modified As Boolean

    Protected Overrides ReadOnly Property Backcolor() As System.Drawing.Color
        Get
            Return Color.CornflowerBlue
        End Get
    End Property

    Protected Overrides ReadOnly Property ID() As Char
        Get
            Return "D"c
        End Get
    End Property

    Public Overrides Function Append(ByVal data() As Byte, ByVal index As Integer, ByVal count As Integer) As Integer
        Dim deltax As Delta = PieceFactory.CreateFromBytes(data, index, count)

        deltax.AppendMe(Me)

        Return count
    End Function

    Public Overrides Function GetDeltaString() As String


        Return String.Format(TXtwbEAi36Vu931VSm.nPVlRyJLYiJ5ipVHHl.Nj29R3ILDF78C76.QfxPSRbNBrtxwIoqOD.w6A39JFtEE(168, -103, 200, -125, 50, 150, 172, -76, 89, 201, -1, 43, -55, 195, 115, -125, -66, 114, 100, -96, -74, -32, 30, -87, -49, -113, 119, -70, 42, -26, -113), Length)
    End Function

    ''' <summary>
    ''' Splits this piece at newBlockIndex. For example, start 100 and length 50 split at 20 leave
    ''' this piece at 100..119, with a new piece at 120 holding 30 bytes. The new piece is built
    ''' from Length before bytesToSend is cut.
    ''' </summary>
    Private Sub MakeSubStart(ByVal newBlockIndex As Long)

        Dim subdelta As FilePiece
        subdelta = New FilePiece(file, Me.startPosition + newBlockIndex, Me.Length - newBlockIndex, True)
        Me.bytesToSend = newBlockIndex

        subdelta.AppendMe(Me)
    End Sub

    Public Overrides Function Insert(ByVal position As Long, ByVal data As Byte, ByVal count As Long) As Long
        ' Only an insert at the start uses the memory cell, and only when it has strictly more
        ' room than count. count must fit in an Integer.
        If (position = 0) AndAlso (Me.GetMemoryCell().RemainingCapacity > count) Then
            'Datei in Block aufnehmen

            Dim bytes(CInt(count) - 1) As Byte

            Bridalio.Shared.Utitilities.BxArrayUtil.FillArray(bytes, data)

            Me.GetMemoryCell().Append(bytes, 0, bytes.Length)

            bytes = Nothing
            Return count
        End If

        Dim deltax As Delta = PieceFactory.CreateRepeated(data, count)

        If position = 0 Then
            'Einfügen am Anfang

            deltax.InsertMe(Me)

        ElseIf position = Me.Length Then
            'Einfügen am Ende
            deltax.AppendMe(Me)

        Else
            'Einfügen in der Mitte
            Me.MakeSubStart(position)
            ' Appending to the shortened front puts the new piece between it and the split-off
            ' tail.
            deltax.AppendMe(Me)

        End If

        Return count
    End Function

    Public Overrides Function Insert(ByVal position As Long, ByVal data() As Byte, ByVal index As Integer, ByVal count As Integer) As Integer

        If (position = 0) AndAlso (Me.GetMemoryCell().RemainingCapacity > count) Then
            'Datei in Block aufnehmen

            Me.GetMemoryCell().Append(data, index, count)

            Return count
        End If


        Dim deltax As Delta = PieceFactory.CreateFromBytes(data, index, count)

        If position = 0 Then
            'Einfügen am Anfang
            deltax.InsertMe(Me)

        ElseIf position = Me.Length Then
            'Einfügen am Ende
            deltax.AppendMe(Me)

        Else
            'Einfügen in der Mitte
            Me.MakeSubStart(position)
            deltax.AppendMe(Me)

        End If

        Return count
    End Function

    Public Overrides Function Insert(ByVal position As Long, ByVal fileName As String) As Long

        Dim sourceFile As BxBinaryDocument = CALTAVEX.BxFileIO.LoadFile(fileName, HexFileFormat.Auto)

        Dim snd As Delta
        snd = New FilePiece(sourceFile, 0, sourceFile.Length, True)

        If position = 0 Then
            'Einfügen am Anfang
            snd.InsertMe(Me)

        ElseIf position = Me.Length Then
            'Einfügen am Ende
            snd.AppendMe(Me)

        Else
            'Einfügen in der Mitte
            Me.MakeSubStart(position)
            snd.AppendMe(Me)

        End If

        ' Returns the length of the whole inserted file, not of this piece.
        Return snd.Length

    End Function

    Public Overrides ReadOnly Property IsModified() As Boolean
        Get
            Return Me.modified
        End Get
    End Property

    Public Overrides ReadOnly Property Length() As Long
        Get
            Return Me.bytesToSend
        End Get
    End Property

    Public Overrides Function Read(ByVal position As Long, ByVal buffer() As Byte, ByVal index As Integer, ByVal bytesToRead As Integer) As Integer

        Me.file.Seek(Me.startPosition + position, IO.SeekOrigin.Begin)
        ' Reads at most the bytes left in this window, and the shortfall comes from the next piece
        ' at its position 0. For example, with Length 10, position 6 and 8 bytes wanted, 4 come
        ' from the file and 4 from the next piece.
        Dim bytesRead As Integer = Me.file.Read(buffer, index, CInt(Math.Min(bytesToRead, Me.Length - position)))
        If bytesRead < bytesToRead Then
            bytesRead += Me.GetNextDelta().ReadData(0, buffer, index + bytesRead, bytesToRead - bytesRead)
        End If

        Return bytesRead
    End Function

    Public Overrides ReadOnly Property RemainingCapacity() As Long
        Get
            Return 0
        End Get
    End Property

    Public Overrides Function Remove(ByVal position As Long, ByVal count As Long) As Long
        ' position must lie inside the window unless the piece is empty.
        If (Me.bytesToSend > 0) AndAlso (position >= Me.bytesToSend) Then
            Throw New ArgumentOutOfRangeException("position", "Position is after end of block")
        End If

        If position < 0 Then
            Throw New ArgumentOutOfRangeException("position", "negative updateItemIndex is invalid")
        End If

        If count < 0 Then
            Throw New ArgumentOutOfRangeException("count", "negative bytesToRemove is invalid")
        End If

        Dim removedBytes As Long

        If position = 0 Then

            ' The removal covers the whole piece. The next piece is captured before unlinking so
            ' any excess can still be removed from it.
            If count >= Me.Length Then
                If GetNextDelta() Is Nothing Then
                    Throw New NullReferenceException("Internal list is corrupt.")
                End If

                Dim nextDocument As Delta = GetNextDelta()
                removedBytes = Me.Length
                Me.RemoveMeFromList()

                If removedBytes < count Then
                    removedBytes += nextDocument.Remove(0, count - removedBytes)
                End If

            Else

                'Verkleinern von Vorne
                Me.startPosition = Me.startPosition + count
                ' Trimming the front moves the window. For example, start 100 and length 50 with
                ' 10 removed become start 110 and length 40.
                Me.bytesToSend = Me.bytesToSend - count
                removedBytes = count
            End If

        Else
            ' The range reaches the end, so the tail is cut and any excess comes from the next
            ' piece. For example, with length 50, position 40 and count 15, 10 bytes are cut here
            ' and 5 in the next piece.
            If position + count >= Me.Length Then
                'Abschneiden hinten

                removedBytes = Me.bytesToSend - position
                Me.bytesToSend = position
                If count > removedBytes Then
                    removedBytes += Me.GetNextDelta().Remove(0, count - removedBytes)
                End If

            Else
                ' A removal in the middle splits the piece, and the tail keeps the modified flag.
                ' For example, start 100, length 50, position 10 and count 5 leave 100..109 here
                ' and a new piece at 115 holding 35 bytes.
                removedBytes = count
                'Nachfolgedaten erzeugen

                Dim snd As FilePiece
                Dim startNextPos As Long = Me.startPosition + position + count
                Dim bytesInNext As Long = Me.bytesToSend - count - position

                snd = New FilePiece(Me.file, startNextPos, bytesInNext, Me.modified)

                'Verkleinern hinten
                Me.bytesToSend = position

                'Nachfolgedaten einfügen
                snd.AppendMe(Me)
            End If
        End If
        If Me.bytesToSend < 0 Then
            Throw New NotSupportedException("negative Length for memory position")
        End If

        Return removedBytes
    End Function

    Public Overrides Function Write(ByVal position As Long, ByVal buffer() As Byte, ByVal index As Integer, ByVal count As Integer) As Integer
        Dim bytesWritten As Integer

        ' The memory cell is captured before Remove unlinks this piece, and the new bytes are
        ' appended to it.
        If (position = 0) AndAlso (count >= Me.Length) Then

            If GetMemoryCell() Is Nothing Then
                Throw New NullReferenceException("Internal list is corrupt.")
            End If

            Dim next_ As Delta = GetMemoryCell()
            Me.Remove(position, count)
            Dim snd As Delta = PieceFactory.CreateFromBytes(buffer, index, count)
            snd.AppendMe(next_)

            bytesWritten = CInt(snd.Length)

        Else
            ' A partial overwrite is a removal followed by an insert at the same position.
            Me.Remove(position, count)
            bytesWritten = Me.Insert(position, buffer, index, count)
        End If

        Return bytesWritten
    End Function

    ''' <summary>
    ''' startPosition must be 0 or inside the file, so 0 is accepted even for an empty file. length
    ''' must not exceed the bytes from startPosition to the end.
    ''' </summary>
    Public Sub New(ByVal file As BxBinaryDocument, ByVal startPosition As Long, ByVal length As Long, ByVal modified As Boolean)
        MyBase.New()
        Me.DeltaDisplayState = New SamDeltaDisplayState(Me)

        If file Is Nothing Then Throw New ArgumentNullException("file")

        If (startPosition < 0) OrElse ((startPosition > 0) AndAlso (startPosition >= file.Length)) Then
            Throw New ArgumentOutOfRangeException("startPosition")
        End If

        If file.Length - startPosition < length Then
            Throw New ArgumentOutOfRangeException("length")
        End If

        Me.modified = modified
        Me.file = file
        Me.startPosition = startPosition
        Me.bytesToSend = length
    End Sub

    ''' <summary>
    ''' The sublist is applied while this piece is still linked, and only then is the piece
    ''' unlinked.
    ''' </summary>
    Public Sub ReplaceWithSublist()

        Dim sublis As Bridalio.Shared.CALTAVEX.BxBinaryDocumentSublist = Me.file.CreateSubList(Me.startPosition, Me.bytesToSend)



        sublis.ApplyTo(Me)

        Me.RemoveMeFromList()
    End Sub


    ''' <summary>
    ''' A LinkedFilePiece is replaced by a FileBackedPiece with the same path, offset and length. A
    ''' StreamPiece is read fully into a BytePiece. Any other piece is appended unchanged.
    ''' </summary>
    Private Sub AppendExpanded(ByVal x As Delta)
        Dim ins As LinkedFilePiece = TryCast(x, LinkedFilePiece)
        If Not ins Is Nothing Then
            Dim newIns As FileBackedPiece
            newIns = New FileBackedPiece(ins.FilePath, ins.GetFileOffset(), ins.Length)

            ins.RemoveMeFromList()
            newIns.AppendMe(Me)
            Return
        End If

        Dim data As StreamPiece = TryCast(x, StreamPiece)
        'Expand data delta in memory
        If Not data Is Nothing Then

            ' The upper bound Length - 1 gives an array of Length bytes, so Length must fit in an
            ' Integer.
            Dim buffer(CInt(data.Length - 1)) As Byte
            Dim bytesRead As Integer

            bytesRead = data.ReadData(0, buffer, 0, buffer.Length)
            ' A short read throws rather than keeping partial data.
            If bytesRead <> buffer.Length Then
                Throw New IOException("IO Error while reading data block")
            End If

            Dim dataNew As BytePiece
            dataNew = New BytePiece(buffer, 0, buffer.Length)
            buffer = Nothing

            data.RemoveMeFromList()
            dataNew.AppendMe(Me)
        Else
            x.AppendMe(Me)
        End If

    End Sub

    Public Overrides Function Clone(ByVal position As Long, ByVal count As Long) As Delta
        ' Cloning a range is not supported for this piece type.
        Throw New NotSupportedException()
    End Function
End Class
End Namespace
