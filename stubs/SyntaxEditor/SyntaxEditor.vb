' Stand-in for the SyntaxEditor control of the ActiproSoftware.SyntaxEditor editor control (not
' served): a WinForms RichTextBox shows the document, with an indicator margin beside it (line
' numbers, indicator glyphs, outlining boxes). The document (Document.vb) holds the text; the box
' shows it with collapsed outlining nodes replaced by their collapsed text, token styles and
' indicator styles. What is typed, pasted or deleted in the box goes to the document as a change;
' undo, redo and the clipboard commands work on the document. Caret and selection offsets are
' document offsets. While the box has the focus, the containers above take the SyntaxEditor as
' their active control, so menu commands reach the editor (and through it its owner), not the box.
' Printing and print preview draw the document's lines (PrintDocument). Written from what the IDE
' calls; the real product is not served.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Text

Namespace ActiproSoftware.SyntaxEditor

    ''' <summary>The caret of an editor; its offset is a document offset.</summary>
    Public Class Caret
        Private ReadOnly myEditor As SyntaxEditor

        Friend Sub New(ByVal editor As SyntaxEditor)
            myEditor = editor
        End Sub

        ''' <summary>Setting it moves the caret there and clears the selection.</summary>
        Public Property Offset As Integer
            Get
                Return myEditor.SelectionStartOffset
            End Get
            Set(ByVal value As Integer)
                myEditor.SetSelection(value, value)
            End Set
        End Property
    End Class

    ''' <summary>The selection of an editor view, in document offsets.</summary>
    Public Class Selection
        Private ReadOnly myEditor As SyntaxEditor

        Friend Sub New(ByVal editor As SyntaxEditor)
            myEditor = editor
        End Sub

        ''' <summary>Setting it keeps the end (a start behind the end takes the end along).</summary>
        Public Property StartOffset As Integer
            Get
                Return myEditor.SelectionStartOffset
            End Get
            Set(ByVal value As Integer)
                myEditor.SetSelection(value, Math.Max(value, myEditor.SelectionEndOffset))
            End Set
        End Property

        ''' <summary>Setting it keeps the start (an end before the start takes the start along).</summary>
        Public Property EndOffset As Integer
            Get
                Return myEditor.SelectionEndOffset
            End Get
            Set(ByVal value As Integer)
                myEditor.SetSelection(Math.Min(value, myEditor.SelectionStartOffset), value)
            End Set
        End Property

        Public ReadOnly Property Length As Integer
            Get
                Return myEditor.SelectionEndOffset - myEditor.SelectionStartOffset
            End Get
        End Property
    End Class

    ''' <summary>The view of an editor: its selection and the edit commands on it.</summary>
    Public Class EditorView
        Private ReadOnly myEditor As SyntaxEditor
        Private ReadOnly mySelection As Selection

        Friend Sub New(ByVal editor As SyntaxEditor)
            myEditor = editor
            mySelection = New Selection(editor)
        End Sub

        Public ReadOnly Property Selection As Selection
            Get
                Return mySelection
            End Get
        End Property

        ''' <summary>Setting it replaces the selection and puts the caret behind the new text.</summary>
        Public Property SelectedText As String
            Get
                Dim start As Integer = myEditor.SelectionStartOffset
                Return myEditor.Document.Text.Substring(start, myEditor.SelectionEndOffset - start)
            End Get
            Set(ByVal value As String)
                Dim start As Integer = myEditor.SelectionStartOffset
                myEditor.Document.ReplaceText(start, myEditor.SelectionEndOffset - start, value)
                Dim caret As Integer = myEditor.Document.LastChangeEnd
                myEditor.SetSelection(caret, caret)
            End Set
        End Property

        Public Sub ScrollToCaret()
            myEditor.ScrollToCaret()
        End Sub

        ''' <summary>Copies the selected text (a collapsed block with its hidden lines).</summary>
        Public Sub Copy()
            Dim text As String = SelectedText
            If text.Length > 0 Then Clipboard.SetText(text)
        End Sub

        Public Sub Cut()
            If myEditor.ReadOnly OrElse mySelection.Length = 0 Then Return
            Copy()
            SelectedText = String.Empty
        End Sub

        Public Sub Paste()
            If myEditor.ReadOnly OrElse Not Clipboard.ContainsText() Then Return
            SelectedText = Clipboard.GetText()
        End Sub

        ''' <summary>Deletes the selected text, or the character after the caret; the clipboard stays as it is.</summary>
        Public Sub Delete()
            If myEditor.ReadOnly Then Return
            If mySelection.Length = 0 Then mySelection.EndOffset = mySelection.StartOffset + 1
            SelectedText = String.Empty
        End Sub

        Public Sub SelectAll()
            myEditor.SetSelection(0, myEditor.Document.Text.Length)
        End Sub
    End Class

    ''' <summary>The settings of a print job: the title printed above the text.</summary>
    Public Class PrintSettings
        Public Property DocumentTitle As String
    End Class

    Public Class SyntaxEditor
        Inherits Control
        Implements IContainerControl

        ''' <summary>A collapsed node as the box shows it: its hidden document span and its stand-in text.</summary>
        Private Class Segment
            Public DocStart As Integer
            Public DocEnd As Integer
            Public ViewStart As Integer
            Public Placeholder As String
        End Class

        ''' <summary>The box; the keys of the edit commands go to the editor's own commands.</summary>
        Private Class EditorTextBox
            Inherits RichTextBox

            Private ReadOnly myOwner As SyntaxEditor

            Public Sub New(ByVal owner As SyntaxEditor)
                myOwner = owner
            End Sub

            Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
                Select Case keyData
                    Case Keys.Control Or Keys.Z
                        If Not myOwner.ReadOnly Then myOwner.Document.Undo()
                    Case Keys.Control Or Keys.Y, Keys.Control Or Keys.Shift Or Keys.Z
                        If Not myOwner.ReadOnly Then myOwner.Document.Redo()
                    Case Keys.Control Or Keys.X, Keys.Shift Or Keys.Delete
                        myOwner.SelectedView.Cut()
                    Case Keys.Control Or Keys.C, Keys.Control Or Keys.Insert
                        myOwner.SelectedView.Copy()
                    Case Keys.Control Or Keys.V, Keys.Shift Or Keys.Insert
                        myOwner.SelectedView.Paste()
                    Case Keys.Control Or Keys.A
                        myOwner.SelectedView.SelectAll()
                    Case Keys.Delete
                        myOwner.SelectedView.Delete()
                    Case Else
                        Return MyBase.ProcessCmdKey(msg, keyData)
                End Select
                Return True
            End Function

            ''' <summary>Mono puts the caret of a click past the end of a line of several styles at the next line's start: it goes back to the line's end.</summary>
            Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
                MyBase.OnMouseDown(e)
                If SelectionLength = 0 AndAlso SelectionStart > 0 AndAlso GetPositionFromCharIndex(SelectionStart).Y > e.Y Then [Select](SelectionStart - 1, 0)
            End Sub
        End Class

        ''' <summary>The indicator margin: line numbers, indicator glyphs, outlining boxes.</summary>
        Private Class EditorMargin
            Inherits Control

            Private ReadOnly myOwner As SyntaxEditor

            Public Sub New(ByVal owner As SyntaxEditor)
                myOwner = owner
                SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
                SetStyle(ControlStyles.Selectable, False)
            End Sub

            Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
                myOwner.PaintMargin(e.Graphics)
            End Sub

            Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
                MyBase.OnMouseDown(e)
                If e.Button = MouseButtons.Left Then myOwner.MarginClick(e.Location)
            End Sub
        End Class

        Private Const GlyphWidth As Integer = 16
        Private Const OutlineWidth As Integer = 12

        Private myDocument As New Document()
        Private ReadOnly myCaret As Caret
        Private ReadOnly myView As EditorView
        Private ReadOnly myPrintSettings As New PrintSettings()
        Private WithEvents myBox As EditorTextBox
        Private ReadOnly myMargin As EditorMargin
        Private myViewText As String = String.Empty
        Private mySegments As New List(Of Segment)
        Private ReadOnly myViewLines As New List(Of Integer) From {0}
        Private mySelStart As Integer
        Private mySelEnd As Integer
        Private mySuppress As Integer
        Private myApplyingViewEdit As Boolean
        Private myLineNumbers As Boolean
        Private myActiveControl As Control
        Private myPrintLine As Integer

        ''' <summary>Raised when the caret or the selection moved.</summary>
        Public Event SelectionChanged As EventHandler
        ''' <summary>Raised when an indicator's glyph in the indicator margin is clicked.</summary>
        Public Event IndicatorClick As EventHandler(Of IndicatorEventArgs)

        Public Sub New()
            MyBase.New()
            SetStyle(ControlStyles.ContainerControl, True)
            myCaret = New Caret(Me)
            myView = New EditorView(Me)
            myBox = New EditorTextBox(Me) With {.Dock = DockStyle.Fill, .BorderStyle = BorderStyle.None, .WordWrap = False,
                .AcceptsTab = True, .HideSelection = False, .DetectUrls = False, .ShortcutsEnabled = False,
                .ScrollBars = RichTextBoxScrollBars.Both}
            myMargin = New EditorMargin(Me) With {.Dock = DockStyle.Left, .BackColor = SystemColors.Control}
            Controls.Add(myBox)
            Controls.Add(myMargin)
            MyBase.Font = New Font(FontFamily.GenericMonospace, 10.0!)
            myBox.Font = MyBase.Font
            UpdateMarginWidth()
            AddHandler myDocument.Changed, AddressOf Document_Changed
            AddHandler myDocument.TextOperationApplied, AddressOf Document_TextOperationApplied
        End Sub

