Imports System.Text.RegularExpressions
Imports Bridalio.Shared

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Find and replace in a source editor's text with the matching rules of BxTextSearcher.
    ''' Searching starts behind the selection (at its start when searching up); each replacement is
    ''' one undo step, Replace all is one undo step for all of them. A read-only editor is searched
    ''' but not changed.
    ''' </summary>
    Friend Class SourceEditorTextSearch
        Implements ISupportTextSearch

        Private ReadOnly myEditor As BxSourceEditor

        Public Sub New(ByVal editor As BxSourceEditor)
            myEditor = editor
        End Sub

        Private Function Searcher() As BxTextSearcher
            Return New BxTextSearcher() With {.Text = myEditor.Text}
        End Function

        Public Function Find(ByVal options As BxFindReplaceOptions) As BxFindReplaceResult Implements ISupportTextSearch.Find
            Dim selection = myEditor.SelectedView.Selection
            Return Find(options, If(options.SearchUp, selection.StartOffset, selection.EndOffset))
        End Function

        Public Function Find(ByVal options As BxFindReplaceOptions, ByVal startOffset As Long) As BxFindReplaceResult Implements ISupportTextSearch.Find
            Return Searcher().Find(options, startOffset)
        End Function

        ''' <summary>Replaces the match at offset (Nothing when there is none) and puts the caret behind it.</summary>
        Public Function Replace(ByVal options As BxFindReplaceOptions, ByVal offset As Long) As BxFindReplaceResult Implements ISupportTextSearch.Replace
            Dim result As BxFindReplaceResult = Searcher().Replace(options, offset)
            If result IsNot Nothing AndAlso result.Success AndAlso Not myEditor.Readonly Then
                Dim document = myEditor.SyntaxEditor1.Document
                document.ReplaceText(CInt(result.Offset), result.Text.Length, result.ReplaceText)
                myEditor.SelectText(result.Offset + result.ReplaceText.Length, 0)
            End If
            Return result
        End Function

        Private Function ReplaceAtInteger(ByVal options As BxFindReplaceOptions, ByVal offset As Integer) As BxFindReplaceResult Implements ISupportTextSearch.Replace
            Return Replace(options, CLng(offset))
        End Function

        Public Function ReplaceAll(ByVal options As BxFindReplaceOptions) As Integer Implements ISupportTextSearch.ReplaceAll
            If myEditor.Readonly Then Return 0
            Dim regex As Regex = BxTextSearcher.GetRegEx(options)
            Dim replacePattern As String = BxTextSearcher.GetRegExReplacePattern(options)
            Dim matches As New List(Of Match)
            For Each m As Match In regex.Matches(myEditor.Text)
                matches.Add(m)
            Next
            ' From the last match to the first, so the offsets of the others stay valid.
            matches.Sort(Function(a, b) b.Index.CompareTo(a.Index))
            Dim document = myEditor.SyntaxEditor1.Document
            document.BeginUpdate()
            Try
                For Each m As Match In matches
                    document.ReplaceText(m.Index, m.Length, m.Result(replacePattern))
                Next
            Finally
                document.EndUpdate()
            End Try
            Return matches.Count
        End Function

        Public Function ReplaceNext(ByVal options As BxFindReplaceOptions) As BxFindReplaceResult Implements ISupportTextSearch.ReplaceNext
            Dim found As BxFindReplaceResult = Find(options)
            If Not found.Success Then Return found
            Return Replace(options, found.Offset)
        End Function
    End Class

End Namespace
