Imports System.ComponentModel
Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX

''' <summary>
''' A hex editor as a document of an editor window: the editing view with a tool bar above it (the
''' disassembler button, shown with DissassemblerButton), loading and saving its file in the hex
''' file formats, and the IEditor side (file name, modified state, selection, search).
''' </summary>
Public Class BxHexeditorControl
    Inherits BxHexeditor
    Implements IEditor

    Private ReadOnly mToolBar As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
    Private ReadOnly mDisassemblerButton As New ToolStripButton("Disassembler") With {.DisplayStyle = ToolStripItemDisplayStyle.Text, .Visible = False}
    Private mRenderer As Object
    Private mLastModified As Boolean

    ''' <summary>Raised when the disassembler button is clicked.</summary>
    Public Event DisassemblerButtonClicked As EventHandler

    Public Event FileNameChanged As EventHandler Implements IEditor.FileNameChanged
    Public Event IsModifiedChanged As EventHandler Implements IEditor.IsModifiedChanged
    ''' <summary>Raised when the data changed.</summary>
    Public Event DataChanged As EventHandler Implements IEditor.TextChanged
    Public Event CaretMoved As EventHandler Implements IEditor.CaretMoved

    Public Sub New()
        mToolBar.Items.Add(mDisassemblerButton)
        mToolBar.Visible = False
        Controls.Add(mToolBar)
        AddHandler mDisassemblerButton.Click, Sub() RaiseEvent DisassemblerButtonClicked(Me, EventArgs.Empty)
        AddHandler SelectionChanged, Sub() RaiseEvent CaretMoved(Me, EventArgs.Empty)
        AddHandler UndoRedoManager.UndoRedoStackChanged, AddressOf DataEdited
    End Sub

    ''' <summary>Shows the disassembler button (the tool bar is shown while it has a button to show).</summary>
    <DefaultValue(False)>
    Public Property DissassemblerButton As Boolean
        Get
            Return mDisassemblerButton.Visible
        End Get
        Set(value As Boolean)
            mDisassemblerButton.Visible = value
            mToolBar.Visible = value
            Invalidate()
        End Set
    End Property

    ''' <summary>The renderer of the tool bar: a SandBar renderer or a ToolStripRenderer.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Renderer As Object
        Get
            Return mRenderer
        End Get
        Set(value As Object)
            mRenderer = value
            Dim sandBarRenderer = TryCast(value, TD.SandBar.IToolBarRenderer)
            If sandBarRenderer IsNot Nothing Then
                mToolBar.Renderer = sandBarRenderer.ToolStripRenderer
            ElseIf TypeOf value Is ToolStripRenderer Then
                mToolBar.Renderer = DirectCast(value, ToolStripRenderer)
            End If
        End Set
    End Property

    Private Sub DataEdited(sender As Object, e As EventArgs)
        RaiseEvent DataChanged(Me, EventArgs.Empty)
        If IsModified <> mLastModified Then
            mLastModified = IsModified
            RaiseEvent IsModifiedChanged(Me, EventArgs.Empty)
        End If
    End Sub

#Region "Files"

    ''' <summary>Loads a file; its format is found from its content (hex formats) or else binary.</summary>
    Public Sub LoadFile(path As String)
        LoadFile(path, HexFileFormat.Auto)
    End Sub

    Public Sub LoadFile(path As String, format As HexFileFormat)
        Document = New HugeFileDocument(path, format)
        Filename = path
        mLastModified = False
        RaiseEvent FileNameChanged(Me, EventArgs.Empty)
        RaiseEvent IsModifiedChanged(Me, EventArgs.Empty)
    End Sub

    Public Sub Load(filename As String) Implements IEditor.Load
        LoadFile(filename)
    End Sub

    ''' <summary>Saves in the format the file name's extension stands for (binary when it stands for none).</summary>
    Public Sub Save(filename As String) Implements IEditor.Save
        Dim format As HexFileFormat = BxFileFormatDetection.GetFileFormatByExtension(filename)
        If format = HexFileFormat.Unknown OrElse format = HexFileFormat.Auto Then format = HexFileFormat.Binary
        Save(filename, format)
    End Sub

    Public Sub Save(filename As String, format As HexFileFormat) Implements IEditor.Save
        Document.SaveAs(filename, format)
        Dim renamed As Boolean = Not String.Equals(Me.Filename, filename, StringComparison.Ordinal)
        Me.Filename = filename
        mLastModified = False
        If renamed Then RaiseEvent FileNameChanged(Me, EventArgs.Empty)
        RaiseEvent IsModifiedChanged(Me, EventArgs.Empty)
    End Sub

    Private ReadOnly Property ObservedFileName As String Implements IObservedItem.FileName
        Get
            Return Filename
        End Get
    End Property

    Public Sub Reload() Implements IObservedItem.Reload
        If Not String.IsNullOrEmpty(Filename) Then LoadFile(Filename)
    End Sub

    ''' <summary>The editor itself (the editing view of this control).</summary>
    <Browsable(False)>
    Public ReadOnly Property Editor As BxHexeditor
        Get
            Return Me
        End Get
    End Property

#End Region

#Region "IEditor"

    Public Sub SelectText(offset As Long, length As Long) Implements IEditor.SelectText
        Dim bpw As Integer = Math.Max(1, BytesPerWord)
        SelectionManager.Select(offset \ bpw, (length + bpw - 1) \ bpw)
        ForceCaretVisibility(BxVerticalAlignment.DontCare)
    End Sub

    ''' <summary>The selected bytes as hex text; setting it puts the bytes of a hex text in place of the selection.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectedText As String Implements IEditor.SelectedText
        Get
            Return SelectionManager.SelectedHexText(" ")
        End Get
        Set(value As String)
            PasteBytes(Formating.GetByteArrayFromHexString(If(value, "")))
        End Set
    End Property

    ''' <summary>The whole data as hex text.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property DataText As String Implements IEditor.Text
        Get
            Dim bytes(CInt(Math.Min(CLng(Integer.MaxValue), Document.ByteCount)) - 1) As Byte
            Document.Read(0, bytes, bytes.Length)
            Return BitConverter.ToString(bytes).Replace("-", " ")
        End Get
        Set(value As String)
            Dim bytes As Byte() = Formating.GetByteArrayFromHexString(If(value, ""))
            Dim document As New BxBinaryDocument()
            If bytes IsNot Nothing AndAlso bytes.Length > 0 Then document.Insert(bytes, 0, bytes.Length)
            Me.Document = New HugeFileDocument(document)
        End Set
    End Property

    Private Property EditorReadonly As Boolean Implements IEditor.Readonly
        Get
            Return [Readonly]
        End Get
        Set(value As Boolean)
            [Readonly] = value
        End Set
    End Property

    Private ReadOnly Property EditorIsModified As Boolean Implements IEditor.IsModified
        Get
            Return IsModified
        End Get
    End Property

    ''' <summary>The caret's line.</summary>
    Public ReadOnly Property Line As Long Implements IEditor.Line
        Get
            Return (CaretWord + LineIndent) \ Math.Max(1, WordsPerLine)
        End Get
    End Property

    ''' <summary>The caret's word in its line.</summary>
    Public ReadOnly Property Column As Long Implements IEditor.Column
        Get
            Return (CaretWord + LineIndent) Mod Math.Max(1, WordsPerLine)
        End Get
    End Property

    ''' <summary>The caret's byte offset.</summary>
    Public ReadOnly Property Offset As Long Implements IEditor.Offset
        Get
            Return CaretWord * BytesPerWord
        End Get
    End Property

    Public ReadOnly Property SearchInterface As ISupportTextSearch Implements IEditor.SearchInterface
        Get
            Return New ByteSearcher(Document)
        End Get
    End Property

#End Region

End Class