#Region "Properties"
        ''' <summary>The document shown; setting another editor's document shows it in this view too.</summary>
        Public Property Document As Document
            Get
                Return myDocument
            End Get
            Set(ByVal value As Document)
                If value Is Nothing OrElse value Is myDocument Then Return
                RemoveHandler myDocument.Changed, AddressOf Document_Changed
                RemoveHandler myDocument.TextOperationApplied, AddressOf Document_TextOperationApplied
                myDocument = value
                AddHandler myDocument.Changed, AddressOf Document_Changed
                AddHandler myDocument.TextOperationApplied, AddressOf Document_TextOperationApplied
                mySelStart = 0
                mySelEnd = 0
                Render()
            End Set
        End Property

        Public ReadOnly Property Caret As Caret
            Get
                Return myCaret
            End Get
        End Property

        Public ReadOnly Property SelectedView As EditorView
            Get
                Return myView
            End Get
        End Property

        Public ReadOnly Property PrintSettings As PrintSettings
            Get
                Return myPrintSettings
            End Get
        End Property

        ''' <summary>The document's text; setting it loads a new text (see Document.Text).</summary>
        Public Overrides Property Text As String
            Get
                Return myDocument.Text
            End Get
            Set(ByVal value As String)
                myDocument.Text = value
            End Set
        End Property

        ''' <summary>True: nothing can be typed, pasted, cut, deleted, undone or redone.</summary>
        Public Property [ReadOnly] As Boolean
            Get
                Return myBox.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                myBox.ReadOnly = value
            End Set
        End Property

        Public Property LineNumberMarginVisible As Boolean
            Get
                Return myLineNumbers
            End Get
            Set(ByVal value As Boolean)
                myLineNumbers = value
                UpdateMarginWidth()
            End Set
        End Property

        Public Property WordWrap As Boolean
            Get
                Return myBox.WordWrap
            End Get
            Set(ByVal value As Boolean)
                myBox.WordWrap = value
                myMargin.Invalidate()
            End Set
        End Property

        Public ReadOnly Property Lines As DocumentLineCollection
            Get
                Return myDocument.Lines
            End Get
        End Property

        Public ReadOnly Property Indicators As IndicatorCollection
            Get
                Return myDocument.Indicators
            End Get
        End Property

        Public Function PositionToOffset(ByVal position As Position) As Integer
            Return myDocument.PositionToOffset(position)
        End Function

        Public Function OffsetToPosition(ByVal offset As Integer) As Position
            Return myDocument.OffsetToPosition(offset)
        End Function

        ''' <summary>The first span indicator named name that starts behind offset, or Nothing.</summary>
        Public Function FindNextSpanIndicator(ByVal offset As Integer, ByVal name As String) As SpanIndicator
            Return myDocument.Indicators.FindNext(offset, name)
        End Function

        Friend ReadOnly Property SelectionStartOffset As Integer
            Get
                Return mySelStart
            End Get
        End Property

        Friend ReadOnly Property SelectionEndOffset As Integer
            Get
                Return mySelEnd
            End Get
        End Property
