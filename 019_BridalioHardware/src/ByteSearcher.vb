Imports Bridalio.Shared
Imports Bridalio.Windows.Forms

''' <summary>
''' Finds text or hex patterns in a HugeFileDocument, with a chunked path for single-byte
''' case-sensitive searches and a byte-by-byte path for the rest.
''' </summary>
Friend Class ByteSearcher
    Implements ISupportTextSearch


    Private myOptions As New BxFindReplaceOptions
    Friend ReadOnly Property Options As BxFindReplaceOptions
        Get
            Return myOptions
        End Get
    End Property



    Private mFindReplaceLastResult As New BxFindReplaceResult(0L, "")

    Public myDocument As HugeFileDocument

    Sub New(theDocument As HugeFileDocument)
        myDocument = theDocument
        mArrayEnd = myDocument.ByteCount
        mArrayBegin = 0
    End Sub

    ''' <summary>
    ''' Only the document is replaced; ArrayBegin and ArrayEnd keep the values set for the
    ''' previous document.
    ''' </summary>
    Sub SetArray(newDocument As HugeFileDocument)
        myDocument = newDocument
    End Sub


    ''' <summary>
    ''' Stays -1 until the first hit of the byte-by-byte search.
    ''' </summary>
    Private mFirstFindPos As Long = -1
#Region "property container for FirstFindPos. default value -1"
    Property FirstFindPos() As Long
        Get
            Return mFirstFindPos
        End Get
        Set(Value As Long)
            mFirstFindPos = Value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' ArrayBegin and ArrayEnd are the offsets the byte-by-byte search wraps to when nothing is
    ''' found.
    ''' </summary>
    Private mArrayBegin As Long = 0
#Region "property container for ArrayBegin. default value 0"
    Property ArrayBegin() As Long
        Get
            Return mArrayBegin
        End Get
        Set(Value As Long)
            mArrayBegin = Value
        End Set
    End Property
#End Region


    Private mArrayEnd As Long
#Region "property container for ArrayEnd. default value is the byte count of the document"
    Property ArrayEnd() As Long
        Get
            Return mArrayEnd
        End Get
        Set(Value As Long)
            mArrayEnd = Value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Builds the bytes the byte-by-byte search compares. Hex input that cannot be parsed
    ''' yields an empty array, which FindFunction answers with an empty result.
    ''' </summary>
    Friend Shared Function GetByteArrayFromSearchPattern(Text As String, options As BxFindReplaceOptions) As Byte()
        Dim bytes As Byte()

        If options.FindReplaceMethod = SearchAlgorithm.Binary Then

            bytes = Formating.GetByteArrayFromHexString(Text)
            If (bytes Is Nothing) Then
                bytes = {}
            End If
        Else
            ReDim bytes(Text.Length - 1)

            ' Case-insensitive patterns are upper-cased here; the comparison later also
            ' accepts the byte 32 higher, the ASCII lowercase letter.
            If Not options.SearchCaseSensitive Then
                Text = Text.ToUpper
            End If

            For index = 0 To Text.Length - 1
                ' One byte per character; CByte throws OverflowException when Asc returns a
                ' code outside 0–255.
                bytes(index) = CByte(Asc(Text.Substring(index, 1)))
            Next
        End If

        Return bytes
    End Function

    ''' <summary>
    ''' Stores options for later calls and searches from offset 0.
    ''' </summary>
    Function Find(options As BxFindReplaceOptions) As BxFindReplaceResult Implements ISupportTextSearch.Find
        myOptions = options
        Return FindFunction(0)
    End Function

    Public Function Find(options As BxFindReplaceOptions, startOffset As Long) As BxFindReplaceResult Implements ISupportTextSearch.Find


        myOptions = options
        Return FindFunction(startOffset)
    End Function

