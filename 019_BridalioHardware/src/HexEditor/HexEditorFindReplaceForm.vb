Imports Bridalio.Shared

''' <summary>
''' The find and replace dialog of a hex editor (one per editor). It searches the editor's document
''' with a ByteSearcher for a hex byte sequence ("0A FF 12") or a text, from the caret on (or up
''' from it), selects what it finds, and replaces the found bytes with the replacement's bytes.
''' </summary>
Public Class HexEditorFindReplaceForm
    Inherits Form

    Private Shared ReadOnly mInstances As New Dictionary(Of BxHexeditor, HexEditorFindReplaceForm)
    Private ReadOnly mEditor As BxHexeditor

    Public ReadOnly txtSearch As New TextBox With {.Width = 260}
    Public ReadOnly txtReplace As New TextBox With {.Width = 260}
    Public ReadOnly cboMode As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 120}
    Public ReadOnly chkCaseSensitive As New CheckBox With {.Text = "Case sensitive", .AutoSize = True, .Checked = True}
    Public ReadOnly chkSearchUp As New CheckBox With {.Text = "Search up", .AutoSize = True}
    Public ReadOnly btnFindNext As New Button With {.Text = "Find next", .Width = 90}
    Public ReadOnly btnReplace As New Button With {.Text = "Replace", .Width = 90}
    Public ReadOnly btnReplaceAll As New Button With {.Text = "Replace all", .Width = 90}
    Public ReadOnly lblStatus As New Label With {.AutoSize = True}

    ''' <summary>The last match: its byte offset and length (-1 when there is none).</summary>
    Private mMatchOffset As Long = -1
    Private mMatchLength As Integer

    Private Sub New(editor As BxHexeditor)
        mEditor = editor
        Text = "Find / Replace"
        FormBorderStyle = FormBorderStyle.SizableToolWindow
        ShowInTaskbar = False
        cboMode.Items.AddRange(New Object() {"Hex", "Text"})
        cboMode.SelectedIndex = 0
        Dim layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoSize = True, .Padding = New Padding(6)}
        layout.Controls.Add(New Label With {.Text = "Find:", .AutoSize = True}, 0, 0)
        layout.Controls.Add(txtSearch, 1, 0)
        layout.Controls.Add(New Label With {.Text = "Replace:", .AutoSize = True}, 0, 1)
        layout.Controls.Add(txtReplace, 1, 1)
        layout.Controls.Add(New Label With {.Text = "Search as:", .AutoSize = True}, 0, 2)
        layout.Controls.Add(cboMode, 1, 2)
        Dim options As New FlowLayoutPanel With {.AutoSize = True}
        options.Controls.AddRange(New Control() {chkCaseSensitive, chkSearchUp})
        layout.Controls.Add(options, 1, 3)
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
        buttons.Controls.AddRange(New Control() {btnFindNext, btnReplace, btnReplaceAll})
        layout.Controls.Add(buttons, 1, 4)
        layout.Controls.Add(lblStatus, 1, 5)
        Controls.Add(layout)
        ClientSize = New Size(380, 210)
        AcceptButton = btnFindNext
        AddHandler btnFindNext.Click, Sub() FindNext()
        AddHandler btnReplace.Click, Sub() Replace()
        AddHandler btnReplaceAll.Click, Sub() ReplaceAll()
    End Sub

    Public Shared Function GetInstance(editor As BxHexeditor) As HexEditorFindReplaceForm
        Dim form As HexEditorFindReplaceForm = Nothing
        If editor Is Nothing Then editor = New BxHexeditor()
        If Not mInstances.TryGetValue(editor, form) OrElse form.IsDisposed Then
            form = New HexEditorFindReplaceForm(editor)
            mInstances(editor) = form
        End If
        Return form
    End Function

    ''' <summary>The editor's caret moved: the next search starts from there.</summary>
    Public Sub HexeditorCaretMove()
        If mMatchOffset < 0 Then Return
        Dim span = mEditor.SelectionManager.SelectedSpanOffsetBased
        If span.Start <> mMatchOffset Then mMatchOffset = -1
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        ' The dialog keeps its entries: closing hides it.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub

    Private ReadOnly Property HexMode As Boolean
        Get
            Return cboMode.SelectedIndex <> 1
        End Get
    End Property

    Private Function GetOptions() As BxFindReplaceOptions
        Return New BxFindReplaceOptions With {
            .SearchPattern = txtSearch.Text,
            .ReplacePattern = txtReplace.Text,
            .FindReplaceMethod = If(HexMode, SearchAlgorithm.Binary, SearchAlgorithm.FullText),
            .SearchCaseSensitive = HexMode OrElse chkCaseSensitive.Checked,
            .SearchUp = chkSearchUp.Checked,
            .BytesPerWord = mEditor.BytesPerWord,
            .ByteOrder = mEditor.ByteOrder}
    End Function

    ''' <summary>The bytes a search or replace text stands for (hex numbers or the text's characters).</summary>
    Private Function PatternBytes(text As String) As Byte()
        If HexMode Then Return If(Formating.GetByteArrayFromHexString(text), New Byte() {})
        Return System.Text.Encoding.Default.GetBytes(text)
    End Function

    ''' <summary>Finds the next match from the caret (after the last match) and selects it; False when there is none.</summary>
    Public Function FindNext() As Boolean
        Dim options = GetOptions()
        Dim pattern As Byte() = PatternBytes(options.SearchPattern)
        If pattern.Length = 0 OrElse mEditor.Document Is Nothing OrElse mEditor.Document.ByteCount = 0 Then
            lblStatus.Text = "Nothing to search"
            Return False
        End If
        Dim span = mEditor.SelectionManager.SelectedSpanOffsetBased
        Dim start As Long
        If options.SearchUp Then
            start = If(mMatchOffset >= 0, mMatchOffset - 1, span.Start - 1)
            If start < 0 Then start = mEditor.Document.ByteCount - 1
        Else
            start = If(mMatchOffset >= 0, mMatchOffset + 1, span.Start)
            If start >= mEditor.Document.ByteCount Then start = 0
        End If
        Dim result As BxFindReplaceResult = New ByteSearcher(mEditor.Document).Find(options, start)
        If result Is Nothing OrElse Not result.Success Then
            mMatchOffset = -1
            lblStatus.Text = "Not found"
            Return False
        End If
        mMatchLength = pattern.Length
        SelectMatch(result.Offset)
        lblStatus.Text = String.Format("Found at {0:X}", result.Offset)
        Return True
    End Function

    Private Sub SelectMatch(offset As Long)
        Dim bpw As Integer = Math.Max(1, mEditor.BytesPerWord)
        mMatchOffset = -1
        mEditor.SelectionManager.Select(offset \ bpw, (mMatchLength + bpw - 1) \ bpw)
        mEditor.ForceCaretVisibility(BxVerticalAlignment.DontCare)
        mMatchOffset = offset
    End Sub

    ''' <summary>Replaces the selected match (found by the last search) and finds the next one.</summary>
    Public Sub Replace()
        If mMatchOffset < 0 AndAlso Not FindNext() Then Return
        ReplaceMatch()
        FindNext()
    End Sub

    ''' <summary>Puts the replacement's bytes in place of the last match; the replacement stays selected.</summary>
    Private Sub ReplaceMatch()
        If mEditor.Readonly Then Return
        Dim replacement As Byte() = PatternBytes(txtReplace.Text)
        Dim offset As Long = mMatchOffset
        If replacement.Length = mMatchLength Then
            mEditor.Document.Write(offset, replacement, 0, replacement.Length)
        Else
            mEditor.Document.Remove(offset, mMatchLength)
            If replacement.Length > 0 Then mEditor.Document.Insert(offset, replacement, 0, replacement.Length)
        End If
        mMatchLength = replacement.Length
        mMatchOffset = offset + Math.Max(0, replacement.Length - 1)
        mEditor.UndoRedoManager.RaiseChanged()
        mEditor.Invalidate()
    End Sub

    ''' <summary>Replaces every match from the start of the document to its end; the number replaced.</summary>
    Public Function ReplaceAll() As Integer
        If mEditor.Readonly Then Return 0
        Dim options = GetOptions()
        options.SearchUp = False
        Dim pattern As Byte() = PatternBytes(options.SearchPattern)
        If pattern.Length = 0 Then Return 0
        Dim replacement As Byte() = PatternBytes(txtReplace.Text)
        Dim count As Integer = 0
        Dim start As Long = 0
        Do While start < mEditor.Document.ByteCount
            Dim result As BxFindReplaceResult = New ByteSearcher(mEditor.Document).Find(options, start)
            ' A match before the start is the search coming round from the document's start again.
            If result Is Nothing OrElse Not result.Success OrElse result.Offset < start Then Exit Do
            mMatchOffset = result.Offset
            mMatchLength = pattern.Length
            ReplaceMatch()
            count += 1
            start = result.Offset + replacement.Length
        Loop
        mMatchOffset = -1
        lblStatus.Text = String.Format("{0} replaced", count)
        Return count
    End Function

End Class
