Imports System.IO

Namespace Bridalio.Shared.CALTAVEX
    ''' <summary>
    ''' A delta whose bytes stay in a range of an external file and are read on demand. It never
    ''' grows in place; edits split it into pieces over the same file and insert edit deltas between
    ''' them.
    ''' </summary>
    Friend Class BxBinaryDocumentExternalFileDelta
        Inherits BxBinaryDocumentEditDelta

#Region "Fields"
        Private myFilePath As String
        Private myOffset As Long
        Private myLength As Long
#End Region

#Region "Properties"

        Public ReadOnly Property FilePath() As String
            Get
                Return myFilePath
            End Get
        End Property

        Public ReadOnly Property FileOffset() As Long
            Get
                Return myOffset
            End Get
        End Property

        Public Overrides ReadOnly Property Length() As Long
            Get
                Return myLength
            End Get
        End Property
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Offset plus length is not compared with the file size, so a range past the end is
        ''' accepted here and only fails later in Read.
        ''' </summary>
        Public Sub New(ByVal aFilePath As String, ByVal anOffset As Long, ByVal aLength As Long)
            If Not (IO.File.Exists(aFilePath)) Then
                Throw New IO.FileNotFoundException("constructor of external file delta failed", aFilePath)
            End If

            If anOffset < 0 Then
                Throw New ArgumentOutOfRangeException("anOffset", "file offset must be 0 or bigger")
            End If

            If aLength < 0 Then
                Throw New ArgumentOutOfRangeException("aLength", "length of portion must be zero or bigger")
            End If

            myFilePath = aFilePath
            myOffset = anOffset
            myLength = aLength
        End Sub

        ''' <summary>
        ''' Covers the whole file with the length it has now; later growth of the file is not seen.
        ''' </summary>
        Public Sub New(ByVal aFilePath As String)
            Dim xFileInfo As New IO.FileInfo(aFilePath)
            If Not (xFileInfo.Exists) Then
                Throw New IO.FileNotFoundException("constructor of external file delta failed", aFilePath)
            End If

            myFilePath = aFilePath
            myOffset = 0
            myLength = xFileInfo.Length
        End Sub
#End Region

