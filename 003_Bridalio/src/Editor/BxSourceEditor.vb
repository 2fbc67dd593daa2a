Imports System.IO
Imports System.Text
Imports ActiproSoftware.SyntaxEditor
Imports Bridalio.Shared
Imports Bridalio.Software

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' The IDE's editor for source files: a SyntaxEditor under a tool bar (indent, dedent and the
    ''' list of labels). Assembler files get the assembler language: its tokens are coloured with
    ''' the source editor styles of the options, and BxSourceEditorSemanticAsmParser outlines them
    ''' (labels up to RET/RETI, PROC ... ENDP, DSEG up to the next segment). Files are read and
    ''' written as ANSI text; the editor's text has line feeds only, a file keeps its CrLf line ends.
    ''' The view can be split in two (HorizontalSplitPosition, VerticalSplitPosition); both views
    ''' show one document. The debugger's current statement is marked by one arrow indicator shared
    ''' by all editors (DebugMarkingIndicator).
    ''' </summary>
    Public Class BxSourceEditor
        Inherits UserControl
        Implements IEditor, ISupportsEdit

        Public Event FileNameChanged As EventHandler Implements IEditor.FileNameChanged
        Public Event IsModifiedChanged As EventHandler Implements IEditor.IsModifiedChanged
        Public Event EditorTextChanged As EventHandler Implements IEditor.TextChanged
        Public Event CaretMoved As EventHandler Implements IEditor.CaretMoved
        ''' <summary>An indicator's glyph was clicked in one of the views.</summary>
        Public Event IndicatorClick As EventHandler(Of IndicatorEventArgs)

        Private Const CommentPrefix As String = ";"

        Public WithEvents SyntaxEditor1 As SyntaxEditor
        Public WithEvents ToolBar1 As TD.SandBar.ToolBar
        Public WithEvents IndentButton As TD.SandBar.ButtonItem
        Public WithEvents DedentButton As TD.SandBar.ButtonItem
        Private WithEvents myTopMenu As SourceEditorTopMenu
        Private WithEvents mySecondView As SyntaxEditor
        Private mySplitter As Splitter
        Private myActiveView As SyntaxEditor
        Private ReadOnly myAssembler As Boolean
        Private ReadOnly mySearch As SourceEditorTextSearch
        Private myFileName As String
        Private myCrLf As Boolean = True

        Private Shared myDebugMarking As BxSourceEditorArrowIndicator

        ''' <param name="assemblerLanguage">True: tokens, colours and outlining of the assembler.</param>
        Public Sub New(ByVal assemblerLanguage As Boolean)
            MyBase.New()
            myAssembler = assemblerLanguage
            SyntaxEditor1 = New SyntaxEditor() With {.Dock = DockStyle.Fill}
            myActiveView = SyntaxEditor1
            ToolBar1 = New TD.SandBar.ToolBar() With {.Dock = DockStyle.Top}
            IndentButton = New TD.SandBar.ButtonItem() With {.Image = My.Resources.Resources.indent_16x16, .ToolTipText = "Indent"}
            DedentButton = New TD.SandBar.ButtonItem() With {.Image = My.Resources.Resources.dedent_16x16, .ToolTipText = "Dedent"}
            myTopMenu = New SourceEditorTopMenu()
            Dim labels As New TopMenuLastItem() With {.ContainedControl = myTopMenu, .ControlHeight = 21, .MinimumControlWidth = 255}
            ToolBar1.Items.AddRange(New TD.SandBar.ToolbarItemBase() {IndentButton, DedentButton, labels})
            AddHandler myTopMenu.ComboboxHost.Combobox.SelectionChangeCommitted, AddressOf OnLabelChosen
            Controls.Add(SyntaxEditor1)
            Controls.Add(ToolBar1)
            mySearch = New SourceEditorTextSearch(Me)
            AddHandler SyntaxEditor1.Document.ModifiedChanged, AddressOf Document_ModifiedChanged
            AddHandler SyntaxEditor1.Document.TextChanged, AddressOf Document_TextChanged
            ApplySettingsToEditor()
        End Sub

        Public Sub New()
            Me.New(True)
        End Sub

#Region "Files"
        Private Shared Function FileEncoding() As Encoding
            Try
                Return Encoding.GetEncoding(1252)
            Catch ex As Exception
                Return Encoding.GetEncoding(28591)
            End Try
        End Function

        ''' <summary>Loads the file; its undo history starts empty and it counts as unmodified.</summary>
        Public Sub Load(ByVal filename As String) Implements IEditor.Load
            Dim content As String = File.ReadAllText(filename, FileEncoding())
            myCrLf = content.Contains(ControlChars.CrLf) OrElse Not content.Contains(ControlChars.Lf)
            SyntaxEditor1.Document.Text = content
            SyntaxEditor1.Document.Filename = filename
            SetFileName(filename)
        End Sub

        ''' <summary>Writes the text with the line ends the file had (CrLf for a new one).</summary>
        Public Sub Save(ByVal filename As String) Implements IEditor.Save
            Dim content As String = SyntaxEditor1.Document.Text
            If myCrLf Then content = content.Replace(ControlChars.Lf, ControlChars.CrLf)
            File.WriteAllText(filename, content, FileEncoding())
            SyntaxEditor1.Document.Filename = filename
            SyntaxEditor1.Document.Modified = False
            SetFileName(filename)
        End Sub

        ''' <summary>A text file has no hex format; format is not used.</summary>
        Public Sub Save(ByVal filename As String, ByVal format As HexFileFormat) Implements IEditor.Save
            Save(filename)
        End Sub

        Public ReadOnly Property FileName As String Implements IObservedItem.FileName
            Get
                Return myFileName
            End Get
        End Property

        ''' <summary>Loads the file again from disk (changes made here are lost).</summary>
        Public Sub Reload() Implements IObservedItem.Reload
            If myFileName IsNot Nothing AndAlso File.Exists(myFileName) Then Load(myFileName)
        End Sub

        Private Sub SetFileName(ByVal value As String)
            If value <> myFileName Then
                myFileName = value
                RaiseEvent FileNameChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Public ReadOnly Property IsModified As Boolean Implements IEditor.IsModified
            Get
                Return SyntaxEditor1.Document.Modified
            End Get
        End Property

        Private Sub Document_ModifiedChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent IsModifiedChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub Document_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent EditorTextChanged(Me, EventArgs.Empty)
        End Sub
#End Region

#Region "Text, caret and selection"
        ''' <summary>The text, lines separated by line feeds. Setting it loads a new text.</summary>
        Public Overrides Property Text As String Implements IEditor.Text
            Get
                Return SyntaxEditor1.Document.Text
            End Get
            Set(ByVal value As String)
                SyntaxEditor1.Document.Text = value
            End Set
        End Property

        Public Property SelectedText As String Implements IEditor.SelectedText
            Get
                Return myActiveView.SelectedView.SelectedText
            End Get
            Set(ByVal value As String)
                If [Readonly] Then Return
                myActiveView.SelectedView.SelectedText = value
            End Set
        End Property

        Public Property [Readonly] As Boolean Implements IEditor.Readonly
            Get
                Return SyntaxEditor1.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                SyntaxEditor1.ReadOnly = value
                If mySecondView IsNot Nothing Then mySecondView.ReadOnly = value
                IndentButton.Enabled = Not value
                DedentButton.Enabled = Not value
            End Set
        End Property

        ''' <summary>Line of the caret, counted from 0.</summary>
        Public ReadOnly Property Line As Long Implements IEditor.Line
            Get
                Return SyntaxEditor1.Document.OffsetToPosition(myActiveView.Caret.Offset).Line
            End Get
        End Property

        ''' <summary>Column of the caret, counted from 0.</summary>
        Public ReadOnly Property Column As Long Implements IEditor.Column
            Get
                Return SyntaxEditor1.Document.OffsetToPosition(myActiveView.Caret.Offset).Character
            End Get
        End Property

        Public ReadOnly Property Offset As Long Implements IEditor.Offset
            Get
                Return myActiveView.Caret.Offset
            End Get
        End Property

        Public ReadOnly Property SearchInterface As ISupportTextSearch Implements IEditor.SearchInterface
            Get
                Return mySearch
            End Get
        End Property

        Public Sub SelectText(ByVal offset As Long, ByVal length As Long) Implements IEditor.SelectText
            myActiveView.SelectText(CInt(offset), CInt(length))
        End Sub

        Public ReadOnly Property Lines As DocumentLineCollection
            Get
                Return SyntaxEditor1.Lines
            End Get
        End Property

        Public Function PositionToOffset(ByVal position As Position) As Integer
            Return SyntaxEditor1.PositionToOffset(position)
        End Function

        Public Function OffsetToPosition(ByVal offset As Integer) As Position
            Return SyntaxEditor1.OffsetToPosition(offset)
        End Function

        Public ReadOnly Property Caret As Caret
            Get
                Return myActiveView.Caret
            End Get
        End Property

        Public ReadOnly Property SelectedView As EditorView
            Get
                Return myActiveView.SelectedView
            End Get
        End Property

        Private Sub View_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SyntaxEditor1.SelectionChanged, mySecondView.SelectionChanged
            RaiseEvent CaretMoved(Me, EventArgs.Empty)
        End Sub

        Private Sub View_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles SyntaxEditor1.Enter, mySecondView.Enter
            myActiveView = DirectCast(sender, SyntaxEditor)
        End Sub
#End Region

#Region "Indicators and the debugger's marking"
        Public ReadOnly Property Indicators As IndicatorCollection
            Get
                Return SyntaxEditor1.Indicators
            End Get
        End Property

        Public Function FindNextSpanIndicator(ByVal offset As Integer, ByVal name As String) As SpanIndicator
            Return SyntaxEditor1.FindNextSpanIndicator(offset, name)
        End Function

        Private Sub View_IndicatorClick(ByVal sender As Object, ByVal e As IndicatorEventArgs) Handles SyntaxEditor1.IndicatorClick, mySecondView.IndicatorClick
            RaiseEvent IndicatorClick(Me, e)
        End Sub

        ''' <summary>Draws the views again, for example after a breakpoint was switched on or off.</summary>
        Public Sub InvalidateEditor()
            SyntaxEditor1.Invalidate(True)
            If mySecondView IsNot Nothing Then mySecondView.Invalidate(True)
        End Sub

        ''' <summary>The arrow on the debugger's current statement; Nothing while none is marked.</summary>
        Public Shared ReadOnly Property DebugMarkingIndicator As SpanIndicator
            Get
                Return myDebugMarking
            End Get
        End Property

        ''' <summary>Marks length characters at offset as the debugger's current statement and shows them.</summary>
        Public Sub SetDebugMarking(ByVal offset As Integer, ByVal length As Integer)
            RemoveDebugMarking()
            myDebugMarking = New BxSourceEditorArrowIndicator("DebugMarking")
            SyntaxEditor1.Indicators.Add(myDebugMarking, offset, length)
            SyntaxEditor1.SelectText(offset, 0)
        End Sub

        ''' <summary>Takes the debugger's marking away, from whichever editor shows it.</summary>
        Public Shared Sub RemoveDebugMarking()
            If myDebugMarking Is Nothing Then Return
            If myDebugMarking.Document IsNot Nothing Then myDebugMarking.Document.Indicators.Remove(myDebugMarking)
            myDebugMarking = Nothing
        End Sub
#End Region

#Region "Line commands and outlining"
        ''' <summary>
        ''' Changes each line the selection touches (a selection ending at a line start leaves that
        ''' line out) as one undo step, then selects the changed lines. Only the changed characters
        ''' are replaced, so indicators on the lines stay on their text.
        ''' </summary>
        Private Sub ChangeSelectedLines(ByVal change As Func(Of String, String))
            If [Readonly] Then Return
            Dim document As Document = SyntaxEditor1.Document
            Dim selection As Selection = myActiveView.SelectedView.Selection
            Dim first As Integer = document.OffsetToPosition(selection.StartOffset).Line
            Dim lastPosition As Position = document.OffsetToPosition(selection.EndOffset)
            Dim last As Integer = lastPosition.Line
            If last > first AndAlso lastPosition.Character = 0 Then last -= 1
            document.BeginUpdate()
            Try
                For index As Integer = first To last
                    Dim line As DocumentLine = document.Lines(index)
                    Dim oldText As String = document.Text.Substring(line.StartOffset, line.Length)
                    Dim newText As String = change(oldText)
                    If newText = oldText Then Continue For
                    Dim prefix As Integer = 0
                    While prefix < Math.Min(oldText.Length, newText.Length) AndAlso oldText(prefix) = newText(prefix)
                        prefix += 1
                    End While
                    Dim suffix As Integer = 0
                    While suffix < Math.Min(oldText.Length, newText.Length) - prefix AndAlso oldText(oldText.Length - 1 - suffix) = newText(newText.Length - 1 - suffix)
                        suffix += 1
                    End While
                    document.ReplaceText(line.StartOffset + prefix, oldText.Length - prefix - suffix, newText.Substring(prefix, newText.Length - prefix - suffix))
                Next
            Finally
                document.EndUpdate()
            End Try
            Dim lastLine As DocumentLine = document.Lines(last)
            myActiveView.SelectText(document.Lines(first).StartOffset, lastLine.StartOffset + lastLine.Length - document.Lines(first).StartOffset)
        End Sub

        ''' <summary>Puts the comment sign in front of each selected line that is not empty.</summary>
        Public Sub CommentSelectedLines()
            ChangeSelectedLines(Function(l) If(l.Trim().Length = 0, l, CommentPrefix & l))
        End Sub

        ''' <summary>Takes the first comment sign (behind the indent) away from each selected line.</summary>
        Public Sub UncommentSelectedLines()
            ChangeSelectedLines(Function(l)
                                    Dim indent As Integer = l.Length - l.TrimStart().Length
                                    If l.Substring(indent).StartsWith(CommentPrefix) Then Return l.Remove(indent, CommentPrefix.Length)
                                    Return l
                                End Function)
        End Sub

        ''' <summary>One indent level: a tab, or tab-width spaces when tabs are turned into spaces.</summary>
        Private Shared Function IndentText() As String
            If Settings.ProgStudio.SourceEditor.ConvertTabsToWhitespace Then Return New String(" "c, Math.Max(1, Settings.ProgStudio.SourceEditor.TabWidth))
            Return ControlChars.Tab
        End Function

        Private Sub IndentButton_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles IndentButton.Activate
            Dim indent As String = IndentText()
            ChangeSelectedLines(Function(l) If(l.Trim().Length = 0, l, indent & l))
        End Sub

        ''' <summary>Takes one indent level (a tab, or up to tab-width spaces) from each selected line.</summary>
        Private Sub DedentButton_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles DedentButton.Activate
            Dim width As Integer = Math.Max(1, Settings.ProgStudio.SourceEditor.TabWidth)
            ChangeSelectedLines(Function(l)
                                    If l.StartsWith(ControlChars.Tab) Then Return l.Substring(1)
                                    Dim n As Integer = 0
                                    While n < width AndAlso n < l.Length AndAlso l(n) = " "c
                                        n += 1
                                    End While
                                    Return l.Substring(n)
                                End Function)
        End Sub

        Public Sub CollapseAllOutlining()
            SyntaxEditor1.Document.Outlining.RootNode.CollapseDescendants()
        End Sub

        Public Sub ExpandAllOutlining()
            SyntaxEditor1.Document.Outlining.RootNode.ExpandDescendants()
        End Sub

        Private Sub myTopMenu_RequestingTextForLabelDropDown(ByVal sender As Object, ByVal e As TextRequestEventArgs) Handles myTopMenu.RequestingTextForLabelDropDown
            e.RequstedText = Text
        End Sub

        ''' <summary>A label chosen in the list is selected in the text.</summary>
        Private Sub OnLabelChosen(ByVal sender As Object, ByVal e As EventArgs)
            Dim info As BxSourceEditorLabelInfo = TryCast(myTopMenu.ComboboxHost.Combobox.SelectedItem, BxSourceEditorLabelInfo)
            If info Is Nothing Then Return
            myActiveView.SelectText(info.Offset, info.Span)
            myActiveView.Focus()
        End Sub
#End Region

#Region "Split views"
        ''' <summary>Height of the upper view while the editor is split horizontally; 0 when it is not.</summary>
        Public Property HorizontalSplitPosition As Integer
            Get
                If mySecondView Is Nothing OrElse mySecondView.Dock <> DockStyle.Bottom Then Return 0
                Return SyntaxEditor1.Height
            End Get
            Set(ByVal value As Integer)
                Split(value, DockStyle.Bottom)
            End Set
        End Property

        ''' <summary>Width of the left view while the editor is split vertically; 0 when it is not.</summary>
        Public Property VerticalSplitPosition As Integer
            Get
                If mySecondView Is Nothing OrElse mySecondView.Dock <> DockStyle.Right Then Return 0
                Return SyntaxEditor1.Width
            End Get
            Set(ByVal value As Integer)
                Split(value, DockStyle.Right)
            End Set
        End Property

        ''' <summary>
        ''' Shows a second view of the document (below or to the right) with the first view position
        ''' pixels high or wide; 0 shows the first view alone. Both views stay children of the editor.
        ''' </summary>
        Private Sub Split(ByVal position As Integer, ByVal side As DockStyle)
            If position <= 0 Then
                If mySecondView Is Nothing OrElse mySecondView.Dock <> side Then Return
                Controls.Remove(mySecondView)
                Controls.Remove(mySplitter)
                mySecondView.Dispose()
                mySplitter.Dispose()
                mySecondView = Nothing
                mySplitter = Nothing
                myActiveView = SyntaxEditor1
                Return
            End If
            If mySecondView Is Nothing Then
                mySecondView = New SyntaxEditor() With {.Font = SyntaxEditor1.Font, .ForeColor = SyntaxEditor1.ForeColor, .BackColor = SyntaxEditor1.BackColor,
                    .ReadOnly = SyntaxEditor1.ReadOnly, .WordWrap = SyntaxEditor1.WordWrap, .LineNumberMarginVisible = SyntaxEditor1.LineNumberMarginVisible,
                    .ContextMenuStrip = SyntaxEditor1.ContextMenuStrip}
                mySecondView.Document = SyntaxEditor1.Document
                mySplitter = New Splitter()
                SuspendLayout()
                Controls.Add(mySplitter)
                Controls.Add(mySecondView)
                Controls.SetChildIndex(ToolBar1, Controls.Count - 1)
                ResumeLayout()
            End If
            mySecondView.Dock = side
            mySplitter.Dock = side
            Dim total As Integer = If(side = DockStyle.Bottom, ClientSize.Height - ToolBar1.Height, ClientSize.Width)
            Dim size As Integer = Math.Max(20, total - position - If(side = DockStyle.Bottom, mySplitter.Height, mySplitter.Width))
            If side = DockStyle.Bottom Then mySecondView.Height = size Else mySecondView.Width = size
        End Sub
#End Region

#Region "Edit commands (ISupportsEdit)"
        Public Function GetEditState() As EditState Implements ISupportsEdit.GetEditState
            Dim state As EditState = EditState.UndoVisible Or EditState.RedoVisible Or EditState.SelectAllEnabled
            If CanUndo Then state = state Or EditState.UndoEnabled
            If CanRedo Then state = state Or EditState.RedoEnabled
            If CanCopy Then state = state Or EditState.CopyEnabled
            If CanCut Then state = state Or EditState.CutEnabled Or EditState.DeleteEnabled
            If CanPaste Then state = state Or EditState.PasteEnabled
            Return state
        End Function

        Public ReadOnly Property CanUndo As Boolean Implements ISupportsEdit.CanUndo
            Get
                Return Not [Readonly] AndAlso SyntaxEditor1.Document.CanUndo
            End Get
        End Property

        Public Sub Undo() Implements ISupportsEdit.Undo
            If CanUndo Then SyntaxEditor1.Document.Undo()
        End Sub

        Public ReadOnly Property CanRedo As Boolean Implements ISupportsEdit.CanRedo
            Get
                Return Not [Readonly] AndAlso SyntaxEditor1.Document.CanRedo
            End Get
        End Property

        Public Sub Redo() Implements ISupportsEdit.Redo
            If CanRedo Then SyntaxEditor1.Document.Redo()
        End Sub

        Public ReadOnly Property CanCut As Boolean Implements ISupportsEdit.CanCut
            Get
                Return Not [Readonly] AndAlso CanCopy
            End Get
        End Property

        Public Sub Cut() Implements ISupportsEdit.Cut
            myActiveView.SelectedView.Cut()
        End Sub

        Public ReadOnly Property CanCopy As Boolean Implements ISupportsEdit.CanCopy
            Get
                Return myActiveView.SelectedView.Selection.Length > 0
            End Get
        End Property

        Public Sub Copy() Implements ISupportsEdit.Copy
            myActiveView.SelectedView.Copy()
        End Sub

        Public ReadOnly Property CanPaste As Boolean Implements ISupportsEdit.CanPaste
            Get
                Return Not [Readonly] AndAlso Clipboard.ContainsText()
            End Get
        End Property

        Public Sub Paste() Implements ISupportsEdit.Paste
            myActiveView.SelectedView.Paste()
        End Sub

        Public ReadOnly Property CanSelectAll As Boolean Implements ISupportsEdit.CanSelectAll
            Get
                Return True
            End Get
        End Property

        Public Sub SelectAll() Implements ISupportsEdit.SelectAll
            myActiveView.SelectedView.SelectAll()
        End Sub

        Public ReadOnly Property CanDelete As Boolean Implements ISupportsEdit.CanDelete
            Get
                Return CanCut
            End Get
        End Property

        Public Sub Delete() Implements ISupportsEdit.Delete
            myActiveView.SelectedView.Delete()
        End Sub
#End Region

#Region "Printing"
        Public ReadOnly Property PrintSettings As PrintSettings
            Get
                Return SyntaxEditor1.PrintSettings
            End Get
        End Property

        Public Sub Print(ByVal showDialog As Boolean)
            SyntaxEditor1.Print(showDialog)
        End Sub

        Public Sub PrintPreview()
            SyntaxEditor1.PrintPreview()
        End Sub
#End Region

#Region "Settings and language"
        ''' <summary>
        ''' Applies the source editor options: font and colours of each language element, line
        ''' numbers, word wrap.
        ''' </summary>
        Public Sub ApplySettingsToEditor()
            Dim options As Settings.ProgStudio.SourceEditorSettings = Settings.ProgStudio.SourceEditor
            For Each view As SyntaxEditor In New SyntaxEditor() {SyntaxEditor1, mySecondView}
                If view Is Nothing Then Continue For
                Dim normal As ColoredFont = options.Styles.NormalText
                If normal IsNot Nothing Then
                    If normal.Font IsNot Nothing Then view.Font = normal.Font
                    If Not normal.Forecolor.IsEmpty Then view.ForeColor = normal.Forecolor
                    If Not normal.Backcolor.IsEmpty AndAlso normal.Backcolor.A = 255 Then view.BackColor = normal.Backcolor
                End If
                view.LineNumberMarginVisible = options.ShowLineNumbers
                view.WordWrap = options.WordWrap
            Next
            If myAssembler Then SyntaxEditor1.Document.Language = CreateAssemblerLanguage()
        End Sub

        Private Shared Function StyleOf(ByVal key As String, ByVal font As ColoredFont) As HighlightingStyle
            If font Is Nothing Then Return Nothing
            Dim style As FontStyle = If(font.Font Is Nothing, FontStyle.Regular, font.Font.Style)
            Return New HighlightingStyle(key, key, font.Forecolor, Color.Empty, (style And FontStyle.Bold) <> 0, (style And FontStyle.Italic) <> 0, (style And FontStyle.Underline) <> 0)
        End Function

        ''' <summary>
        ''' The assembler's tokens. The keys Label, LabelEnd, ProcedureBegin, ProcedureEnd, Dataseg and
        ''' SegEnd are those BxSourceEditorSemanticAsmParser outlines by.
        ''' </summary>
        Private Shared Function CreateAssemblerLanguage() As SyntaxLanguage
            Dim styles As Settings.ProgStudio.SourceEditorSettings.StylesSettings = Settings.ProgStudio.SourceEditor.Styles
            Dim keyword As HighlightingStyle = StyleOf("Keyword", styles.Keyword)
            Dim mnemonic As HighlightingStyle = StyleOf("AssemblerKeyword", styles.AssemblerKeyword)
            Dim language As New SyntaxLanguage()
            language.AddTokenPattern("Comment", ";[^\n]*", StyleOf("Comment", styles.Comment))
            language.AddTokenPattern("String", """[^""\n]*""|'[^'\n]*'", StyleOf("NormalText", styles.NormalText))
            language.AddTokenPattern("Directive", "^[ \t]*[#$][A-Za-z]\w*", StyleOf("Directive", styles.Directive))
            language.AddTokenPattern("Label", "^[ \t]*[A-Za-z_?][\w?]*:", StyleOf("Label", styles.Label))
            language.AddTokenPattern("ProcedureBegin", "\bPROC\b", keyword)
            language.AddTokenPattern("ProcedureEnd", "\bENDP\b", keyword)
            language.AddTokenPattern("Dataseg", "\bDSEG\b", keyword)
            language.AddTokenPattern("SegEnd", "\b(?:CSEG|XSEG|ISEG|BSEG|RSEG)\b", keyword)
            language.AddTokenPattern("LabelEnd", "\bRETI?\b", mnemonic)
            language.AddTokenPattern("AssemblerKeyword", "\b(?:ACALL|ADDC|ADD|AJMP|ANL|CALL|CJNE|CLR|CPL|DA|DEC|DIV|DJNZ|INC|JBC|JB|JC|JMP|JNB|JNC|JNZ|JZ|LCALL|LJMP|MOVC|MOVX|MOV|MUL|NOP|ORL|POP|PUSH|RLC|RL|RRC|RR|SETB|SJMP|SUBB|SWAP|XCHD|XCH|XRL)\b", mnemonic)
            language.AddTokenPattern("Keyword", "\b(?:EQU|BIT|DATA|XDATA|IDATA|SET|ORG|DB|DW|DS|END|IF|THEN|ELSEIF|ELSE|WHILE|DO|LOOP|FOR|NEXT|MACRO|ENDM|AT|USING|CODE)\b", keyword)
            language.AddTokenPattern("Operator", "<>|<=|>=|[-+*/=<>()#@,]", StyleOf("Operator", styles.Operator))
            language.SemanticParser = New BxSourceEditorSemanticAsmParser()
            Return language
        End Function
#End Region

    End Class

End Namespace