#Region "Scrubber"

    Private Function StreamLastOffsetOf(aStream As IO.Stream, startoffset As Long, matchValues As Byte()) As Long

        Dim buf(1024 * 1024 - 1) As Byte
        Dim SearchComplete As Boolean = False

        Dim documentOffsetStart As Long = startoffset
        Dim bufferOffset As Integer
        Dim b As Byte
        Dim bytesToRead As Integer

        Do

            documentOffsetStart = Math.Max(0L, documentOffsetStart - buf.Length)
            aStream.Seek(documentOffsetStart, IO.SeekOrigin.Begin)

            If documentOffsetStart < startoffset Then
                Dim remainingBytes As Long = startoffset - documentOffsetStart
                If remainingBytes < buf.Length Then
                    bytesToRead = CInt(remainingBytes + 1L)
                Else
                    bytesToRead = buf.Length
                End If
            Else
                bytesToRead = buf.Length
            End If

            bufferOffset = aStream.Read(buf, 0, bytesToRead) - 1

            While Not SearchComplete AndAlso bufferOffset >= 0
                b = buf(bufferOffset)

                If Array.IndexOf(matchValues, b) >= 0 Then
                    SearchComplete = True

                Else
                    bufferOffset -= 1

                End If

                If Not SearchComplete AndAlso documentOffsetStart + bufferOffset = startoffset Then
                    bufferOffset = -1
                    SearchComplete = True
                End If
            End While

            If Not SearchComplete AndAlso documentOffsetStart = 0L Then
                documentOffsetStart = aStream.Length - 1L
            End If
        Loop Until SearchComplete

        Dim StreamOffsetOf As Long = -1
        If bufferOffset >= 0 Then
            StreamOffsetOf = documentOffsetStart + bufferOffset
        End If

        Return StreamOffsetOf

    End Function

    Private Function StreamOffsetOf(ByRef aStream As IO.Stream, startOffset As Long, matchValues As Byte()) As Long

        aStream.Seek(startOffset, IO.SeekOrigin.Begin)

        Dim searchComplete As Boolean = False

        Dim index As Integer
        Dim currentOffset As Long
        Do
            currentOffset = aStream.Position

            index = aStream.ReadByte
            If (index = -1) Then
                aStream.Seek(0, IO.SeekOrigin.Begin)

            ElseIf (aStream.Position = startOffset) Then
                currentOffset = -1
                searchComplete = True

            ElseIf (Array.IndexOf(matchValues, CByte(index)) >= 0) Then
                searchComplete = True

            End If

        Loop Until searchComplete

        Return currentOffset
    End Function

    ''' <summary>
    ''' One 1 MiB buffer per instance serves every scrub pass, so two searches running at once
    ''' on the same instance would overwrite each other's data.
    ''' </summary>
    Dim scrubBuffer(1024 * 1024 - 1) As Byte

    Private Function CheckForwardRange(
        aRange() As Byte,
        start As Integer,
        length As Integer,
        matchArray() As Byte
        ) As Integer

        If Options.BytesPerWord = 1 OrElse Options.ByteOrder = BxTypes.BxByteOrder.LittleEndian Then
            Return New [Shared].Search.BxBinarySearch().FindNextMatch(aRange, start, length, matchArray)

        Else

            ' For big-endian words the buffer is byte-swapped in place, word by word, before
            ' matching; the next pass reads fresh data into it.
            [Shared].ArraySwap.Swap(aRange, myOptions.BytesPerWord)
            Return New [Shared].Search.BxBinarySearch().FindNextMatch(aRange, start, length, matchArray)

        End If
    End Function


    Private Function CheckBackwardRange(
        aRange() As Byte,
        start As Integer,
        length As Integer,
        matchArray() As Byte
        ) As Integer

        ' Backward matching follows the hex editor's byte order, not Options.ByteOrder; for
        ' any order other than little-endian this returns -1, so the chunked backward search
        ' reports no match.
        Dim result As Integer
        ' a swap via ArraySwap.Swap can not be done because reversing an array reverses also the lenth but not the memory usage.
        ' Reversing array is not quite good on big files. So we have to go with the right byteorder only.
        If myDocument.Hexeditor.ByteOrder = BxTypes.BxByteOrder.LittleEndian Then
            ' start + length - 1 is the last filled index, where the backward scan begins.
            result = New [Shared].Search.BxBinarySearch().FindPreviousMatch(aRange, start + length - 1, length, matchArray)
        Else
            result = -1
        End If

        Return result
    End Function

    Private Function ScrubDocument(start As Long, matchArray() As Byte) As Long
        Dim documentLength, windowStart As Long
        Dim windowLength As Integer

        If Not Options.SearchUp Then
            documentLength = myDocument.ByteCount
            windowStart = start
            windowLength = scrubBuffer.Length

        Else
            ' Near the beginning the first backward window ends at start inclusive: start 100
            ' gives windowStart 0 and a range of 101 bytes, covering offsets 0 to 100.
            Dim currentoffset = start + 1

            ' GetDataFrontEnd
            windowStart = Math.Max(start - scrubBuffer.Length + 1, 0)

            ' GetDataRange
            windowLength = CInt(Math.Min(CLng(scrubBuffer.Length), currentoffset - windowStart))
        End If

        Do
            Dim bytesFromDocument = myDocument.Read(windowStart, scrubBuffer, windowLength)

            ' No match can fit when the read yields nothing or fewer bytes than the pattern.
            If bytesFromDocument <= 0 OrElse matchArray.Length > bytesFromDocument Then
                Return -1

            End If

            Dim resultOffset As Integer

            If Options.SearchUp Then
                resultOffset = CheckBackwardRange(scrubBuffer, 0, bytesFromDocument, matchArray)
            Else
                resultOffset = CheckForwardRange(scrubBuffer, 0, bytesFromDocument, matchArray)
            End If


            If resultOffset >= 0 Then
                ' The hit index is relative to the buffer; adding windowStart makes it a document
                ' offset, which is then moved to the first byte of its word.
                Return myDocument.Hexeditor.OffsetToFirstOffsetOfWord(windowStart + resultOffset)
            End If

            ' Forward, the next window starts matchArray.Length + 64 bytes before the end of
            ' this one, so a match cut by the chunk border is read whole next time; e.g.
            ' 1,048,576 bytes read with a 4-byte pattern moves the start by 1,048,508. The +1
            ' floor keeps short reads moving.
            Dim oldWindowStart = windowStart

            If Options.SearchUp Then
                If windowStart <= 0 Then
                    Return -1
                End If

                ' Backward, the new start lies at most one buffer minus the pattern and 64
                ' bytes below the old one, and at least one byte lower; windowLength then makes
                ' the read run matchArray.Length + 64 bytes past oldWindowStart, so windows overlap.
                windowStart = Math.Max(0L, Math.Min(windowStart - scrubBuffer.Length + matchArray.Length + 64, windowStart - 1))

                ' CalculNextDD
                windowLength = CInt(Math.Min(CLng(scrubBuffer.Length), oldWindowStart - windowStart + matchArray.Length + 64))

            Else
                'ForwardCheck
                windowStart = Math.Max(windowStart + bytesFromDocument - matchArray.Length - 64, windowStart + 1)

                ' documentLength holds the document byte count here, so forward scanning ends once
                ' the window starts at or past the end.
                If windowStart >= documentLength Then
                    Return -1
                End If

            End If


            ' The window start must change every pass; if it ever does not, an exception is
            ' thrown instead of re-reading the same bytes forever.
            If windowStart = oldWindowStart Then
                Throw New NotSupportedException("detected  infinite loop in ScrubDocument() function")
            End If

        Loop
    End Function

