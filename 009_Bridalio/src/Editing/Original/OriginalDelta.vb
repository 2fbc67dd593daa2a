Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Shared.Utitilities
Imports Bridalio.Shared.BxTypes
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO

Namespace Editing.Original
    ''' <summary>
    ''' Holds bytes of the loaded document in one array. Edits shrink or split that array, and new
    ''' data always goes into other deltas.
    ''' </summary>
    Friend Class OriginalDelta
        Inherits Delta

        Dim mOriginalDocument As Byte()

#Region "Construction, Disposal"

        Public Sub New(ByVal array As Byte())
            MyBase.New()

            mOriginalDocument = array
        End Sub

        ''' <summary>
        ''' Reads the whole file at once. CInt throws an OverflowException for files longer than
        ''' Integer.MaxValue, and FileShare.ReadWrite lets other handles keep the file open for
        ''' writing.
        ''' </summary>
        Public Sub New(ByVal aFilename As String)
            MyBase.New()

            Using stream As New FileStream(aFilename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                mOriginalDocument = New BinaryReader(stream).ReadBytes(CInt(stream.Length))
            End Using
        End Sub

#End Region

#Region "Appearance"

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


#End Region

#Region "Abstract EditDelta Member Implementation"

        Public Overrides Function Append(buffer() As Byte, offset As Integer, count As Integer) As Integer
            Return 0
        End Function

        Public Overrides Function GetDeltaString() As String
            Return "[Original (Memory) Len:" & Length & "]"
        End Function


        ''' <summary>
        ''' The tail is copied into a new delta before ReDim Preserve truncates this array. For
        ''' example, 10 bytes split at 4 keep 4 here and link 6 right after.
        ''' </summary>
        Private Sub SplitAt(ByVal aOffset As Long)
            Dim position As Integer = CInt(aOffset)

            Dim remainLength As Integer = mOriginalDocument.Length - position

            Dim remainDelta As Byte()
            ReDim remainDelta(remainLength - 1)
            Buffer.BlockCopy(mOriginalDocument, position, remainDelta, 0, remainDelta.Length)
            Dim d As Delta = New OriginalDelta(remainDelta)
            d.InsertAfter(Me)

            ReDim Preserve mOriginalDocument(position - 1)
        End Sub


        ''' <param name="count">Anzahl der Bytes</param>
        ''' <returns>Anzahl der eingefügten Bytes</returns>
        Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal value As Byte, ByVal count As Long) As Long
            ' deltaOffset must point into the array. For a non-empty array the end position is
            ' refused, so that data goes to the next delta; only an empty array accepts 0.
            If deltaOffset < 0 OrElse deltaOffset > mOriginalDocument.Length OrElse mOriginalDocument.Length > 0 AndAlso deltaOffset = mOriginalDocument.Length Then Throw New ArgumentOutOfRangeException("offsetInDelta")
            If count < 0 Then Throw New ArgumentOutOfRangeException("count")

            ' At the start, the spare capacity of the previous delta is filled first. Only the
            ' rest becomes a new fill delta linked before this one.
            If deltaOffset = 0 Then
                Dim appended As Integer
                If Me.GetPrevious().RemainingCapacity > 0 Then
                    Dim buffer As Byte() = ArrayFiller.Create(value, Math.Min(Me.GetPrevious().RemainingCapacity, count))
                    appended = Me.GetPrevious().Append(buffer, 0, buffer.Length)
                End If
                If count > appended Then
                    Dim const1 As Delta = DeltaBase.CreateFillDelta(value, count - appended)
                    const1.InsertBefore(Me)
                End If
            Else

                ' Inside the array, a split puts the new fill delta between the head kept here and
                ' the tail.
                SplitAt(deltaOffset)
                Dim d As Delta = DeltaBase.CreateFillDelta(value, count)
                d.InsertAfter(Me)
            End If

            Return count
        End Function

        Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer
            If deltaOffset < 0 OrElse deltaOffset > mOriginalDocument.Length OrElse mOriginalDocument.Length > 0 AndAlso deltaOffset = mOriginalDocument.Length Then Throw New ArgumentOutOfRangeException("deltaOffset")
            If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
            If offset < 0 OrElse offset > buffer.Length OrElse buffer.Length > 0 AndAlso offset = buffer.Length Then Throw New ArgumentOutOfRangeException("array")
            If count < 0 OrElse count > buffer.Length - offset Then Throw New ArgumentOutOfRangeException("count")

            ' Same order as the fill insert: the previous delta takes what Append accepts, and
            ' bytes from offset + lNeu onwards become a new delta before this one.
            If deltaOffset = 0 Then
                Dim lNeu As Integer = GetPrevious().Append(buffer, offset, count)
                If count > lNeu Then
                    Dim lNeuEing As Delta = DeltaBase.CreateByteDelta(buffer, offset + lNeu, count - lNeu)
                    lNeuEing.InsertBefore(Me)
                End If
            Else
                SplitAt(deltaOffset)
                Dim neueingabe As Delta = DeltaBase.CreateByteDelta(buffer, offset, count)
                neueingabe.InsertAfter(Me)
            End If

            Return count
        End Function


        Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal aBinaryFilePath As String) As Long
            If aBinaryFilePath Is Nothing Then Throw New ArgumentNullException("aBinaryFilePath")
            If Not File.Exists(aBinaryFilePath) Then Throw New System.IO.FileNotFoundException("failed to insert a document into the originalFileDelta", "aBinaryFilePath")

            Dim binaryDocument As BxBinaryDocument = BxFileIO.LoadFile(aBinaryFilePath, HexFileFormat.Auto)

            ' An empty document links nothing, and the call returns 0.
            If binaryDocument.Length > 0 Then
                Dim delta1 As New DocumentDeltaHost.DocumentDelta(binaryDocument, 0L, binaryDocument.Length, True)

                If deltaOffset = 0 Then
                    delta1.InsertBefore(Me)
                Else
                    SplitAt(deltaOffset)
                    delta1.InsertAfter(Me)
                End If
            End If

            Return binaryDocument.Length
        End Function

        Public Overrides ReadOnly Property IsModified As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property Length As Long
            Get
                Return mOriginalDocument.Length
            End Get
        End Property

        Public Overrides Function Read(ByVal aDeltaIndex As Long, ByVal array As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer
            Dim lmyLen As Integer = mOriginalDocument.Length
            Dim lUserLen As Integer = array.Length

            If aDeltaIndex < 0 OrElse aDeltaIndex > lmyLen OrElse lmyLen > 0 AndAlso aDeltaIndex = lmyLen Then Throw New ArgumentOutOfRangeException("deltaOffset")
            If array Is Nothing Then Throw New ArgumentNullException("array")
            If offset < 0 OrElse offset > lUserLen OrElse lUserLen > 0 AndAlso lUserLen = offset Then Throw New ArgumentOutOfRangeException("offset")
            If count < 0 OrElse count > lUserLen - offset Then Throw New ArgumentOutOfRangeException("count")

            ' Copies what is left of this array. For example, 8 bytes, aDeltaIndex 6 and count 5
            ' copy 2 here and read 3 from the start of the next delta.
            Dim copied As Integer = CInt(Math.Min(count, lmyLen - aDeltaIndex))
            Buffer.BlockCopy(mOriginalDocument, CInt(aDeltaIndex), array, offset, copied)

            If count > copied Then
                copied += Me.GetNext().ReadContinued(0, array, offset + copied, count - copied)
            End If

            Return copied
        End Function

        ''' <summary>
        ''' RemainingCapacity ist 0.
        ''' </summary>
        Public Overrides ReadOnly Property RemainingCapacity As Long
            Get
                Return 0L
            End Get
        End Property

        Public Overrides Function Remove(deltaOffset As Long, count As Long) As Long
            If deltaOffset < 0 OrElse deltaOffset > mOriginalDocument.Length OrElse mOriginalDocument.Length > 0 AndAlso mOriginalDocument.Length = deltaOffset Then Throw New ArgumentOutOfRangeException("deltaOffset")
            If count < 0 Then Throw New ArgumentOutOfRangeException("count")

            ' n is the part inside this array. The excess is removed from the next delta first,
            ' while this array still has its old length.
            Dim n As Long = Math.Min(count, mOriginalDocument.Length - deltaOffset)
            Dim lRes As Long
            If n < count Then
                lRes = Me.GetNext().Remove(0, count - n)
            End If

            If deltaOffset = 0 AndAlso n = mOriginalDocument.Length Then
                Me.RemoveMeFromList()
            ElseIf deltaOffset = 0 Then
                ' m is the upper bound, so the new array has Length - n elements, e.g. 10 - 3
                ' gives 7.
                Dim m As Integer = CInt(mOriginalDocument.Length - n - 1)
                Dim b As Byte() = New Byte(m) {}
                Buffer.BlockCopy(mOriginalDocument, CInt(n), b, 0, b.Length)
                mOriginalDocument = b
            ElseIf deltaOffset + n = mOriginalDocument.Length Then
                ReDim Preserve mOriginalDocument(CInt(deltaOffset - 1))
            Else
                ' A middle removal shifts the tail down, then truncates. For example, 10 bytes,
                ' deltaOffset 3 and n 4 move bytes 7 to 9 onto 3 to 5 and keep 6.
                BxArrayUtil.SafeCopy(mOriginalDocument, CInt(deltaOffset + n), mOriginalDocument, CInt(deltaOffset), mOriginalDocument.Length - CInt(deltaOffset + n))
                ReDim Preserve mOriginalDocument(CInt(mOriginalDocument.Length - n - 1))
            End If

            Return n + lRes
        End Function


        Public Overrides Function Write(ByVal deltaOffset As Long, ByVal array As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer
            Dim earliUneu As Boolean
            Dim x As DeltaBase
            Dim C As Delta


            If deltaOffset < 0 OrElse deltaOffset > mOriginalDocument.Length OrElse mOriginalDocument.Length > 0 AndAlso mOriginalDocument.Length = deltaOffset Then Throw New ArgumentOutOfRangeException("deltaOffset")
            If array Is Nothing Then Throw New ArgumentNullException("array")
            If offset < 0 OrElse offset > array.Length OrElse array.Length > 0 AndAlso array.Length = offset Then Throw New ArgumentOutOfRangeException("offset")
            If count < 0 OrElse count > array.Length - offset Then Throw New ArgumentOutOfRangeException("count")

            ' The previous delta is taken before Remove, which can unlink this one.
            C = Me.GetPrevious()

            ' True when the overwrite starts at 0 and covers the whole array. Remove then drops
            ' this delta, and the new bytes must go after the old previous delta.
            earliUneu = (deltaOffset = 0 And count >= Me.Length)
            Me.Remove(deltaOffset, count)

            If earliUneu Then

                x = DeltaBase.CreateByteDelta(array, offset, count)
                x.InsertAfter(C)

            Else
                ' If Remove cut off the tail, deltaOffset now equals the length, which Insert here
                ' refuses, so the bytes go to the start of the next delta.
                If deltaOffset = mOriginalDocument.Length Then
                    Me.GetNext().Insert(0L, array, offset, count)
                Else
                    Me.Insert(deltaOffset, array, offset, count)
                End If
            End If


            Return count
        End Function

#End Region

#Region "3.Clone, SplitAt, Trim etc."

        ''' <summary>
        ''' Returns an unlinked delta with its own copy of the range.
        ''' </summary>
        Public Overrides Function Clone(ByVal aDeltaIndex As Long, ByVal aLength As Long) As Delta
            If aDeltaIndex < 0 Then Throw New System.ArgumentOutOfRangeException("aDeltaIndex")
            If aLength < 0 Then Throw New ArgumentOutOfRangeException("aLength")
            If aDeltaIndex + aLength > Me.Length Then Throw New ArgumentOutOfRangeException("aLength")

            Dim bytes As Byte()
            ReDim bytes(CInt(aLength) - 1)
            Buffer.BlockCopy(mOriginalDocument, CInt(aDeltaIndex), bytes, 0, bytes.Length)
            Return New OriginalDelta(bytes)
        End Function
#End Region

    End Class
End Namespace
