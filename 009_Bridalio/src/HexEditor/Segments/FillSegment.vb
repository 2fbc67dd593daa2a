Namespace HexEditor.Segments
    ''' <summary>
    ''' Holds a run of one repeated byte as just the value and a length, so a run of any size costs
    ''' the same memory.
    ''' </summary>
    Class FillSegment
        Inherits BaseSegment

#Region "Fields"
        Private _length As Long
        Private ReadOnly _fillByte As Byte
        Private _isChained As Boolean
#End Region

#Region "Properties"

        Protected Overrides ReadOnly Property Backcolor() As System.Drawing.Color
            Get
                Return System.Drawing.Color.Gold
            End Get
        End Property

        Protected Overrides ReadOnly Property ID() As Char
            Get
                Return "C"c
            End Get
        End Property

        Public Overrides ReadOnly Property Length() As Long
            Get
                Return _length
            End Get
        End Property

        Private ReadOnly Property FillByte() As Byte
            Get
                Return _fillByte
            End Get
        End Property

        Public ReadOnly Property IsChained() As Boolean
            Get
                Return _isChained
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Cuts the run at position: this piece keeps the first position bytes and a new unchained
        ''' piece with the same byte takes the rest, linked right after it. For example, length 10
        ''' split at 4 gives 4 here and 6 in the new piece.
        ''' </summary>
        Private Sub Split(ByVal position As Long)
            If position < 0 Then
                Throw New System.ArgumentOutOfRangeException(Strings.GetString(4966))
            End If
            Dim restLength As Long = Length - position
            Dim rest As FillSegment = New FillSegment(_fillByte, restLength)
            _length = position
            rest.LinkAfter(Me)
        End Sub

        ''' <summary>
        ''' Always takes nothing, and RemainingCapacity is always 0, so appended bytes must be put
        ''' into another piece.
        ''' </summary>
        Public Overrides Function Append(ByVal buffer() As System.Byte, ByVal offset As System.Int32, ByVal count As System.Int32) As System.Int32
            Return 0
        End Function

#Region "Insert"
        Public Overrides Function Insert(ByVal position As System.Int64, ByVal buffer() As System.Byte, ByVal offset As System.Int32, ByVal count As System.Int32) As System.Int32
            If buffer Is Nothing Then
                Throw New System.ArgumentNullException(Strings.GetString(4992))
            End If
            If position < 0 OrElse position > Length Then
                Throw New System.ArgumentOutOfRangeException(Strings.GetString(5008))
            End If
            ' Rejects an empty buffer even when count is 0.
            If offset < 0 OrElse offset >= buffer.Length Then
                Throw New System.ArgumentOutOfRangeException(Strings.GetString(5034))
            End If
            If count < 0 OrElse offset + count > buffer.Length Then
                Throw New System.ArgumentOutOfRangeException(Strings.GetString(5050))
            End If
            If position = 0 Then
                InsertBytes(Bridalio.Shared.BxPositionReferencePoint.Before, buffer, offset, count)
            ElseIf position = Length Then
                InsertBytes(Bridalio.Shared.BxPositionReferencePoint.After, buffer, offset, count)
            Else
                ' Cuts the run at position and links the tail after this piece first, so the bytes
                ' added next land between the two halves. For example, length 10, position 4: this
                ' piece keeps 4 bytes, a 6-byte fill follows, and the new bytes go in between.
                Dim restLength As Long = _length - position
                _length = position

                ' A chained piece keeps its tail as a chained fill piece linked directly;
                ' otherwise the tail is made through InsertFill.
                If IsChained() Then
                    Dim rest As FillSegment = New FillSegment(FillByte(), restLength, True)
                    rest.LinkAfter(Me)
                Else
                    InsertFill(Bridalio.Shared.BxPositionReferencePoint.After, _fillByte, restLength)
                End If
                ' Runs after the tail is linked, because inserting After this piece puts the bytes
                ' ahead of the tail.
                InsertBytes(Bridalio.Shared.BxPositionReferencePoint.After, buffer, offset, count)
            End If
            Return count
        End Function

        Public Overrides Function Insert(ByVal position As System.Int64, ByVal value As System.Byte, ByVal count As System.Int64) As System.Int64
            If position < 0 OrElse position > _length Then
                Throw New System.ArgumentOutOfRangeException(Strings.GetString(5064))
            End If
            If count < 0 Then
                Throw New System.ArgumentOutOfRangeException(Strings.GetString(5090))
            End If
            ' The same byte anywhere in the run just makes the run longer, so no new piece is
            ' needed and position does not matter.
            If value = _fillByte Then
                _length += count
            Else
                If position = 0 Then
                    InsertFill(Bridalio.Shared.BxPositionReferencePoint.Before, value, count)
                ElseIf position = _length Then
                    InsertFill(Bridalio.Shared.BxPositionReferencePoint.After, value, count)
                Else
                    Dim restLength As Long = _length - position
                    _length = position
                    If IsChained() Then
                        Dim rest As FillSegment = New FillSegment(FillByte(), restLength, True)
                        rest.LinkAfter(Me)
                    Else
                        InsertFill(Bridalio.Shared.BxPositionReferencePoint.After, FillByte(), restLength)
                    End If
                    ' Placed after the tail is linked so the new run sits between the two halves.
                    InsertFill(Bridalio.Shared.BxPositionReferencePoint.After, value, count)
                End If
            End If
            Return count
        End Function
#End Region

#Region "Read"
        ''' <summary>
        ''' Reads a chunk of bytes starting from the given position into the given buffer <paramref name="buffer"/> 
        ''' at the given <paramref name="offset"/> and for maximum the given <paramref name="count"/> bytes.
        ''' </summary>
        ''' <param name="position">The byteposition of the first byte to read.</param>
        ''' <param name="buffer">The buffer to read the data into.</param>
        ''' <param name="offset">The 0-based offset to store the first read byte at.</param>
        ''' <param name="count">The number of bytes to read.</param>
        ''' <returns>the number of bytes actually read.</returns>
        Public Overrides Function Read(ByVal position As System.Int64, ByVal buffer() As System.Byte, ByVal offset As System.Int32, ByVal count As System.Int32) As System.Int32
            If buffer Is Nothing Then Throw New System.ArgumentNullException(Strings.GetString(5104))
            If position < 0 OrElse position > _length Then Throw New System.ArgumentOutOfRangeException(Strings.GetString(5120))
            If offset < 0 OrElse offset > buffer.Length - 1 Then Throw New System.ArgumentOutOfRangeException(Strings.GetString(5146))
            If count < 0 OrElse count > buffer.Length - offset Then Throw New System.ArgumentOutOfRangeException(Strings.GetString(5162))
            Dim start As Long = position
            Dim readCount As Integer
            Dim k As Long
            ' Fills only up to the end of this run. For example, length 5, position 3, count 4
            ' fills 2 bytes here. A read at position = Length fills none.
            For k = start To Math.Min(position + count, _length) - 1
                buffer(offset) = _fillByte
                readCount += 1
                offset += 1
            Next
            ' Any bytes still wanted are read from the start of the next piece, so one read can
            ' span pieces.
            If readCount < count AndAlso NextSegment() IsNot Nothing Then
                readCount += NextSegment().ReadFrom(0, buffer, offset, count - readCount)
            End If
            Return readCount
        End Function