#End Region

#Region "Focus: the editor is the active control while its box has the focus"
        Private Property ActiveControl As Control Implements IContainerControl.ActiveControl
            Get
                Return myActiveControl
            End Get
            Set(ByVal value As Control)
                myActiveControl = value
                ' The containers above take the editor, not its box, as their active control.
                Dim outer As IContainerControl = If(Parent Is Nothing, Nothing, Parent.GetContainerControl())
                If outer IsNot Nothing AndAlso outer IsNot Me AndAlso outer.ActiveControl IsNot Me Then outer.ActiveControl = Me
            End Set
        End Property

        Private Function ActivateControl(ByVal active As Control) As Boolean Implements IContainerControl.ActivateControl
            If active Is Nothing OrElse Not Contains(active) Then Return False
            active.Focus()
            Return True
        End Function

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            myBox.Focus()
        End Sub

        Protected Overrides Sub OnContextMenuStripChanged(ByVal e As EventArgs)
            MyBase.OnContextMenuStripChanged(e)
            myBox.ContextMenuStrip = ContextMenuStrip
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            myBox.Font = Font
            UpdateMarginWidth()
            Render()
        End Sub

        Protected Overrides Sub OnForeColorChanged(ByVal e As EventArgs)
            MyBase.OnForeColorChanged(e)
            myBox.ForeColor = ForeColor
            Render()
        End Sub

        Protected Overrides Sub OnBackColorChanged(ByVal e As EventArgs)
            MyBase.OnBackColorChanged(e)
            myBox.BackColor = BackColor
            Render()
        End Sub
#End Region

#Region "Selection"
        ''' <summary>Selects length characters at offset and scrolls them into view.</summary>
        Public Sub SelectText(ByVal offset As Integer, ByVal length As Integer)
            SetSelection(offset, offset + length)
            ScrollToCaret()
        End Sub

        ''' <summary>
        ''' Selects from start to end (document offsets); a collapsed node that hides either end is
        ''' expanded first.
        ''' </summary>
        Friend Sub SetSelection(ByVal start As Integer, ByVal [end] As Integer)
            Dim length As Integer = myDocument.Text.Length
            start = Math.Max(0, Math.Min(start, length))
            [end] = Math.Max(start, Math.Min([end], length))
            If ExpandAround(start) Or ExpandAround([end]) Then
                mySelStart = start
                mySelEnd = [end]
                Render()
            Else
                mySelStart = start
                mySelEnd = [end]
                ShowSelection()
            End If
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        Friend Sub ScrollToCaret()
            mySuppress += 1
            Try
                myBox.ScrollToCaret()
            Finally
                mySuppress -= 1
            End Try
            myMargin.Invalidate()
        End Sub

        Private Sub ShowSelection()
            mySuppress += 1
            Try
                Dim viewStart As Integer = DocToView(mySelStart)
                myBox.Select(viewStart, Math.Max(0, DocToView(mySelEnd) - viewStart))
            Finally
                mySuppress -= 1
            End Try
        End Sub

        ''' <summary>Expands the collapsed nodes whose hidden part holds offset.</summary>
        Private Function ExpandAround(ByVal offset As Integer) As Boolean
            Dim changed As Boolean = False
            Dim walk As Action(Of OutliningNode) = Nothing
            walk = Sub(node As OutliningNode)
                       For Each child As OutliningNode In node.Children
                           If child.myCollapsed AndAlso child.HiddenStart < offset AndAlso offset < child.EndOffset Then
                               child.myCollapsed = False
                               changed = True
                           End If
                           walk(child)
                       Next
                   End Sub
            walk(myDocument.Outlining.RootNode)
            Return changed
        End Function

        Private Sub myBox_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles myBox.SelectionChanged
            If mySuppress > 0 Then Return
            TakeSelectionFromBox()
            myMargin.Invalidate()
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub TakeSelectionFromBox()
            Dim viewStart As Integer = myBox.SelectionStart
            mySelStart = ViewToDoc(viewStart, False)
            mySelEnd = Math.Max(mySelStart, ViewToDoc(viewStart + myBox.SelectionLength, True))
        End Sub

        Private Sub myBox_VScroll(ByVal sender As Object, ByVal e As EventArgs) Handles myBox.VScroll, myBox.Resize
            myMargin.Invalidate()
        End Sub
