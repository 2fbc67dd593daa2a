' Minimal form of the hex editor (issue 14 completes it): a control over a HugeFileDocument with the
' selection, undo/redo, view settings and events the hex data control uses. It keeps its state
' but does not draw the data yet.
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes

''' <summary>The hex editing view of a BxHexDataDocument.</summary>
Public Class BxHexeditor
    Inherits UserControl

    Private mDocument As HugeFileDocument
    Private mReadonly As Boolean
    Private mTopLine As Long
    Private mLeftEditorType As UIViewType
    Private mRightEditorType As UIViewType
    Private mUpdateDepth As Integer

    Public Event ReadonlyChanged As EventHandler
    Public Event SelectionChanged As EventHandler
    Public Event TopLineChanged As EventHandler
    Public Event EditorTypeChanged As EventHandler

    Public Sub New()
        SelectionManager = New BxHexSelectionManager(Me)
        UndoRedoManager = New BxHexUndoRedoManager(Me)
        Document = New HugeFileDocument()
    End Sub

    ''' <summary>The document the editor shows; it knows the editor for its word length.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Document As HugeFileDocument
        Get
            Return mDocument
        End Get
        Set(value As HugeFileDocument)
            mDocument = value
            If mDocument IsNot Nothing Then mDocument.Hexeditor = Me
            SelectionManager.Select(0, 0)
            UndoRedoManager.RaiseChanged()
        End Set
    End Property

    Public ReadOnly Property SelectionManager As BxHexSelectionManager
    Public ReadOnly Property UndoRedoManager As BxHexUndoRedoManager

    Public Property Filename As String

    Public Property BytesPerWord As Integer = 1
    Public Property ByteOrder As BxByteOrder = BxByteOrder.LittleEndian
    Public Property WordsPerLine As Integer = 16
    Public Property ShowOffsetInsteadOfAddresses As Boolean
    ''' <summary>The offset of the first byte of the first word (words need not start at offset 0).</summary>
    Public Property OffsetToFirstOffsetOfWord As Integer
    Public Property LineIndent As Integer

    Public Property LeftEditorType As UIViewType
        Get
            Return mLeftEditorType
        End Get
        Set(value As UIViewType)
            mLeftEditorType = value
            RaiseEvent EditorTypeChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Public Property RightEditorType As UIViewType
        Get
            Return mRightEditorType
        End Get
        Set(value As UIViewType)
            mRightEditorType = value
            RaiseEvent EditorTypeChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Public Property [Readonly] As Boolean
        Get
            Return mReadonly
        End Get
        Set(value As Boolean)
            If value = mReadonly Then Return
            mReadonly = value
            RaiseEvent ReadonlyChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>The first line shown.</summary>
    Public Property TopLine As Long
        Get
            Return mTopLine
        End Get
        Set(value As Long)
            If value = mTopLine Then Return
            mTopLine = Math.Max(0, value)
            RaiseEvent TopLineChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Public ReadOnly Property IsModified As Boolean
        Get
            Return mDocument IsNot Nothing AndAlso mDocument.IsModified
        End Get
    End Property

    Public ReadOnly Property IsUpdateing As Boolean
        Get
            Return mUpdateDepth > 0
        End Get
    End Property

    Public Sub BeginUpdate()
        mUpdateDepth += 1
    End Sub

    Public Sub EndUpdate()
        mUpdateDepth = Math.Max(0, mUpdateDepth - 1)
        If mUpdateDepth = 0 Then Invalidate()
    End Sub

    Public ReadOnly Property CanCopy As Boolean
        Get
            Return SelectionManager.SelectionLengthOffsetBased > 0
        End Get
    End Property

    Public ReadOnly Property CanCut As Boolean
        Get
            Return CanCopy AndAlso Not mReadonly
        End Get
    End Property

    Public ReadOnly Property CanDelete As Boolean
        Get
            Return CanCut
        End Get
    End Property

    Public ReadOnly Property CanPaste As Boolean
        Get
            Return Not mReadonly AndAlso Clipboard.ContainsText()
        End Get
    End Property

    Friend Sub RaiseSelectionChanged()
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Scrolls so that the caret (the selection start) is shown at the given place.</summary>
    Public Sub ForceCaretVisibility(alignment As BxVerticalAlignment)
        TopLine = SelectionManager.SelectionStart \ Math.Max(1, WordsPerLine)
    End Sub

    ''' <summary>Moves the caret to the first word that is not FF.</summary>
    Public Sub SetCaretToFirstNotFFPos()
        Dim pos As Long = FindNotFF(0, True)
        If pos >= 0 Then SelectionManager.Select(pos \ BytesPerWord, 0)
    End Sub

    ''' <summary>Moves the caret to the next word after it that is not FF.</summary>
    Public Sub SetCaretToNextNotFFPos()
        Dim pos As Long = FindNotFF((SelectionManager.SelectionStart + 1) * BytesPerWord, True)
        If pos >= 0 Then SelectionManager.Select(pos \ BytesPerWord, 0)
    End Sub

    ''' <summary>Moves the caret to the last word that is not FF.</summary>
    Public Sub SetCaretToLastNotFFPos()
        Dim pos As Long = FindNotFF(mDocument.ByteCount - 1, False)
        If pos >= 0 Then SelectionManager.Select(pos \ BytesPerWord, 0)
    End Sub

    Private Function FindNotFF(start As Long, forward As Boolean) As Long
        Dim one(0) As Byte
        Dim i As Long = start
        Do While i >= 0 AndAlso i < mDocument.ByteCount
            mDocument.Read(i, one, 1)
            If one(0) <> &HFF Then Return i
            i += If(forward, 1, -1)
        Loop
        Return -1
    End Function

    ''' <summary>Copies the selected bytes as hex text, 16 bytes a line.</summary>
    Public Sub CopyFormated()
        Dim count As Long = SelectionManager.SelectionLengthOffsetBased
        If count <= 0 Then Return
        Dim sb As New System.Text.StringBuilder
        For i As Long = 0 To count - 1
            sb.Append(SelectionManager.SelectedBytes(i).ToString("X2"))
            sb.Append(If((i + 1) Mod 16 = 0, System.Environment.NewLine, " "))
        Next
        Clipboard.SetText(sb.ToString().TrimEnd())
    End Sub

    Public Sub Print(showDialog As Boolean, title As String)
    End Sub

    Public Sub ChangeLineIndent(increase As Boolean)
        LineIndent = Math.Max(0, LineIndent + If(increase, 1, -1))
    End Sub

    Public Sub IncreaseWidth()
        WordsPerLine += 1
    End Sub

    Public Sub DecreaseWidth()
        WordsPerLine = Math.Max(1, WordsPerLine - 1)
    End Sub

    ''' <summary>The zoom of the editor's font.</summary>
    Public ReadOnly Property Zoom As New BxHexZoom(Me)

