Imports System.IO
Imports Bridalio.Progstudio
Imports Bridalio.Shared
Imports Bridalio.Software
Imports Xunit

''' <summary>
''' The IDE's source editor as the IDE uses it: a BxSourceEditor on a shown form, with an assembler
''' file loaded, edited through the edit actions the Edit menu, the tool bar and the context menu
''' send (SharedMenuFunctions), and through its own commands.
''' </summary>
Public Class SourceEditorTests

    Private Const Source As String =
        "DSEG AT 30h" & vbCrLf &
        "count: DS 1" & vbCrLf &
        "CSEG" & vbCrLf &
        "main:  mov a,#1 ; start" & vbCrLf &
        "       nop" & vbCrLf &
        "       ret" & vbCrLf &
        "END" & vbCrLf

    ''' <summary>Shows an assembler editor with Source loaded from a temporary file and runs test.</summary>
    Private Shared Sub WithEditor(ByVal test As Action(Of BxSourceEditor, String), Optional ByVal content As String = Source)
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "SourceEditorTests_" & Guid.NewGuid().ToString("N") & ".a51")
        File.WriteAllText(path, content)
        Try
            Using form As New Form() With {.Width = 700, .Height = 500}
                Dim editor As New BxSourceEditor(True) With {.Dock = DockStyle.Fill}
                form.Controls.Add(editor)
                Dim failure As Exception = Nothing
                AddHandler form.Shown, Sub()
                                           Try
                                               editor.Load(path)
                                               Application.DoEvents()
                                               test(editor, path)
                                           Catch ex As Exception
                                               failure = ex
                                           End Try
                                           form.Close()
                                       End Sub
                Application.Run(form)
                If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
            End Using
        Finally
            File.Delete(path)
        End Try
    End Sub

    ''' <summary>What the user sees: the text of the editor's box.</summary>
    Friend Shared Function Shown(ByVal editor As BxSourceEditor) As RichTextBox
        Return editor.SyntaxEditor1.Controls.OfType(Of RichTextBox)().Single()
    End Function

    ''' <summary>Types text at the caret as the keyboard does: into the editor's box.</summary>
    Private Shared Sub Type(ByVal editor As BxSourceEditor, ByVal text As String)
        Dim box As RichTextBox = Shown(editor)
        For Each c As Char In text
            box.SelectedText = c
        Next
    End Sub

    <Fact>
    Public Sub TypedTextIsUndoneAndRedoneByTheEditMenu()
        WithEditor(Sub(editor, path)
                       Dim original As String = editor.Text
                       Dim view As String = Shown(editor).Text
                       editor.SelectText(editor.Text.IndexOf("nop") + 3, 0)
                       Type(editor, " ; x")
                       Assert.Contains("nop ; x" & vbLf, editor.Text)
                       Assert.True(editor.IsModified)

                       ' The typed characters are one undo step.
                       SharedMenuFunctions.DoClipboardAction(editor.SyntaxEditor1, EditAction.Undo)
                       Assert.Equal(original, editor.Text)
                       Assert.Equal(view, Shown(editor).Text)

                       SharedMenuFunctions.DoClipboardAction(editor.SyntaxEditor1, EditAction.Redo)
                       Assert.Contains("nop ; x" & vbLf, editor.Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub CutCopyPasteDeleteAndSelectAllWorkOnTheSelection()
        WithEditor(Sub(editor, path)
                       Dim start As Integer = editor.Text.IndexOf("nop")
                       editor.SelectText(start, 3)
                       SharedMenuFunctions.DoClipboardAction(editor.SyntaxEditor1, EditAction.Copy)
                       Assert.Equal("nop", Clipboard.GetText())
                       Assert.Contains("nop", editor.Text)

                       SharedMenuFunctions.DoClipboardAction(editor.SyntaxEditor1, EditAction.Cut)
                       Assert.DoesNotContain("nop", editor.Text)
                       SharedMenuFunctions.DoClipboardAction(editor.SyntaxEditor1, EditAction.Paste)
                       Assert.Equal(start, editor.Text.IndexOf("nop"))
                       Assert.Equal(start + 3, CInt(editor.Offset))

                       editor.SelectText(start, 3)
                       SharedMenuFunctions.DoClipboardAction(editor.SyntaxEditor1, EditAction.Delete)
                       Assert.DoesNotContain("nop", editor.Text)
                       Assert.Equal("nop", Clipboard.GetText())

                       SharedMenuFunctions.DoClipboardAction(editor.SyntaxEditor1, EditAction.SelectAll)
                       Assert.Equal(editor.Text, editor.SelectedText)
                   End Sub)
    End Sub

    <Fact>
    Public Sub CommentUncommentIndentAndDedentChangeTheSelectedLinesAsOneStep()
        WithEditor(Sub(editor, path)
                       Settings.ProgStudio.SourceEditor.ConvertTabsToWhitespace = False
                       Try
                           Dim original As String = editor.Text
                           Dim first As Integer = editor.Text.IndexOf("main:")
                           ' From inside the first line to the start of a third: two lines.
                           editor.SelectText(first + 2, editor.Text.IndexOf("       ret") - first - 2)
                           editor.CommentSelectedLines()
                           Assert.Contains(vbLf & ";main:  mov a,#1 ; start" & vbLf & ";       nop" & vbLf & "       ret", editor.Text)
                           editor.Undo()
                           Assert.Equal(original, editor.Text)

                           editor.UncommentSelectedLines()
                           Assert.Equal(original, editor.Text)

                           editor.SelectText(first, editor.Text.IndexOf("       ret") - first)
                           editor.IndentButton.PerformActivate()
                           Assert.Contains(vbLf & vbTab & "main:" , editor.Text)
                           Assert.Contains(vbLf & vbTab & "       nop", editor.Text)
                           editor.DedentButton.PerformActivate()
                           Assert.Equal(original, editor.Text)
                       Finally
                           Settings.Load()
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub AssemblerOutliningCollapsesAndExpandsBlocks()
        WithEditor(Sub(editor, path)
                       Dim original As String = editor.Text
                       ' A loaded file shows its data segment collapsed.
                       Assert.StartsWith("DSEG AT 30h ..." & vbLf & "main:", Shown(editor).Text)

                       editor.CollapseAllOutlining()
                       Assert.Contains("main:  mov a,#1 ; start ..." & vbLf & "END", Shown(editor).Text)
                       Assert.DoesNotContain("nop", Shown(editor).Text)

                       editor.ExpandAllOutlining()
                       Assert.Equal(original, Shown(editor).Text)
                       Assert.Equal(original, editor.Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub SelectingTextInACollapsedBlockShowsIt()
        WithEditor(Sub(editor, path)
                       editor.CollapseAllOutlining()
                       Dim options As New BxFindReplaceOptions() With {.SearchPattern = "nop"}
                       Dim found As BxFindReplaceResult = editor.SearchInterface.Find(options, 0)
                       Assert.True(found.Success)
                       editor.SelectText(found.Offset, found.Text.Length)
                       Assert.Contains("nop", Shown(editor).Text)
                       Assert.Equal("nop", editor.SelectedText)
                   End Sub)
    End Sub

    <Fact>
    Public Sub FindGoesOnBehindTheSelectionAndReplaceAllIsOneUndoStep()
        WithEditor(Sub(editor, path)
                       Dim original As String = editor.Text
                       Dim options As New BxFindReplaceOptions() With {.SearchPattern = "a", .SearchCaseSensitive = True}
                       editor.SelectText(editor.Text.IndexOf("main"), 0)
                       Dim first As BxFindReplaceResult = editor.SearchInterface.Find(options)
                       Assert.Equal(CLng(editor.Text.IndexOf("main") + 1), first.Offset)
                       editor.SelectText(first.Offset, 1)
                       Dim second As BxFindReplaceResult = editor.SearchInterface.Find(options)
                       Assert.Equal(CLng(editor.Text.IndexOf("a,#1")), second.Offset)

                       options.ReplacePattern = "A"
                       Assert.Equal(original.Split("a"c).Length - 1, editor.SearchInterface.ReplaceAll(options))
                       Assert.DoesNotContain("a", editor.Text)
                       editor.Undo()
                       Assert.Equal(original, editor.Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub SaveClearsTheModifiedMarkAndKeepsTheLineEndsOfTheFile()
        For Each lineEnd As String In New String() {vbCrLf, vbLf}
            WithEditor(Sub(editor, path)
                           Dim changes As Integer = 0
                           AddHandler editor.IsModifiedChanged, Sub(s, e) changes += 1
                           editor.SelectText(0, 0)
                           Type(editor, ";")
                           Assert.True(editor.IsModified)

                           editor.Save(path)
                           Assert.False(editor.IsModified)
                           Assert.Equal(2, changes)
                           Assert.Equal(";" & Source.Replace(vbCrLf, lineEnd), File.ReadAllText(path))
                       End Sub, Source.Replace(vbCrLf, lineEnd))
        Next
    End Sub

    <Fact>
    Public Sub AReadOnlyEditorTakesNoChanges()
        WithEditor(Sub(editor, path)
                       Dim original As String = editor.Text
                       editor.Readonly = True
                       editor.SelectText(0, 4)
                       editor.SelectedText = "x"
                       editor.CommentSelectedLines()
                       SharedMenuFunctions.DoClipboardAction(editor.SyntaxEditor1, EditAction.Delete)
                       Assert.Equal(original, editor.Text)
                       Assert.False(editor.IsModified)
                       Assert.Equal(EditState.None, editor.GetEditState() And (EditState.CutEnabled Or EditState.PasteEnabled Or EditState.DeleteEnabled))
                   End Sub)
    End Sub

    <Fact>
    Public Sub FontAndColourOptionsApplyToAnOpenEditor()
        WithEditor(Sub(editor, path)
                       Try
                           Dim normal As ColoredFont = Settings.ProgStudio.SourceEditor.Styles.NormalText
                           Dim font As New Font(FontFamily.GenericMonospace, 14.0!)
                           Settings.ProgStudio.SourceEditor.Styles.NormalText = New ColoredFont(font, Color.DarkGreen, normal.Backcolor)
                           Settings.ProgStudio.SourceEditor.ShowLineNumbers = Not editor.SyntaxEditor1.LineNumberMarginVisible
                           editor.ApplySettingsToEditor()
                           Assert.Equal(14.0!, editor.SyntaxEditor1.Font.Size)
                           Assert.Equal(Color.DarkGreen.ToArgb(), editor.SyntaxEditor1.ForeColor.ToArgb())
                           Assert.Equal(Settings.ProgStudio.SourceEditor.ShowLineNumbers, editor.SyntaxEditor1.LineNumberMarginVisible)
                       Finally
                           Settings.Load()
                       End Try
                   End Sub)
    End Sub

    <Fact>
    Public Sub LabelListTakesTheFilteredNamesInTheOrderTheSortButtonNames()
        Using menu As New SourceEditorTopMenu()
            Dim fill As Reflection.MethodInfo = GetType(SourceEditorTopMenu).GetMethod("FillCombobox", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim labels As Func(Of String()) = Function() menu.ComboboxHost.Combobox.Items.Cast(Of BxSourceEditorLabelInfo)().Select(Function(i) i.Text & "@" & i.Offset).ToArray()
            Dim sortTo As Action(Of String) = Sub(name)
                                                  While menu.SortButton.ToolTipText <> name
                                                      menu.SortButton.PerformActivate()
                                                  End While
                                              End Sub
            ' Sort order and filter are shared by every editor: both go back to the defaults.
            menu.FilterButton.PerformActivate()
            Try
                sortTo(Bridalio.Localizer.StringProvider.Strings.Common.Ascending)
                fill.Invoke(menu, New Object() {"beta: nop" & vbLf & "alpha: nop" & vbLf})
                Assert.Equal({"alpha@10", "beta@0"}, labels())
                sortTo(Bridalio.Localizer.StringProvider.Strings.Common.Descending)
                fill.Invoke(menu, New Object() {"beta: nop" & vbLf & "alpha: nop" & vbLf})
                Assert.Equal({"beta@0", "alpha@10"}, labels())
            Finally
                sortTo(Bridalio.Localizer.StringProvider.Strings.Common.Descending)
                menu.FilterButton.PerformActivate()
            End Try
        End Using
    End Sub

End Class
