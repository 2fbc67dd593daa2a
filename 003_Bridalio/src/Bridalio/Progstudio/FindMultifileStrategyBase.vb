Imports Bridalio.Shared
Imports System.Text.RegularExpressions

Namespace Bridalio.Progstudio
    ''' <summary>
    ''' Base for strategies that search a list of files with one reused MultiTextFileSearcher,
    ''' starting at the cursor and opening the file of the match.
    ''' </summary>
    Public MustInherit Class FindMultifileStrategyBase
        Inherits FindStrategyBase

        Protected mUsedMultifileSearcher As MultiTextFileSearcher


        Public Sub New(ByVal psReference As BxProgStudio)
            MyBase.New(psReference)

            mUsedMultifileSearcher = New Bridalio.Shared.MultiTextFileSearcher
            AddHandler mUsedMultifileSearcher.RequestTextOfFile, AddressOf TextSearcherGetTextOfFileHandler
        End Sub

        Protected Function DoMultifileSearch(ByVal options As BxFindReplaceOptions, ByVal filelist As String()) As BxFindReplaceResult
            Dim result As BxFindReplaceResult = BxFindReplaceResult.Successless
            If psReference.Projectmanager1.Project Is Nothing Then Return result

            ' The searcher is shared between calls, so the previous file list must be cleared
            ' before adding the new one.
            mUsedMultifileSearcher.ClearFilelist()
            mUsedMultifileSearcher.AddFileRange(filelist)

            Dim editor As IEditor = psReference.EditorInfo.ActiveEditor
            ' Without an active editor no start is set.
            If editor IsNot Nothing Then mUsedMultifileSearcher.SetStart(editor.FileName, CInt(editor.Offset))

            result = mUsedMultifileSearcher.Find(options)
            If result.Success Then
                psReference.Cursor = System.Windows.Forms.Cursors.WaitCursor
                psReference.Projectmanager1.OpenFile(mUsedMultifileSearcher.CurrentFilePath, CType(3, TD.SandDock.WindowOpenMethod))
                ' OpenFile makes the matched file's editor active, so the editor must be fetched
                ' again before selecting.
                editor = psReference.EditorInfo.ActiveEditor
                editor.SelectText(result.Offset, result.Text.Length)
                psReference.Cursor = System.Windows.Forms.Cursors.Default
            End If
            Return result
        End Function

        Protected Sub TextSearcherGetTextOfFileHandler(ByVal sender As Object, ByVal e As GetTextEventArgs)
            Dim document As TD.SandDock.TabbedDocument = psReference.GetTabbedDocumentByPath(e.Path)
            ' Files without an open tab leave e.Text unset.
            If document IsNot Nothing AndAlso document.Controls.Count > 0 Then
                Dim editor As IEditor = TryCast(document.Controls(0), IEditor)
                If TypeOf editor Is BxSourceEditor Then
                    ' Fold markers are stripped so match offsets fit the text the editor selects
                    ' in.
                    e.Text = Regex.Replace(editor.Text, DGS("rEgexRemoveFolds"), "")
                ElseIf editor IsNot Nothing Then
                    e.Text = editor.Text
                End If
            End If
        End Sub
    End Class
End Namespace