#End Region

        Public Overrides ReadOnly Property RemainingCapacity() As System.Int64
            Get
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' Removes the given number of bytes starting at the given <paramref name="position"/> of the current instance.
        ''' </summary>
        ''' <param name="position">The index to remove at.</param>
        ''' <param name="count">The count of bytes to remove.</param>
        Public Overrides Function Remove(ByVal position As System.Int64, ByVal count As System.Int64) As System.Int64
            If position < 0 OrElse position > Length Then
                Throw New System.ArgumentOutOfRangeException(Strings.GetString(5176))
            End If
            If count < 0 Then
                Throw New ArgumentOutOfRangeException(Strings.GetString(5202), Strings.GetString(5216))
            End If
            ' All bytes in the run are equal, so removing anywhere in it just shortens the length.
            ' For example, length 8, position 6, count 5 removes 2 here and asks the next piece to
            ' remove the other 3 from its start.
            Dim removed As Long = Math.Min(_length - position, count)
            _length -= removed
            If removed < count AndAlso NextSegment() IsNot Nothing Then
                removed += NextSegment().Remove(0, count - removed)
            End If
            ' An emptied run takes itself out of the list, so no zero-length fill stays linked.
            If _length = 0 Then
                RemoveMeFromList()
            End If
            Return removed
        End Function

#Region "Write"

        ''' <summary>
        ''' Overwrites a chunk of the current instance with the given bytes of <paramref name="buffer"/> at the given byte position <paramref name="position"/>
        ''' starting at the given <paramref name="offset"/> and for the given <paramref name="count"/> bytes.
        ''' If the overwrite overflows the instance's length the instance's length grows respectively.
        ''' </summary>
        ''' <param name="position">the byte position in which the first byte for overwriting is located.</param>
        ''' <param name="buffer">holds the bytes to write.</param>
        ''' <param name="offset">specifies the byte-offset to start reading <paramref name="buffer"/>.</param>
        ''' <param name="count">specifies how many bytes (relative to the given <paramref name="offset"/>) to copy.</param>
        Public Overrides Function Write(ByVal position As System.Int64, ByVal buffer() As System.Byte, ByVal offset As System.Int32, ByVal count As System.Int32) As System.Int32
            If position < 0 OrElse position > _length Then Throw New System.ArgumentOutOfRangeException(Strings.GetString(5314))
            If buffer Is Nothing Then Throw New System.ArgumentNullException(Strings.GetString(5340))
            If offset < 0 OrElse offset >= buffer.Length Then Throw New System.ArgumentOutOfRangeException(Strings.GetString(5356))
            If count < 0 OrElse offset + count > buffer.Length Then Throw New System.ArgumentOutOfRangeException(Strings.GetString(5372))
            ' The new bytes go in front, so this piece's own positions stay the same. Remove(0,
            ' count) then shortens the run, and any excess is taken from the next piece.
            If position = 0 Then
                InsertBytes(Bridalio.Shared.BxPositionReferencePoint.Before, buffer, offset, count)
                Remove(position, count)
            ElseIf position = Length OrElse position + count >= _length Then
                Remove(position, count)
                InsertBytes(Bridalio.Shared.BxPositionReferencePoint.After, buffer, offset, count)
            Else
                ' Splits into a head of position bytes, then the new bytes, then whatever fill is
                ' left after them. For example, length 10, position 2, count 3 gives head 2, 3 new
                ' bytes and tail 5.
                Dim restLength As Long = _length - position - count
                _length = position
                ' When nothing of the run is left after the written range, no tail piece is made.
                If restLength > 0 Then
                    If IsChained() Then
                        Dim rest As FillSegment = New FillSegment(FillByte(), restLength, True)
                        rest.LinkAfter(Me)
                    Else
                        InsertFill(Bridalio.Shared.BxPositionReferencePoint.After, _fillByte, restLength)
                    End If
                End If
                ' Inserting After this piece puts the bytes ahead of any tail linked above.
                InsertBytes(Bridalio.Shared.BxPositionReferencePoint.After, buffer, offset, count)
            End If
            Return count
        End Function

#End Region

        ''' <summary>
        ''' Creates a new instance of the class <see cref="FillSegment"/>.
        ''' </summary>
        Public Sub New(ByVal fillValue As Byte, ByVal count As Long)
            MyBase.New()

            ' A count of 0 is allowed and makes an empty run.
            If count < 0 Then
                Throw New ArgumentOutOfRangeException(Strings.GetString(5386))
            End If
            _fillByte = fillValue
            _length = count
        End Sub

        ''' <summary>
        ''' Lets other pieces in this assembly create chained runs; the public constructor always
        ''' leaves IsChained False.
        ''' </summary>
        Friend Sub New(ByVal fillValue As Byte, ByVal count As Long, ByVal chained As Boolean)
            MyBase.New()

            If count < 0 Then
                Throw New ArgumentOutOfRangeException(Strings.GetString(5402))
            End If
            _fillByte = fillValue
            _length = count
            _isChained = chained
        End Sub

        Public Overrides Function GetDeltaString() As System.String
            Return String.Format(Strings.GetString(5420), Length)
        End Function

        ''' <summary>
        ''' Inserts the contents of the given file named by <paramref name="fileName"/> into the current instance, starting at the given byteposition <paramref name="position"/>.
        ''' </summary>
        ''' <param name="position">the byteindex to start inserting at. Setting <paramref name="position"/> to <code>Length</code> leads to appending the file's content.</param>
        ''' <param name="fileName">The file to insert from. It is always interpreted as a foreign file and loaded with <code>Bridalio.Shared.CALTAVEX.BxFileIO.LoadFile</code> with FileFormat "Auto".</param>
        ''' <returns>the number of bytes inserted.</returns>
        Public Overrides Function Insert(ByVal position As System.Int64, ByVal fileName As String) As System.Int64
            If position < 0 Then Throw New System.ArgumentOutOfRangeException(Strings.GetString(5450))
            If fileName Is Nothing Then Throw New System.ArgumentNullException(Strings.GetString(5480))
            If Not System.IO.File.Exists(fileName) Then
                Throw New System.IO.FileNotFoundException(Strings.GetString(5514), Strings.GetString(5598))
            End If
            Dim document As Bridalio.Shared.CALTAVEX.BxBinaryDocument = Bridalio.Shared.CALTAVEX.BxFileIO.LoadFile(fileName, Bridalio.Shared.HexFileFormat.Auto)
            ' The whole loaded document becomes one file piece that is linked into the list next
            ' to this run.
            Dim fileSeg As FileSegment = New FileSegment(document, 0, document.Length, True)
            ' At position 0 the file goes in front and the run stays whole; otherwise the run is
            ' split so the file lands between the two halves.
            If position = 0 Then
                fileSeg.LinkBefore(Me)
            Else
                Split(position)
                fileSeg.LinkAfter(Me)
            End If
            ' Returns the file piece's length, not a count taken from this run.
            Return fileSeg.Length
        End Function

        ''' <summary>
        ''' Creates and returns a new cloned instance of the class <see cref="FillSegment"></see> starting at the given byte-position <paramref name="position"/> with
        ''' the given <paramref name="count"/> bytes.<br></br>
        ''' </summary>
        '''<param name="position">the byte-position to start at.</param>
        '''<param name="count">the number of bytes in the clone instance.</param>
        ''' <remarks>the caller is responsible for the clone to be disposed.</remarks>
        Public Overrides Function Clone(ByVal position As Long, ByVal count As Long) As Segment

            If position < 0 OrElse position > Length Then
                Throw New ArgumentOutOfRangeException(Strings.GetString(5632))
            End If
            If count < 0 Then
                Throw New ArgumentOutOfRangeException(Strings.GetString(5658))
            End If
            If position + count > Length Then
                Throw New ArgumentOutOfRangeException(Strings.GetString(5676))
            End If
            ' The clone keeps only the byte and count, so position is only checked. For example,
            ' Clone(3, 4) on a 10-byte run gives a 4-byte run of the same byte that keeps the
            ' IsChained flag.
            Dim copy As FillSegment = New FillSegment(_fillByte, count)
            copy._isChained = IsChained()
            Return copy
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As System.Boolean)
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
