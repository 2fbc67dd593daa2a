Imports System.Text.RegularExpressions

Namespace Bridalio.Shared
''' <summary>
''' Searches one in-memory string. Every mode is turned into a .NET regular expression first, so
''' wildcard and plain-text patterns go through the same matcher.
''' </summary>
Public Class BxTextSearcher
    Implements ISupportTextSearch

    Private mText As String
    Private mLastOffset As Integer
    Private myStartOffset As Long

    Public Property Text As String
        <DebuggerStepThrough>
        Get
            Return mText
        End Get
        <DebuggerStepThrough>
        Set(value As String)

            ' The resume position is reset only when the text really changes. Assigning an equal
            ' string keeps it.
            If mText <> value Then
                mText = value
                mLastOffset = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Resumes at mLastOffset, which holds where the previous match began (searching up) or ended (searching down).
    ''' </summary>
    Public Overloads Function Find(Options As BxFindReplaceOptions) As BxFindReplaceResult Implements ISupportTextSearch.Find
        Return Find(Options, CLng(mLastOffset))
    End Function

    Public Overloads Function Find(options As BxFindReplaceOptions, offset As Long) As BxFindReplaceResult Implements ISupportTextSearch.Find
        Dim res As BxFindReplaceResult = BxFindReplaceResult.Successless

        ' Create the regular expression used for searching
        Dim regex = New Regex(CreateRegExSearchPattern(options),
                              CreateRegExOptions(options))

        'Fange bei der Ersten Zeile an zu suchen
        Dim m As Match
        Dim secondTry As Boolean
        Dim secondTryStart As Integer
        'Suche vom Offest nach unten bis zum ende
        If Not String.IsNullOrEmpty(Text) Then
            ' Regex.Match throws when the start index is past the end, so the offset is clamped to
            ' the last character. With a 10-character text, offset 50 becomes 9. A negative offset
            ' is not clamped.
            offset = Math.Min(Text.Length - 1, offset)
            m = regex.Match(Text, CInt(offset))
            If Not m.Success Then
                'Wenn nichts gefunden wird, wird vom anfang bis zum Offset gesucht, denn wenn vom in der Richtung suchbaren Singe gesucht wird
                'fängt es am falschen Ende vom Text an zu suchen und dass kann in die Irre führen
                secondTryStart = CInt(IIf(options.SearchUp, Text.Length - 1, 0))
                ' Skipped when the first pass already began there, because it would only repeat
                ' that pass.
                If secondTryStart <> offset Then  'Wenn er schon beim 1. Mal am 0 suchanfang war, ist es unnötig es nochmal zu tun
                    secondTryStart = Math.Min(Text.Length - 1, secondTryStart)
                    m = regex.Match(Text, secondTryStart)
                    secondTry = m.Success
                End If
            End If

            'Resultat vorbereiten

            If m.Success Then
                res = New BxFindReplaceResult(m.Index, m.Value, False, secondTry, m.Value)
                ' Only a hit moves mLastOffset. A miss leaves it where it was.
                mLastOffset = If(options.SearchUp, m.Index, If(m.Index + m.Length >= Text.Length, 0, m.Index + m.Length))
            End If
        End If
        Return res
    End Function

    ''' <summary>
    ''' Unlike Find, the offset is not clamped: past the end of Text it throws, and a Nothing Text
    ''' throws too. When there is no match, Nothing is returned rather than Successless. Text itself
    ''' is never changed here.
    ''' </summary>
    Public Function Replace(options As BxFindReplaceOptions, offset As Long) As BxFindReplaceResult Implements ISupportTextSearch.Replace

        Dim searchPattern As String = CreateRegExSearchPattern(options)
        Dim regexOptions As RegexOptions = CreateRegExOptions(options)

        ' Create regex object
        Dim regex = New Regex(searchPattern, regexOptions)

        ' Take as long to match as we can
        Dim m = regex.Match(Text, CInt(offset))

        ' If a match is found
        If m.Success Then
            'Get the replacement pattern
            Dim replacePattern As String = GetRegExReplacePattern(options)

            'Erstes Macth mit anderem Ersetzen
            Dim replaceWith As String = regex.Replace(m.Value, replacePattern)
            ' replaceWith comes from running the regex again on the matched text alone, so group
            ' references such as $1 in a regular-expression replacement resolve.
            Dim res As New BxFindReplaceResult(m.Index, m.Value, False, False, replaceWith)

            Return res
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Integer-offset form of the interface member; it forwards to the Long overload.
    ''' </summary>
    Private Function ISupportTextSearch_Replace(options As BxFindReplaceOptions, offset As Integer) As BxFindReplaceResult Implements ISupportTextSearch.Replace
        Return Replace(options, offset)
    End Function

    ''' <summary>
    ''' The matches are counted before replacing over the same text, so the count equals the number
    ''' of replacements. Assigning the new Text resets mLastOffset to 0 whenever anything changed.
    ''' </summary>
    Public Function ReplaceAll(options As BxFindReplaceOptions) As Integer Implements ISupportTextSearch.ReplaceAll

        Dim searchPattern As String = CreateRegExSearchPattern(options)
        Dim regexOptions As RegexOptions = CreateRegExOptions(options)
        Dim replacePattern As String = GetRegExReplacePattern(options)

        ' Create regex object
        Dim regex = New Regex(searchPattern, regexOptions)

        ' Take as long to match as we can
        Dim m = regex.Matches(Text)

        ' Peform the replace
        Text = regex.Replace(Text, replacePattern)

        Return m.Count
    End Function

    Public Function ReplaceNext(Options As BxFindReplaceOptions) As BxFindReplaceResult Implements ISupportTextSearch.ReplaceNext
        MsgBox($"""ReplaceNext"" ist noch nicht Implementiert!!!")
        Return Nothing
    End Function

#Region "private interface for findig and replacing"
    Private Shared Function CreateRegExSearchPattern(options As BxFindReplaceOptions) As String
        If options Is Nothing Then Throw New ArgumentNullException("options")
        If options.SearchPattern Is Nothing Then Throw New ArgumentNullException("options.SearchPattern")

        Dim pattern = options.SearchPattern

        Select Case options.FindReplaceMethod
            Case SearchAlgorithm.RegularExpressions
            Case SearchAlgorithm.Wildcards
                pattern = RegexUtility.WildcardPatternToRegexPattern(pattern)
            Case SearchAlgorithm.FullText
                ' Plain text is escaped so that metacharacters match literally: "a.b" becomes
                ' "a\.b".
                pattern = Regex.Escape(options.SearchPattern)
            Case Else
                Throw New NotSupportedException("Es wurde eine nicht Unterstützte Suchmethode ausgewählt")
        End Select

        ' Match whole word
        If options.MatchWholeWord Then
            ' \b is added only at the two ends of the pattern, so a hit must start and end at a
            ' word boundary.
            pattern = String.Format("\b{0}\b", pattern)
        End If

        ' Return the pattern
        Return pattern
    End Function

    ''' <summary>
    ''' Regular expressions keep $ substitutions. The other modes double each $ so that it is
    ''' inserted literally: "$5" becomes "$$5", and the output shows "$5".
    ''' </summary>
    Public Shared Function GetRegExReplacePattern(options As BxFindReplaceOptions) As String

        If options.SearchPattern Is Nothing Then Throw New ArgumentNullException("pattern")

        ' Remove special characters from replace string
        Dim pattern = options.ReplacePattern

        Select Case options.FindReplaceMethod
            Case SearchAlgorithm.RegularExpressions
            Case SearchAlgorithm.Wildcards
                pattern = Regex.Replace(pattern, "\$", "$$$$")
            Case SearchAlgorithm.FullText
                pattern = Regex.Replace(pattern, "\$", "$$$$")
            Case Else
                Throw New NotSupportedException("Es wurde eine nicht Unterstützte Suchmethode ausgewählt")
        End Select

        Return pattern
    End Function

    Private Shared Function CreateRegExOptions(options As BxFindReplaceOptions) As RegexOptions
        Dim regexOptions As RegexOptions = RegexOptions.None
        If Not options.SearchCaseSensitive Then
            regexOptions = regexOptions Or RegexOptions.IgnoreCase
        End If
        If options.SearchUp Then
            ' RightToLeft makes the regex scan backwards from its start index, which is how
            ' SearchUp is realised.
            regexOptions = regexOptions Or RegexOptions.RightToLeft
        End If
        Return regexOptions
    End Function

    ''' <summary>
    ''' Uses the same pattern and options as Find and Replace, so callers get identical matching.
    ''' </summary>
    Public Shared Function GetRegEx(options As BxFindReplaceOptions) As Regex
        Return New Regex(CreateRegExSearchPattern(options), CreateRegExOptions(options))
    End Function

    Public Property StartOffset As Long
        <DebuggerStepThrough>
        Get
            Return myStartOffset
        End Get
        <DebuggerStepThrough>
        Set(value As Long)
            myStartOffset = value
        End Set
    End Property
#End Region
End Class
End Namespace