#End Region

    ' wrapper function 
    Private Function Find(start As Long, matchArray() As Byte) As BxFindReplaceResult
        Dim offsetToFirstOffsetOfMatch As Long =
            ScrubDocument(start, matchArray)

        ' Nothing, not an empty result, signals no match to FindFunction.
        If offsetToFirstOffsetOfMatch >= 0 Then

            Return New BxFindReplaceResult(
                offsetToFirstOffsetOfMatch,
                System.Text.Encoding.Default.GetString(matchArray))

        Else
            Return Nothing
        End If

    End Function

    Private Function FindFunction(offset As Long) As BxFindReplaceResult
        Try

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            Dim ByteCount As Long = myDocument.ByteCount

            Dim SearchResultOffset As Long

            Dim SearchPatternBytes() As Byte

            Dim FirstByteOfSearchPattern As Byte
            Dim InitialFirstFindPosBool As Boolean

            Dim foundPos As Long
            Dim NextSearchOffset As Long

            ' Here "options" binds to the Options property, so this reads whatever the last
            ' Find call stored, not a parameter. Only single-byte, case-sensitive searches
            ' take this chunked path; all others go to the byte-by-byte loop below.
            If options.BytesPerWord = 1 AndAlso options.SearchCaseSensitive Then
                Dim pattern = options.SearchPattern

                Dim patternBytes As Byte()
                If options.FindReplaceMethod = SearchAlgorithm.Binary Then

                    patternBytes = Formating.GetByteArrayFromHexString(pattern)
                    If patternBytes Is Nothing Then
                        Return BxFindReplaceResult.Successless
                    End If

                Else
                    If options.FindReplaceMethod = SearchAlgorithm.FullText Then

                        patternBytes = System.Text.Encoding.Default.GetBytes(options.SearchPattern)

                    Else
                        ' Any other search method is rejected in this path.
                        Throw New NotSupportedException
                    End If
                End If


                Dim result As BxFindReplaceResult = Find(offset, patternBytes)

                If result Is Nothing Then

                    ' When nothing is found, a second search starts from the opposite end,
                    ' unless offset already sits there.
                    If options.SearchUp Then
                        If offset < myDocument.ByteCount - 1 Then
                            result = Find(ByteCount - 1, patternBytes)
                        End If
                    Else
                        If offset > 0 Then
                            result = Find(0L, patternBytes)
                        End If
                    End If

                    If result IsNot Nothing Then
                        result.CrossedDocumentBounds = True
                        Return result
                    End If

                Else

                    Return result
                End If
            End If

            SearchResultOffset = offset

            NextSearchOffset = -1
            SearchPatternBytes = GetByteArrayFromSearchPattern(options.SearchPattern, options)

            If SearchPatternBytes.Length = 0 Then
                Return New BxFindReplaceResult
            End If

            FirstByteOfSearchPattern = SearchPatternBytes(0)

            If Not myDocument Is Nothing Then