End Class

''' <summary>Zooms a hex editor by changing its font size.</summary>
Public Class BxHexZoom

    Private ReadOnly mEditor As BxHexeditor

    Friend Sub New(editor As BxHexeditor)
        mEditor = editor
    End Sub

    Public Sub ZoomIn()
        mEditor.Font = New Font(mEditor.Font.FontFamily, Math.Min(72.0F, mEditor.Font.Size + 1.0F))
    End Sub

    Public Sub ZoomOut()
        mEditor.Font = New Font(mEditor.Font.FontFamily, Math.Max(4.0F, mEditor.Font.Size - 1.0F))
    End Sub

End Class

''' <summary>The selection of a hex editor, in words (SelectionStart, SelectionLength) and in bytes.</summary>
Public Class BxHexSelectionManager

    Private ReadOnly mEditor As BxHexeditor
    Private mStart As Long
    Private mLength As Long

    Friend Sub New(editor As BxHexeditor)
        mEditor = editor
    End Sub

    Public ReadOnly Property SelectionStart As Long
        Get
            Return mStart
        End Get
    End Property

    ''' <summary>The selected words; negative for a selection made backwards.</summary>
    Public ReadOnly Property SelectionLength As Long
        Get
            Return mLength
        End Get
    End Property

    Public Sub [Select](start As Long, length As Long)
        mStart = Math.Max(0, start)
        mLength = length
        mEditor.RaiseSelectionChanged()
    End Sub

    Private ReadOnly Property FirstByte As Long
        Get
            Dim first As Long = If(mLength < 0, mStart + mLength, mStart)
            Return Math.Max(0, first) * Math.Max(1, mEditor.BytesPerWord)
        End Get
    End Property

    Public ReadOnly Property SelectionLengthOffsetBased As Long
        Get
            Return Math.Abs(mLength) * Math.Max(1, mEditor.BytesPerWord)
        End Get
    End Property

    Public ReadOnly Property SelectedSpanOffsetBased As BxHexSelectionSpan
        Get
            Return New BxHexSelectionSpan(FirstByte, SelectionLengthOffsetBased)
        End Get
    End Property

    ''' <summary>Byte index of the selection (0 is its first byte).</summary>
    Public ReadOnly Property SelectedBytes(index As Long) As Byte
        Get
            Dim one(0) As Byte
            mEditor.Document.Read(FirstByte + index, one, 1)
            Return one(0)
        End Get
    End Property

End Class

''' <summary>A byte range of a selection.</summary>
Public Class BxHexSelectionSpan
    Public Sub New(start As Long, length As Long)
        Me.Start = start
        Me.Length = length
    End Sub
    Public ReadOnly Property Start As Long
    Public ReadOnly Property Length As Long
    Public ReadOnly Property AbsLength As Long
        Get
            Return Math.Abs(Length)
        End Get
    End Property
End Class

''' <summary>Undo and redo of a hex editor, over its document's history.</summary>
Public Class BxHexUndoRedoManager

    Private ReadOnly mEditor As BxHexeditor

    Public Event UndoRedoStackChanged As EventHandler

    Friend Sub New(editor As BxHexeditor)
        mEditor = editor
    End Sub

    Public Function CanUndo() As Boolean
        Return mEditor.Document IsNot Nothing AndAlso mEditor.Document.CanUndo
    End Function

    Public Function CanRedo() As Boolean
        Return mEditor.Document IsNot Nothing AndAlso mEditor.Document.CanRedo
    End Function

    Public Sub Undo()
        If CanUndo() Then mEditor.Document.Undo()
        RaiseChanged()
    End Sub

    Public Sub Redo()
        If CanRedo() Then mEditor.Document.Redo()
        RaiseChanged()
    End Sub

    Friend Sub RaiseChanged()
        RaiseEvent UndoRedoStackChanged(Me, EventArgs.Empty)
    End Sub

End Class