#End Region

#Region "Document and view"
        ''' <summary>Something was typed, pasted or deleted in the box: the change goes to the document.</summary>
        Private Sub myBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles myBox.TextChanged
            If mySuppress > 0 Then Return
            Dim boxText As String = myBox.Text
            Dim newText As String = Document.NormalizeLineEnds(boxText)
            Dim oldText As String = myViewText
            If newText = oldText Then
                If boxText <> newText Then Render()
                Return
            End If
            Dim prefix As Integer = 0
            Dim most As Integer = Math.Min(oldText.Length, newText.Length)
            While prefix < most AndAlso oldText(prefix) = newText(prefix)
                prefix += 1
            End While
            Dim suffix As Integer = 0
            While suffix < most - prefix AndAlso oldText(oldText.Length - 1 - suffix) = newText(newText.Length - 1 - suffix)
                suffix += 1
            End While
            Dim removedEnd As Integer = oldText.Length - suffix
            Dim inserted As String = newText.Substring(prefix, newText.Length - suffix - prefix)
            ' An edit inside a collapsed node's text is not taken: the node is expanded instead.
            For Each s As Segment In mySegments
                Dim placeholderEnd As Integer = s.ViewStart + s.Placeholder.Length
                If (prefix < placeholderEnd AndAlso removedEnd > s.ViewStart) OrElse (prefix > s.ViewStart AndAlso prefix < placeholderEnd) Then
                    ExpandAround(s.DocStart + 1)
                    Render()
                    Return
                End If
            Next
            Dim docStart As Integer = ViewToDoc(prefix, False)
            Dim docEnd As Integer = Math.Max(docStart, ViewToDoc(removedEnd, True))
            Dim typing As Boolean = (inserted.Length = 1 AndAlso removedEnd = prefix AndAlso inserted <> ControlChars.Lf)
            myApplyingViewEdit = True
            Try
                myDocument.ReplaceText(docStart, docEnd - docStart, inserted, typing)
            Finally
                myApplyingViewEdit = False
            End Try
            Dim segments As List(Of Segment) = Nothing
            Dim projected As String = Project(segments)
            If projected = newText AndAlso boxText = newText Then
                myViewText = newText
                mySegments = segments
                RebuildViewLines()
                TakeSelectionFromBox()
                RecolorLines(prefix, prefix + inserted.Length)
                myMargin.Invalidate()
            Else
                mySelStart = docStart + inserted.Length
                mySelEnd = mySelStart
                Render()
            End If
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub Document_TextOperationApplied(ByVal offset As Integer, ByVal removedLength As Integer, ByVal insertedLength As Integer)
            If myApplyingViewEdit Then Return
            mySelStart = MoveOffset(mySelStart, offset, removedLength, insertedLength)
            mySelEnd = MoveOffset(mySelEnd, offset, removedLength, insertedLength)
        End Sub

        Private Shared Function MoveOffset(ByVal value As Integer, ByVal offset As Integer, ByVal removedLength As Integer, ByVal insertedLength As Integer) As Integer
            If value < offset Then Return value
            If value >= offset + removedLength Then Return value - removedLength + insertedLength
            Return offset + insertedLength
        End Function

        ''' <summary>The document changed otherwise than by the box (or its indicators or outlining changed).</summary>
        Private Sub Document_Changed(ByVal flags As DocumentModificationFlags, ByVal textChanged As Boolean)
            If myApplyingViewEdit Then Return
            If (flags And DocumentModificationFlags.UndoRedo) <> 0 Then
                mySelStart = myDocument.LastChangeEnd
                mySelEnd = mySelStart
                ExpandAround(mySelStart)
            End If
            If Not textChanged OrElse Not ShowTextChange() Then Render()
            If (flags And DocumentModificationFlags.UndoRedo) <> 0 Then ScrollToCaret()
        End Sub

        ''' <summary>
        ''' Shows a change of the text (undo, redo, a command's change) by replacing the changed lines
        ''' in the box and styling them anew. False when the change spans too many lines; then the
        ''' whole view is drawn anew.
        ''' </summary>
        Private Function ShowTextChange() As Boolean
            Dim segments As List(Of Segment) = Nothing
            Dim text As String = Project(segments)
            Dim oldText As String = myViewText
            If text = oldText OrElse Not myBox.IsHandleCreated Then Return False
            Dim prefix As Integer = 0
            Dim most As Integer = Math.Min(oldText.Length, text.Length)
            While prefix < most AndAlso oldText(prefix) = text(prefix)
                prefix += 1
            End While
            Dim suffix As Integer = 0
            While suffix < most - prefix AndAlso oldText(oldText.Length - 1 - suffix) = text(text.Length - 1 - suffix)
                suffix += 1
            End While
            Dim middle As String = text.Substring(prefix, text.Length - suffix - prefix)
            Dim removed As Integer = oldText.Length - suffix - prefix
            If middle.Count(Function(c) c = ControlChars.Lf) > 20 OrElse oldText.Substring(prefix, removed).Count(Function(c) c = ControlChars.Lf) > 20 Then Return False
            mySuppress += 1
            Try
                Try
                    myBox.Select(prefix, removed)
                    myBox.SelectedText = middle
                Catch ex As IndexOutOfRangeException
                    ' Mono's box can fail to place its caret after a replacement; it is drawn anew.
                    Return False
                End Try
                If myBox.Text <> text Then Return False
                myViewText = text
                mySegments = segments
                RebuildViewLines()
                RecolorLines(prefix, prefix + middle.Length)
                ShowSelection()
            Finally
                mySuppress -= 1
            End Try
            myMargin.Invalidate()
            Return True
        End Function

        ''' <summary>The text the box shows: the document with each collapsed node's hidden part replaced.</summary>
        Private Function Project(ByRef segments As List(Of Segment)) As String
            Dim text As String = myDocument.Text
            Dim collapsed As New List(Of OutliningNode)
            Dim walk As Action(Of OutliningNode) = Nothing
            walk = Sub(node As OutliningNode)
                       For Each child As OutliningNode In node.Children
                           If child.myCollapsed AndAlso child.CanCollapse Then collapsed.Add(child) Else walk(child)
                       Next
                   End Sub
            walk(myDocument.Outlining.RootNode)
            segments = New List(Of Segment)
            Dim sb As New StringBuilder(text.Length)
            Dim pos As Integer = 0
            For Each node As OutliningNode In collapsed
                Dim hiddenStart As Integer = node.HiddenStart
                If hiddenStart < pos Then Continue For
                sb.Append(text, pos, hiddenStart - pos)
                Dim s As New Segment() With {.DocStart = hiddenStart, .DocEnd = node.EndOffset, .ViewStart = sb.Length,
                                             .Placeholder = " " & If(node.CollapsedText, String.Empty)}
                segments.Add(s)
                sb.Append(s.Placeholder)
                pos = node.EndOffset
            Next
            sb.Append(text, pos, text.Length - pos)
            Return sb.ToString()
        End Function

        Private Function DocToView(ByVal offset As Integer) As Integer
            Dim shift As Integer = 0
            For Each s As Segment In mySegments
                If offset <= s.DocStart Then Return offset + s.ViewStart - s.DocStart
                If offset < s.DocEnd Then Return s.ViewStart
                shift = s.ViewStart + s.Placeholder.Length - s.DocEnd
            Next
            Return offset + shift
        End Function

        ''' <summary>An offset in a collapsed node's text gives the start of its hidden part, or its end.</summary>
        Private Function ViewToDoc(ByVal offset As Integer, ByVal preferEnd As Boolean) As Integer
            Dim shift As Integer = 0
            For Each s As Segment In mySegments
                If offset <= s.ViewStart Then Return offset - s.ViewStart + s.DocStart
                If offset < s.ViewStart + s.Placeholder.Length Then Return If(preferEnd, s.DocEnd, s.DocStart)
                shift = s.ViewStart + s.Placeholder.Length - s.DocEnd
            Next
            Return Math.Min(offset - shift, myDocument.Text.Length)
        End Function

        Private Sub RebuildViewLines()
            myViewLines.Clear()
            myViewLines.Add(0)
            Dim i As Integer = myViewText.IndexOf(ControlChars.Lf)
            While i >= 0
                myViewLines.Add(i + 1)
                i = myViewText.IndexOf(ControlChars.Lf, i + 1)
            End While
        End Sub

        Private Function ViewLineOf(ByVal offset As Integer) As Integer
            Dim line As Integer = myViewLines.BinarySearch(offset)
            Return If(line < 0, (Not line) - 1, line)
        End Function

        ''' <summary>Shows the document anew: text, token styles, indicator styles, selection.</summary>
        Private Sub Render()
            Dim segments As List(Of Segment) = Nothing
            Dim text As String = Project(segments)
            mySegments = segments
            myViewText = text
            RebuildViewLines()
            mySuppress += 1
            Try
                myBox.Rtf = BuildRtf(text)
                If myBox.Text <> text Then myBox.Text = text
                ApplyIndicatorStyles(0, text.Length)
                ShowSelection()
            Finally
                mySuppress -= 1
            End Try
            myMargin.Invalidate()
        End Sub

        ''' <summary>Gives the view span of each visible part of a document span.</summary>
        Private Iterator Function VisibleParts(ByVal docStart As Integer, ByVal docEnd As Integer) As IEnumerable(Of KeyValuePair(Of Integer, Integer))
            Dim current As Integer = docStart
            For Each s As Segment In mySegments
                If s.DocEnd <= current Then Continue For
                If s.DocStart >= docEnd Then Exit For
                If s.DocStart > current Then Yield New KeyValuePair(Of Integer, Integer)(DocToView(current), DocToView(current) + s.DocStart - current)
                current = Math.Max(current, s.DocEnd)
            Next
            If current < docEnd Then Yield New KeyValuePair(Of Integer, Integer)(DocToView(current), DocToView(current) + docEnd - current)
        End Function

        Private Function BuildRtf(ByVal text As String) As String
            Dim colors As New List(Of Color) From {ForeColor, SystemColors.GrayText}
            Dim colorOf(text.Length - 1) As Integer
            Dim styleOf(text.Length - 1) As Byte
            Dim language As SyntaxLanguage = myDocument.Language
            If language IsNot Nothing Then
                For Each token As Token In myDocument.Tokens.List
                    Dim style As HighlightingStyle = language.GetStyle(token.Key)
                    If style Is Nothing Then Continue For
                    Dim color As Integer = 0
                    If Not style.ForeColor.IsEmpty Then
                        color = colors.IndexOf(style.ForeColor)
                        If color < 0 Then
                            colors.Add(style.ForeColor)
                            color = colors.Count - 1
                        End If
                    End If
                    Dim flags As Byte = CByte(If(style.Bold, 1, 0) Or If(style.Italic, 2, 0) Or If(style.Underline, 4, 0))
                    For Each part As KeyValuePair(Of Integer, Integer) In VisibleParts(token.StartOffset, token.EndOffset)
                        For i As Integer = part.Key To part.Value - 1
                            colorOf(i) = color
                            styleOf(i) = flags
                        Next
                    Next
                Next
            End If
            For Each s As Segment In mySegments
                For i As Integer = s.ViewStart To s.ViewStart + s.Placeholder.Length - 1
                    colorOf(i) = 1
                    styleOf(i) = 0
                Next
            Next
            Dim sb As New StringBuilder(text.Length * 2 + 200)
            sb.Append("{\rtf1\ansi\deff0{\fonttbl{\f0\fmodern ").Append(Font.Name).Append(";}}{\colortbl ;")
            For Each c As Color In colors
                sb.Append("\red").Append(c.R).Append("\green").Append(c.G).Append("\blue").Append(c.B).Append(";"c)
            Next
            sb.Append("}\f0\fs").Append(CInt(Math.Round(Font.SizeInPoints * 2))).Append("\cf1 ")
            Dim currentColor As Integer = 0
            Dim currentStyle As Byte = 0
            For i As Integer = 0 To text.Length - 1
                If colorOf(i) <> currentColor Then
                    currentColor = colorOf(i)
                    sb.Append("\cf").Append(currentColor + 1).Append(" "c)
                End If
                If styleOf(i) <> currentStyle Then
                    Dim changed As Integer = styleOf(i) Xor currentStyle
                    If (changed And 1) <> 0 Then sb.Append(If((styleOf(i) And 1) <> 0, "\b ", "\b0 "))
                    If (changed And 2) <> 0 Then sb.Append(If((styleOf(i) And 2) <> 0, "\i ", "\i0 "))
                    If (changed And 4) <> 0 Then sb.Append(If((styleOf(i) And 4) <> 0, "\ul ", "\ulnone "))
                    currentStyle = styleOf(i)
                End If
                Dim c As Char = text(i)
                Select Case c
                    Case "\"c, "{"c, "}"c
                        sb.Append("\"c).Append(c)
                    Case ControlChars.Lf
                        sb.Append("\par ")
                    Case ControlChars.Tab
                        sb.Append("\tab ")
                    Case Else
                        If AscW(c) > 127 Then
                            sb.Append("\u").Append(CShort(If(AscW(c) > 32767, AscW(c) - 65536, AscW(c)))).Append("?"c)
                        Else
                            sb.Append(c)
                        End If
                End Select
            Next
            sb.Append("}"c)
            Return sb.ToString()
        End Function

        ''' <summary>Colours the text of the indicators with a highlighting style within a view span.</summary>
        Private Sub ApplyIndicatorStyles(ByVal viewFrom As Integer, ByVal viewTo As Integer)
            Dim spans As New List(Of SpanIndicator)(myDocument.Indicators.Spans)
            spans.Sort(Function(a, b) a.DisplayPriority.CompareTo(b.DisplayPriority))
            For Each span As SpanIndicator In spans
                Dim style As HighlightingStyle = span.Style()
                If style Is Nothing Then Continue For
                For Each part As KeyValuePair(Of Integer, Integer) In VisibleParts(span.Offset, span.Offset + span.Length)
                    Dim a As Integer = Math.Max(part.Key, viewFrom)
                    Dim b As Integer = Math.Min(part.Value, viewTo)
                    If b <= a Then Continue For
                    myBox.Select(a, b - a)
                    Dim color As Color = SpanColor(style)
                    If Not color.IsEmpty Then myBox.SelectionColor = color
                    myBox.SelectionFont = New Font(Font, FontStyle.Bold Or If(style.Italic, FontStyle.Italic, FontStyle.Regular) Or If(style.Underline, FontStyle.Underline, FontStyle.Regular))
                Next
            Next
        End Sub

        ''' <summary>
        ''' The colour of an indicator's text. The box does not paint background colours (Mono's
        ''' RichTextBox keeps but does not draw them), so a background that stands out from the
        ''' editor's own becomes the text colour; otherwise the style's text colour is taken. The
        ''' span is drawn bold as well.
        ''' </summary>
        Private Function SpanColor(ByVal style As HighlightingStyle) As Color
            If Not style.BackColor.IsEmpty AndAlso Math.Abs(Luminance(style.BackColor) - Luminance(myBox.BackColor)) > 0.4 Then Return style.BackColor
            Return style.ForeColor
        End Function

        Private Shared Function Luminance(ByVal c As Color) As Double
            Return (0.299 * c.R + 0.587 * c.G + 0.114 * c.B) / 255
        End Function

        ''' <summary>Styles the view lines from viewFrom to viewTo anew after typing.</summary>
        Private Sub RecolorLines(ByVal viewFrom As Integer, ByVal viewTo As Integer)
            Dim firstLine As Integer = ViewLineOf(viewFrom)
            Dim lastLine As Integer = ViewLineOf(viewTo)
            Dim lineStart As Integer = myViewLines(firstLine)
            Dim lineEnd As Integer = If(lastLine + 1 < myViewLines.Count, myViewLines(lastLine + 1) - 1, myViewText.Length)
            Dim selStart As Integer = myBox.SelectionStart
            Dim selLength As Integer = myBox.SelectionLength
            mySuppress += 1
            Try
                If lineEnd > lineStart Then
                    myBox.Select(lineStart, lineEnd - lineStart)
                    myBox.SelectionColor = ForeColor
                    myBox.SelectionBackColor = myBox.BackColor
                    myBox.SelectionFont = Font
                End If
                Dim language As SyntaxLanguage = myDocument.Language
                If language IsNot Nothing Then
                    Dim docFrom As Integer = ViewToDoc(lineStart, False)
                    Dim docTo As Integer = ViewToDoc(lineEnd, True)
                    For Each token As Token In myDocument.Tokens.List
                        If token.EndOffset <= docFrom Then Continue For
                        If token.StartOffset >= docTo Then Exit For
                        Dim style As HighlightingStyle = language.GetStyle(token.Key)
                        If style Is Nothing Then Continue For
                        For Each part As KeyValuePair(Of Integer, Integer) In VisibleParts(token.StartOffset, token.EndOffset)
                            myBox.Select(part.Key, part.Value - part.Key)
                            If Not style.ForeColor.IsEmpty Then myBox.SelectionColor = style.ForeColor
                            Dim fontStyle As FontStyle = If(style.Bold, FontStyle.Bold, FontStyle.Regular) Or If(style.Italic, FontStyle.Italic, FontStyle.Regular) Or If(style.Underline, FontStyle.Underline, FontStyle.Regular)
                            If fontStyle <> FontStyle.Regular Then myBox.SelectionFont = New Font(Font, fontStyle)
                        Next
                    Next
                End If
                For Each s As Segment In mySegments
                    Dim a As Integer = Math.Max(s.ViewStart, lineStart)
                    Dim b As Integer = Math.Min(s.ViewStart + s.Placeholder.Length, lineEnd)
                    If b <= a Then Continue For
                    myBox.Select(a, b - a)
                    myBox.SelectionColor = SystemColors.GrayText
                Next
                ApplyIndicatorStyles(lineStart, lineEnd)
                myBox.Select(selStart, selLength)
            Finally
                mySuppress -= 1
            End Try
        End Sub
#End Region

#Region "Indicator margin"
        Private Sub UpdateMarginWidth()
            Dim width As Integer = GlyphWidth + OutlineWidth
            If myLineNumbers Then width += TextRenderer.MeasureText("99999", Font).Width
            myMargin.Width = width
            myMargin.Invalidate()
        End Sub

        ''' <summary>Top of a view line in the box, or Nothing past the box's last line.</summary>
        Private Function LineTop(ByVal viewLine As Integer) As Integer
            Dim start As Integer = myViewLines(viewLine)
            If start < myBox.TextLength Then Return myBox.GetPositionFromCharIndex(start).Y
            If start = 0 Then Return 1
            Return myBox.GetPositionFromCharIndex(start - 1).Y + myBox.Font.Height
        End Function

        ''' <summary>The visible view lines with their tops, from the first shown in the box.</summary>
        Private Iterator Function VisibleLines() As IEnumerable(Of KeyValuePair(Of Integer, Integer))
            If Not myBox.IsHandleCreated Then Return
            Dim first As Integer = ViewLineOf(Math.Max(0, myBox.GetCharIndexFromPosition(New Point(1, 1))))
            For line As Integer = first To myViewLines.Count - 1
                Dim top As Integer = LineTop(line)
                If top > myBox.Height Then Exit For
                Yield New KeyValuePair(Of Integer, Integer)(line, top)
            Next
        End Function

        Private Function OutlineStarts() As Dictionary(Of Integer, OutliningNode)
            Dim starts As New Dictionary(Of Integer, OutliningNode)
            Dim walk As Action(Of OutliningNode) = Nothing
            walk = Sub(node As OutliningNode)
                       For Each child As OutliningNode In node.Children
                           Dim line As Integer = myDocument.OffsetToPosition(child.StartOffset).Line
                           If child.CanCollapse AndAlso Not starts.ContainsKey(line) Then starts(line) = child
                           If Not child.myCollapsed Then walk(child)
                       Next
                   End Sub
            walk(myDocument.Outlining.RootNode)
            Return starts
        End Function

        Friend Sub PaintMargin(ByVal g As Graphics)
            g.Clear(myMargin.BackColor)
            Dim lineHeight As Integer = myBox.Font.Height
            Dim byLine As New Dictionary(Of Integer, List(Of SpanIndicator))
            Dim spans As New List(Of SpanIndicator)(myDocument.Indicators.Spans)
            spans.Sort(Function(a, b) a.DisplayPriority.CompareTo(b.DisplayPriority))
            For Each span As SpanIndicator In spans
                Dim line As Integer = myDocument.OffsetToPosition(span.Offset).Line
                If Not byLine.ContainsKey(line) Then byLine(line) = New List(Of SpanIndicator)
                byLine(line).Add(span)
            Next
            Dim outlines As Dictionary(Of Integer, OutliningNode) = OutlineStarts()
            Dim numbersWidth As Integer = myMargin.Width - GlyphWidth - OutlineWidth
            For Each visible As KeyValuePair(Of Integer, Integer) In VisibleLines()
                Dim top As Integer = visible.Value
                Dim docLine As Integer = myDocument.OffsetToPosition(ViewToDoc(myViewLines(visible.Key), False)).Line
                Dim cell As New Rectangle(0, top, GlyphWidth, lineHeight)
                If byLine.ContainsKey(docLine) Then
                    For Each span As SpanIndicator In byLine(docLine)
                        span.PaintMargin(g, cell)
                    Next
                End If
                If myLineNumbers Then
                    TextRenderer.DrawText(g, (docLine + 1).ToString(), Font, New Rectangle(GlyphWidth, top, numbersWidth, lineHeight), SystemColors.GrayText, TextFormatFlags.Right)
                End If
                If outlines.ContainsKey(docLine) Then
                    Dim box As New Rectangle(myMargin.Width - OutlineWidth + 1, top + (lineHeight - 9) \ 2, 8, 8)
                    g.FillRectangle(SystemBrushes.Window, box)
                    g.DrawRectangle(SystemPens.GrayText, box)
                    g.DrawLine(SystemPens.ControlText, box.Left + 2, box.Top + 4, box.Right - 2, box.Top + 4)
                    If outlines(docLine).myCollapsed Then g.DrawLine(SystemPens.ControlText, box.Left + 4, box.Top + 2, box.Left + 4, box.Bottom - 2)
                End If
            Next
        End Sub

        ''' <summary>A click on an outlining box toggles its node; on a glyph cell it raises IndicatorClick.</summary>
        Friend Sub MarginClick(ByVal location As Point)
            Dim lineHeight As Integer = myBox.Font.Height
            For Each visible As KeyValuePair(Of Integer, Integer) In VisibleLines()
                If location.Y < visible.Value OrElse location.Y >= visible.Value + lineHeight Then Continue For
                Dim docLine As Integer = myDocument.OffsetToPosition(ViewToDoc(myViewLines(visible.Key), False)).Line
                If location.X >= myMargin.Width - OutlineWidth Then
                    Dim outlines As Dictionary(Of Integer, OutliningNode) = OutlineStarts()
                    If outlines.ContainsKey(docLine) Then
                        outlines(docLine).myCollapsed = Not outlines(docLine).myCollapsed
                        If outlines(docLine).myCollapsed AndAlso mySelStart > outlines(docLine).HiddenStart AndAlso mySelStart < outlines(docLine).EndOffset Then
                            mySelStart = outlines(docLine).HiddenStart
                            mySelEnd = mySelStart
                        End If
                        myDocument.OnOutliningChanged()
                    End If
                ElseIf location.X < GlyphWidth Then
                    For Each span As SpanIndicator In myDocument.Indicators.Spans
                        If myDocument.OffsetToPosition(span.Offset).Line = docLine Then
                            RaiseEvent IndicatorClick(Me, New IndicatorEventArgs(span))
                            Exit For
                        End If
                    Next
                End If
                Exit For
            Next
        End Sub
#End Region

#Region "Printing"
        Private Function CreatePrintDocument() As PrintDocument
            Dim document As New PrintDocument()
            document.DocumentName = If(myPrintSettings.DocumentTitle, String.Empty)
            AddHandler document.BeginPrint, Sub(s, e) myPrintLine = 0
            AddHandler document.PrintPage, AddressOf PrintPage
            Return document
        End Function

        ''' <summary>Prints the title and the page number, then as many lines as fit on the page.</summary>
        Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim lineHeight As Single = Font.GetHeight(e.Graphics)
            Dim y As Single = e.MarginBounds.Top
            Using bold As New Font(Font, FontStyle.Bold)
                Dim page As Integer = 1 + myPrintLine \ Math.Max(1, LinesPerPage(e, lineHeight))
                e.Graphics.DrawString(If(myPrintSettings.DocumentTitle, String.Empty), bold, Brushes.Black, e.MarginBounds.Left, y)
                Dim number As String = page.ToString()
                e.Graphics.DrawString(number, bold, Brushes.Black, e.MarginBounds.Right - e.Graphics.MeasureString(number, bold).Width, y)
            End Using
            y += lineHeight * 2
            Dim lines As DocumentLineCollection = myDocument.Lines
            Dim perPage As Integer = LinesPerPage(e, lineHeight)
            Dim printed As Integer = 0
            While myPrintLine < lines.Count AndAlso printed < perPage
                Dim line As DocumentLine = lines(myPrintLine)
                Dim text As String = myDocument.Text.Substring(line.StartOffset, line.Length).Replace(ControlChars.Tab, "        ")
                e.Graphics.DrawString(text, Font, Brushes.Black, e.MarginBounds.Left, y)
                y += lineHeight
                myPrintLine += 1
                printed += 1
            End While
            e.HasMorePages = myPrintLine < lines.Count
        End Sub

        Private Shared Function LinesPerPage(ByVal e As PrintPageEventArgs, ByVal lineHeight As Single) As Integer
            Return Math.Max(1, CInt(Math.Floor(e.MarginBounds.Height / lineHeight)) - 2)
        End Function

        ''' <summary>Prints the document, after the print dialog when showDialog is set.</summary>
        Public Sub Print(ByVal showDialog As Boolean)
            Using document As PrintDocument = CreatePrintDocument()
                If showDialog Then
                    Using dialog As New PrintDialog()
                        dialog.Document = document
                        dialog.UseEXDialog = True
                        If dialog.ShowDialog(FindForm()) <> DialogResult.OK Then Return
                    End Using
                End If
                document.Print()
            End Using
        End Sub

        ''' <summary>Shows the pages the document prints on.</summary>
        Public Sub PrintPreview()
            Using document As PrintDocument = CreatePrintDocument()
                Using dialog As New PrintPreviewDialog()
                    dialog.Document = document
                    dialog.ShowDialog(FindForm())
                End Using
            End Using
        End Sub
#End Region

    End Class

End Namespace