nextPriority:
                Do

                    If Not options.SearchCaseSensitive Then
                        ' Pattern bytes are upper-case, so for a letter A–Z the lowercase form
                        ' (+32) is located separately and the nearer of the two hits is used.
                        If (SearchPatternBytes(0) >= Asc("A"c)) And (SearchPatternBytes(0) <= Asc("Z"c)) Then
                            ' Ищем строчные символы и прописные
                            ' Search for lowercase and uppercase characters

                            If Not options.SearchUp Then
                                NextSearchOffset = myDocument.OffsetOf(CByte(SearchPatternBytes(0) + 32), SearchResultOffset, False)
                            Else
                                NextSearchOffset = myDocument.LastOffsetOf(CByte(SearchPatternBytes(0) + 32), SearchResultOffset, False)
                            End If
                        End If
                    End If

                    If Not options.SearchUp Then
                        ' Ищем символ вперед
                        ' Find the symbol forward
                        foundPos = myDocument.OffsetOf(FirstByteOfSearchPattern, SearchResultOffset, False)

                        If NextSearchOffset > -1 AndAlso foundPos > -1 Then
                            SearchResultOffset = Math.Min(foundPos, NextSearchOffset)
                        Else
                            SearchResultOffset = Math.Max(foundPos, NextSearchOffset)
                        End If

                    Else
                        ' Ищем символ назад
                        ' Find the symbol backward
                        foundPos = myDocument.LastOffsetOf(FirstByteOfSearchPattern, SearchResultOffset, False)

                        ' Max keeps the closer hit below the start; a -1 from either search
                        ' loses to any real offset.
                        SearchResultOffset = Math.Max(foundPos, NextSearchOffset)
                    End If

                    ' Wraps to ArrayBegin or ArrayEnd once per call; InitialFirstFindPosBool
                    ' blocks a second wrap. After wrapping only the exact first byte is
                    ' searched.
                    If SearchResultOffset = -1 And Not InitialFirstFindPosBool Then
                        If Not options.SearchUp Then
                            SearchResultOffset = mArrayBegin
                            InitialFirstFindPosBool = True
                            SearchResultOffset = myDocument.OffsetOf(FirstByteOfSearchPattern, SearchResultOffset, False)
                        Else
                            SearchResultOffset = mArrayEnd
                            InitialFirstFindPosBool = True
                            SearchResultOffset = myDocument.LastOffsetOf(FirstByteOfSearchPattern, SearchResultOffset, False)
                        End If
                    End If

                    If SearchResultOffset <> -1 Then

                        ' Reading starts at the word holding the hit. Example: offset 7 with
                        ' 2-byte words gives vWordMod 1 and vWordBegin 6; a 3-byte pattern
                        ' makes vWord 6 bytes long.
                        Dim vWordMod As Integer = CInt(SearchResultOffset Mod options.BytesPerWord)
                        Dim vWordBegin As Long = SearchResultOffset - vWordMod

                        Dim vWord() As Byte

                        ReDim vWord(vWordMod + SearchPatternBytes.Length - 1 + options.BytesPerWord)

                        ' UPDATE data in Wordarray
                        myDocument.Read(vWordBegin, vWord, vWord.Length)

                        ' Switch Bytes because of the reverse information
                        If options.BytesPerWord > 1 AndAlso options.ByteOrder = BxTypes.BxByteOrder.BigEndian Then
                            ' Big-endian words are swapped so the bytes are compared in the
                            ' same word order as in CheckForwardRange.
                            [Shared].ArraySwap.Swap(vWord, options.BytesPerWord)
                        End If

                        ' initialize control which object will differ
                        Dim wordIndex As Integer = 0
                        Dim patternIndex As Integer = 0

                        ' compare algorithm with Case Insensitive 
                        Do While wordIndex <= vWord.Length - 1

                            ' variable for the Equality - intial var 
                            Dim bytesEqual As Boolean = False

                            If vWord(wordIndex) <> SearchPatternBytes(patternIndex) Then

                                If Not options.SearchCaseSensitive Then
                                    If (SearchPatternBytes(patternIndex) >= Asc("A"c)) And (SearchPatternBytes(patternIndex) <= Asc("Z"c)) Then
                                        If vWord(wordIndex) = SearchPatternBytes(patternIndex) + 32 Then
                                            bytesEqual = True
                                        End If
                                    End If
                                End If
                                ' if true then skip the inner Scope
                                If bytesEqual = False Then


                                    ' After a mismatch, the pattern restarts at its first byte
                                    ' if the rest of vWord can still hold it; otherwise the
                                    ' position moves one byte in the search direction and the
                                    ' first-byte search repeats.
                                    If vWord.Length - wordIndex - 1 >= SearchPatternBytes.Length Then
                                        patternIndex = 0
                                    Else
                                        If Not options.SearchUp Then
                                            SearchResultOffset = SearchResultOffset + 1

                                        Else
                                            SearchResultOffset = SearchResultOffset - 1
                                        End If

                                        GoTo nextPriority
                                    End If

                                End If
                            Else
                                bytesEqual = True
                            End If

                            If bytesEqual Then

                                If patternIndex = SearchPatternBytes.Length - 1 Then

                                    Dim newMatchStartOffset = wordIndex - patternIndex
                                    Dim searchReturnString = System.Text.Encoding.Default.GetString(vWord, newMatchStartOffset, SearchPatternBytes.Length)

                                    ' True when this hit is at the first position ever found,
                                    ' telling the caller the search has come round to it
                                    ' again.
                                    InitialFirstFindPosBool = (SearchResultOffset = mFirstFindPos)

                                    ' in the case that the FirstFindPos is -1 then adjust it to the new position 
                                    If mFirstFindPos = -1 Then
                                        ' -1 means no hit yet; the first hit becomes the
                                        ' reference for later calls until FirstFindPos is
                                        ' reset.
                                        mFirstFindPos = SearchResultOffset
                                    End If

                                    Dim newOffset = vWordBegin + wordIndex - patternIndex
                                    mFindReplaceLastResult = New BxFindReplaceResult(newOffset, searchReturnString, InitialFirstFindPosBool)

                                    Return mFindReplaceLastResult
                                Else
                                    patternIndex = patternIndex + 1
                                End If
                            End If

                            wordIndex += 1


                        Loop

                    End If

                    ' The loop body runs once; repeating goes only through GoTo nextPriority.
                    Exit Do
                Loop

            End If

            ' A miss also clears the stored last result.
            mFindReplaceLastResult = Nothing
            Return mFindReplaceLastResult

        Finally

            ' Runs on every return and exception, so the wait cursor never stays set.
            System.Windows.Forms.Cursor.Current = Cursors.Default

        End Try
    End Function


    Public Function Replace(options As BxFindReplaceOptions, offset As Long) As BxFindReplaceResult Implements ISupportTextSearch.Replace
        Return Nothing
    End Function

    Private Function Replace(options As BxFindReplaceOptions, offset As Integer) As BxFindReplaceResult Implements ISupportTextSearch.Replace
        Return Replace(options, CLng(offset))
    End Function

    Function ReplaceAll(options As BxFindReplaceOptions) As Integer Implements ISupportTextSearch.ReplaceAll
        Return 0
    End Function


    Function ReplaceNext(Options As BxFindReplaceOptions) As BxFindReplaceResult Implements ISupportTextSearch.ReplaceNext
        Return Nothing
    End Function

End Class
