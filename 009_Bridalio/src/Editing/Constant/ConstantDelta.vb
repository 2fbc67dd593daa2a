Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Shared.Utitilities

Namespace Editing.Constant
    ''' <summary>
    ''' A run of m_length copies of one fill byte. It holds no byte storage and no spare capacity,
    ''' so any edit that brings other bytes splits the run and links new deltas beside it.
    ''' </summary>
    Friend Class ConstantDelta
        Inherits DeltaBase

        Dim constValue As Byte
        ''' <summary>
        ''' Set only by the three-argument constructor or by Clone. Insert and Write give it to the
        ''' tail run they create; an unchained run gets its tail through InsertFill instead.
        ''' </summary>
        Dim m_chained As Boolean

        Protected Overrides ReadOnly Property Backcolor As Color
            Get
                Return Color.Gold
            End Get
        End Property

        Protected Overrides ReadOnly Property ID As Char
            Get
                Return "C"c
            End Get
        End Property

        Dim m_length As Long
        Public Overrides ReadOnly Property Length As Long
            Get
                Return m_length
            End Get
        End Property

        Public Function GetFillByte() As Byte
            Return constValue
        End Function

        Public Function GetChained() As Boolean
            Return m_chained
        End Function

#Region "Clone, SplitAt, Trim etc."

        ''' <summary>
        ''' Keeps the first aFromDeltaIndex bytes here and links a run holding the rest right after
        ''' this one, e.g. length 10 split at 4 leaves 4 here and 6 after. The new run comes from
        ''' the two-argument constructor, so it is not chained.
        ''' </summary>
        Private Sub SplitAt(ByVal aFromDeltaIndex As Long)
            If aFromDeltaIndex < 0 Then Throw New System.ArgumentOutOfRangeException("deltaOffset")

            Dim remainLength As Long = Me.Length - aFromDeltaIndex
            Dim newDelta As New ConstantDelta(Me.GetFillByte(), remainLength)

            m_length = aFromDeltaIndex
            newDelta.InsertAfter(Me)
        End Sub
#End Region

#Region "Edit Commands"

        ''' <summary>
        ''' Takes no bytes. A caller that gets 0 back must link a new delta for the data.
        ''' </summary>
        Public Overrides Function Append(array As Byte(), offset As Integer, count As Integer) As Integer
            Return 0
        End Function

        Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer
            If buffer Is Nothing Then Throw New System.ArgumentNullException("buffer")
            If deltaOffset < 0 OrElse deltaOffset > Me.Length Then Throw New System.ArgumentOutOfRangeException("offsetInDelta")
            If offset < 0 OrElse offset >= buffer.Length Then Throw New System.ArgumentOutOfRangeException("offset")
            If count < 0 OrElse offset + count > buffer.Length Then Throw New System.ArgumentOutOfRangeException("count")

            If deltaOffset = 0 Then
                InsertBytes(BxPositionReferencePoint.Before, buffer, offset, count)
            ElseIf deltaOffset = Me.Length Then
                InsertBytes(BxPositionReferencePoint.After, buffer, offset, count)
            Else ' within the delta

                ' Splits the run around the insert point, e.g. length 10 and deltaOffset 4 keep 4
                ' here and move 6 to a tail. The tail is linked right after this run first, so the
                ' bytes inserted after it next land between head and tail.
                Dim aLength As Long = m_length - deltaOffset
                m_length = deltaOffset

                If GetChained() Then
                    Dim newDelta As New ConstantDelta(Me.GetFillByte(), aLength, True)
                    newDelta.InsertAfter(Me)
                Else
                    InsertFill(BxPositionReferencePoint.After, constValue, aLength)
                End If

                InsertBytes(BxPositionReferencePoint.After, buffer, offset, count)

            End If

            Return count
        End Function

        Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal value As Byte, ByVal count As Long) As Long
            If deltaOffset < 0 OrElse deltaOffset > m_length Then Throw New System.ArgumentOutOfRangeException("offsetInDelta")
            If count < 0 Then Throw New System.ArgumentOutOfRangeException("count")

            ' Equal bytes need no new block. The run only grows, whatever deltaOffset is, because
            ' every position holds the same byte.
            If value = constValue Then
                m_length += count
            Else
                If deltaOffset = 0 Then
                    InsertFill(BxPositionReferencePoint.Before, value, count)
                ElseIf deltaOffset = m_length Then
                    InsertFill(BxPositionReferencePoint.After, value, count)
                Else
                    Dim aLength As Long = m_length - deltaOffset
                    m_length = deltaOffset

                    If GetChained() Then
                        Dim newDelta As New ConstantDelta(Me.GetFillByte(), aLength, True)
                        newDelta.InsertAfter(Me)
                    Else
                        InsertFill(BxPositionReferencePoint.After, constValue, aLength)
                    End If

                    InsertFill(BxPositionReferencePoint.After, value, count)
                End If
            End If

            Return count
        End Function


        Public Overrides Function Read(ByVal deltaOffset As Long, ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer
            If buffer Is Nothing Then Throw New System.ArgumentNullException("buffer")
            If deltaOffset < 0 OrElse deltaOffset > m_length Then Throw New System.ArgumentOutOfRangeException("offsetInDelta")
            If offset < 0 OrElse offset > buffer.Length - 1 Then Throw New System.ArgumentOutOfRangeException("offset")
            If count < 0 OrElse count > buffer.Length - offset Then Throw New System.ArgumentOutOfRangeException("count")

            Dim i As Long
            Dim readBytes As Integer

            ' Fills no more than the run holds. For example, length 5, deltaOffset 3 and count 4
            ' give 2 bytes here, and the other 2 come from the start of the next delta.
            For i = deltaOffset To Math.Min(deltaOffset + count, m_length) - 1
                buffer(offset) = constValue
                readBytes += 1
                offset += 1
            Next

            If readBytes < count Then
                Dim child = GetNext()
                If Not child Is Nothing Then
                    readBytes += child.ReadContinued(0, buffer, offset, count - readBytes)
                End If
            End If

            Return readBytes
        End Function

        ''' <summary>
        ''' Zero, matching Append, so a neighbour never tries to grow this run with appended data.
        ''' </summary>
        Public Overrides ReadOnly Property RemainingCapacity As Long
            Get
                Return 0L
            End Get
        End Property

        Public Overrides Function Remove(deltaOffset As Long, count As Long) As Long
            If deltaOffset < 0 OrElse deltaOffset > m_length Then Throw New System.ArgumentOutOfRangeException("offsetInDelta")
            If count < 0 Then Throw New System.ArgumentOutOfRangeException("count", "tom says: a negatve count doen't makt any sense")

            ' Shortens the run by what lies between deltaOffset and its end. The rest of count is
            ' taken from the following deltas, each from its start. The result can be less than
            ' count when the list ends.
            Dim actualRead As Long = Math.Min(m_length - deltaOffset, count)
            m_length -= actualRead

            If actualRead < count Then
                Dim child = GetNext()

                If child IsNot Nothing Then
                    actualRead += child.Remove(0, count - actualRead)
                End If
            End If

            ' An emptied run is unlinked only after the following deltas were reached through it.
            If m_length = 0 Then
                RemoveMeFromList()
            End If

            Return actualRead
        End Function

        Public Overrides Function Write(deltaOffset As Long, buffer As Byte(), offset As Integer, count As Integer) As Integer
            If deltaOffset < 0 OrElse deltaOffset > m_length Then Throw New System.ArgumentOutOfRangeException("offsetInDelta")
            If buffer Is Nothing Then Throw New System.ArgumentNullException("buffer")
            If offset < 0 OrElse offset >= buffer.Length Then Throw New System.ArgumentOutOfRangeException("offset")
            If count < 0 OrElse offset + count > buffer.Length Then Throw New System.ArgumentOutOfRangeException("count")

            ' The new bytes are linked before this run, then count bytes are removed from its
            ' start. Those removals spill into the following deltas when count exceeds the run.
            If deltaOffset = 0 Then
                InsertBytes(BxPositionReferencePoint.Before, buffer, offset, count) ' nothing to overwrite
                Me.Remove(deltaOffset, count)

            ElseIf deltaOffset = Me.Length OrElse (deltaOffset + count) >= m_length Then ' overwrite to the end
                Me.Remove(deltaOffset, count)
                InsertBytes(BxPositionReferencePoint.After, buffer, offset, count)

            Else
                ' Middle overwrite, e.g. length 10, deltaOffset 2 and count 3 keep 2 here, link a
                ' 5-byte tail, and put the 3 new bytes between them.
                Dim aLength As Long = m_length - deltaOffset - count

                m_length = deltaOffset
                If aLength > 0 Then
                    If GetChained() Then
                        Dim newDelta As New ConstantDelta(Me.GetFillByte(), aLength, True)
                        newDelta.InsertAfter(Me)
                    Else
                        InsertFill(BxPositionReferencePoint.After, constValue, aLength)
                    End If
                End If

                InsertBytes(BxPositionReferencePoint.After, buffer, offset, count)
            End If

            Return count
        End Function
#End Region

#Region "Constructor"

        ''' <summary>
        ''' Builds an unchained run. A negative length is refused.
        ''' </summary>
        Public Sub New(ByVal aConstChar As Byte, ByVal aLength As Long)
            MyBase.New()

            If aLength < 0 Then Throw New ArgumentOutOfRangeException("length")
            constValue = aConstChar
            m_length = aLength
        End Sub

        Friend Sub New(ByVal aConstChar As Byte, ByVal aLength As Long, ByVal aIsInFileBranch As Boolean)
            MyBase.New()

            If aLength < 0 Then Throw New ArgumentOutOfRangeException("aLength")
            constValue = aConstChar
            m_length = aLength
            m_chained = aIsInFileBranch
        End Sub

#End Region

#Region "Abstract EditBranch Members"

        Public Overrides Function GetDeltaString() As String
            Return String.Format("[{0} x Const]", Length)
        End Function

        ''' <summary>
        ''' Loads the file with automatic format detection and links its whole content as one delta.
        ''' At index 0 it goes before this run, otherwise after the head left by SplitAt, between
        ''' head and tail. Returns the loaded length.
        ''' </summary>
        Public Overrides Function Insert(aDeltaIndex As Long, aBinaryFilePath As String) As Long
            If aDeltaIndex < 0 Then Throw New ArgumentOutOfRangeException("offsetInDelta")
            If aBinaryFilePath Is Nothing Then Throw New ArgumentNullException("aBinaryFilePath")
            If Not File.Exists(aBinaryFilePath) Then Throw New FileNotFoundException("FileEditDelta.Insert(binaryFile) failed.", "aBinaryFilePath")
            Dim lDoc As BxBinaryDocument = BxFileIO.LoadFile(aBinaryFilePath, HexFileFormat.Auto)
            Dim lFDelta As New DocumentDeltaHost.DocumentDelta(lDoc, 0L, lDoc.Length, True)

            If aDeltaIndex = 0 Then
                lFDelta.InsertBefore(Me)
            Else
                SplitAt(aDeltaIndex)
                lFDelta.InsertAfter(Me)
            End If

            Return lFDelta.Length
        End Function


        ''' <summary>
        ''' Returns a new, unlinked run with the same fill byte and chained flag. Only the length
        ''' depends on the range, since every byte is equal.
        ''' </summary>
        Public Overrides Function Clone(aDeltaIndex As Long, aLength As Long) As Delta
            If aDeltaIndex < 0 OrElse aDeltaIndex > Me.Length Then Throw New System.ArgumentOutOfRangeException("aDeltaIndex")
            If aLength < 0 Then Throw New System.ArgumentOutOfRangeException("aLength")
            If aDeltaIndex + aLength > Me.Length Then Throw New System.ArgumentOutOfRangeException("aDeltaIndex")
            Dim newC As New ConstantDelta(Me.GetFillByte(), aLength)
            newC.m_chained = Me.GetChained()
            Return newC
        End Function


#End Region

    End Class

End Namespace