#Region "Insert"
        Public Overrides Function Append(ByVal array() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            Dim xDelta As BxBinaryDocumentEditDelta = BxBinaryDocumentEditDelta.CreateNew(array, offset, count)
            xDelta.InsertAfter(Me)
            Return CType(xDelta.Length, Integer)
        End Function

        Public Overrides Function GetDeltaString() As String
            Return "External Delta"
        End Function

        ''' <summary>
        ''' Keeps the first deltaOffset bytes in this delta and moves the rest into a new delta over
        ''' the same file right after it. Example: file offset 40, length 100, split at 30 gives
        ''' 40..69 here and offset 70, length 70 in the new delta.
        ''' </summary>
        Private Sub SplitMeAt(ByVal deltaOffset As Long)
            Dim xLength As Long = (Me.Length - deltaOffset)
            Dim xOffset As Long = Me.FileOffset + deltaOffset
            Dim xExternalFileDelta As New BxBinaryDocumentExternalFileDelta(FilePath, xOffset, xLength)
            myLength = deltaOffset
            xExternalFileDelta.InsertAfter(Me)
        End Sub

        ''' <summary>
        ''' At either edge the delta is linked in without splitting, so no zero-length piece is
        ''' created.
        ''' </summary>
        Private Function InsertDelta(ByVal delta As BxBinaryDocumentDelta, ByVal deltaOffset As Long) As Long
            If deltaOffset = 0 Then
                delta.InsertBefore(Me)
            ElseIf deltaOffset = Length Then
                delta.InsertAfter(Me)
            Else
                SplitMeAt(deltaOffset)
                delta.InsertAfter(Me)
            End If

            Return delta.Length
        End Function

        Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal value As Byte, ByVal count As Long) As Long
            Dim xBinaryDocumentEditDelta As BxBinaryDocumentEditDelta = BxBinaryDocumentEditDelta.CreateNew(value, count)
            Return InsertDelta(xBinaryDocumentEditDelta, offsetInDelta)
        End Function

        Public Overrides Function Insert(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            Dim xBinaryDocumentEditDelta As BxBinaryDocumentEditDelta = BxBinaryDocumentEditDelta.CreateNew(buffer, offset, count)
            Return CType(InsertDelta(xBinaryDocumentEditDelta, deltaOffset), Integer)
        End Function

        Public Overrides Function Insert(ByVal offsetInDelta As Long, ByVal aFile As String) As Long
            ' The inserted file goes through automatic format detection and is wrapped as one
            ' whole document.
            Dim document As BxBinaryDocument = BxFileIO.LoadFile(aFile, HexFileFormat.Auto)

            Dim xExternalFileDelta As New BxBinaryDocumentWrappedDocumentDelta(document, 0, document.Length, True)
            Return InsertDelta(xExternalFileDelta, offsetInDelta)
        End Function
#End Region

#Region "Read"
        ''' <summary>
        ''' Reads up to the end of this delta, then asks the next delta for the rest from its start.
        ''' Example: length 10, deltaOffset 4, count 20 gives 6 bytes from the file and 14 from the
        ''' next delta.
        ''' </summary>
        Public Overrides Function Read(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            Dim xAvailableCount As Long = Me.Length - deltaOffset
            Dim xRetVal As Integer

            Using xFileStream As New IO.FileStream(myFilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                xFileStream.Seek(Me.FileOffset + deltaOffset, IO.SeekOrigin.Begin)
                Dim xLength As Integer = CType(Math.Min(count, xAvailableCount), Integer)

                xRetVal = xFileStream.Read(buffer, offset, xLength)

                ' A short read means the file no longer holds the whole range.
                If xRetVal <> xLength Then
                    Throw New System.IO.IOException("unable to read from external file")
                End If
                ' Moves the target index so the next delta fills directly after the bytes read
                ' here.
                offset += xRetVal
            End Using

            ' Requires a next delta whenever count goes past the end of this one.
            If xRetVal < count Then
                xRetVal += Me.NextDelta.Read(0, buffer, offset, count - xRetVal)
            End If

            Return xRetVal
        End Function
#End Region

#Region "Write"
        ''' <summary>
        ''' Zero capacity means bytes cannot be added in place, so writes always go through Remove
        ''' and Insert.
        ''' </summary>
        Public Overrides ReadOnly Property RemainingCapacity() As Long
            Get
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' Returns the number of bytes removed. A count larger than this delta spills into the
        ''' following deltas. A count equal to it unlinks this delta. A smaller count trims the
        ''' front by moving the file offset, e.g. offset 40, length 100, remove 10 gives offset 50,
        ''' length 90. For a nonzero offset the delta is split first and removal starts at the new
        ''' tail.
        ''' </summary>
        Public Overrides Function Remove(ByVal deltaOffset As Long, ByVal count As Long) As Long
            If deltaOffset = 0 Then
                If count > Me.Length Then
                    Dim xRemoved As Long = Me.NextDelta.Remove(0, count - Me.Length) + Me.Length
                    RemoveMeFromList()
                    Return xRemoved
                ElseIf count = Me.Length Then
                    RemoveMeFromList()
                    Return count
                Else
                    myOffset += count
                    myLength -= count
                    Return count
                End If
            Else
                SplitMeAt(deltaOffset)
                Return Me.NextDelta.Remove(0, count)
            End If
        End Function


        Public Overrides Function Write(ByVal deltaOffset As Long, ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            If deltaOffset = 0 AndAlso count >= Me.Length Then
                ' Captured before Remove, because Remove unlinks this delta and its own links can
                ' no longer be used to find the insertion point.
                Dim xPreviousDelta As BxBinaryDocumentDelta = PreviousDelta

                ' remove this delta
                Remove(deltaOffset, count)

                ' Add new edit delta before nextdelta
                Return xPreviousDelta.NextDelta.Insert(0, buffer, offset, count)

            ElseIf deltaOffset = 0 AndAlso count < Me.Length Then
                ' After trimming, inserting at 0 links the new edit delta before this one, so the
                ' written bytes take the place of the removed front.
                Remove(0, count)
                Return Insert(0, buffer, offset, count)
            Else
                ' remove write count bytes at deltaoffset
                Remove(deltaOffset, count)
                ' then add new data at deltaoffset which consists of two subdeltas after the split operation
                Return Me.NextDelta.Insert(0, buffer, offset, count)
            End If
        End Function
#End Region

#Region "Clone"
        ''' <summary>
        ''' The range is copied into a new temporary file, so the clone does not read from the
        ''' source file afterwards. The temporary file is deleted here only when the copy fails.
        ''' </summary>
        Public Overrides Function Clone(ByVal aDeltaIndex As Long, ByVal aLength As Long) As BxBinaryDocumentDelta
            Dim xTemp As String = System.IO.Path.GetTempFileName
            Dim bytesCopied As Long = BxFileIO.CopyFile(Me.FilePath, Me.FileOffset + aDeltaIndex, xTemp, 0, aLength)

            If Not (bytesCopied = aLength) Then
                IO.File.Delete(xTemp)
                Throw New IO.IOException("Unable to clone ExternalFileEditDelta")
            End If

            Return New BxBinaryDocumentExternalFileDelta(xTemp)
        End Function
#End Region

    End Class

End Namespace
