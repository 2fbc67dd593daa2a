Imports System.ComponentModel
Imports System.IO
Imports Bridalio.Shared

''' <summary>
''' Editor for rich text documents: a formatting bar (bold, italic, underline, alignment, bullets)
''' over a rich text box. It is an IEditor, so the IDE opens, saves, searches and replaces in it
''' like in its other editors. Renderer takes the tool bar renderer of the IDE's menus.
''' </summary>
Public Class BxRichtexteditor
    Inherits UserControl
    Implements IEditor

    Public Event FileNameChanged As EventHandler Implements IEditor.FileNameChanged
    Public Event IsModifiedChanged As EventHandler Implements IEditor.IsModifiedChanged
    Public Event EditorTextChanged As EventHandler Implements IEditor.TextChanged
    Public Event CaretMoved As EventHandler Implements IEditor.CaretMoved

    Private WithEvents myTextbox As RichTextBox
    Private ReadOnly myToolbar As ToolStrip
    Private WithEvents myBold As ToolStripButton
    Private WithEvents myItalic As ToolStripButton
    Private WithEvents myUnderline As ToolStripButton
    Private WithEvents myAlignLeft As ToolStripButton
    Private WithEvents myAlignCenter As ToolStripButton
    Private WithEvents myAlignRight As ToolStripButton
    Private WithEvents myBullets As ToolStripButton
    Private myFileName As String = ""
    Private myIsModified As Boolean
    Private myLoading As Boolean
    Private ReadOnly mySearch As RichTextSearch

    Public Sub New()
        MyBase.New()
        myTextbox = New RichTextBox() With {.Dock = DockStyle.Fill, .BorderStyle = BorderStyle.None, .HideSelection = False, .AcceptsTab = True}
        myToolbar = New ToolStrip() With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
        myBold = New ToolStripButton("B") With {.Font = New Font(Font, FontStyle.Bold), .ToolTipText = "Bold"}
        myItalic = New ToolStripButton("I") With {.Font = New Font(Font, FontStyle.Italic), .ToolTipText = "Italic"}
        myUnderline = New ToolStripButton("U") With {.Font = New Font(Font, FontStyle.Underline), .ToolTipText = "Underline"}
        myAlignLeft = New ToolStripButton("Left")
        myAlignCenter = New ToolStripButton("Center")
        myAlignRight = New ToolStripButton("Right")
        myBullets = New ToolStripButton("Bullets")
        myToolbar.Items.AddRange(New ToolStripItem() {myBold, myItalic, myUnderline, New ToolStripSeparator(), myAlignLeft, myAlignCenter, myAlignRight, New ToolStripSeparator(), myBullets})
        Controls.Add(myTextbox)
        Controls.Add(myToolbar)
        mySearch = New RichTextSearch(myTextbox)
    End Sub

    ''' <summary>Renderer of the formatting bar; a ToolStripRenderer is taken, anything else ignored.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Renderer As Object
        Get
            Return myToolbar.Renderer
        End Get
        Set(value As Object)
            Dim r = TryCast(value, ToolStripRenderer)
            If r IsNot Nothing Then myToolbar.Renderer = r
        End Set
    End Property

#Region "Files"
    ''' <summary>Loads a rich text file; a file that is no rich text raises ArgumentException.</summary>
    Public Sub LoadFile(path As String)
        LoadFile(path, RichTextBoxStreamType.RichText)
    End Sub

    Public Sub LoadFile(path As String, fileType As RichTextBoxStreamType)
        myLoading = True
        Try
            myTextbox.LoadFile(path, fileType)
        Finally
            myLoading = False
        End Try
        SetFileName(path)
        SetModified(False)
    End Sub

    ''' <summary>IEditor.Load: rich text, or plain text for a file that is none.</summary>
    Public Sub LoadDocument(filename As String) Implements IEditor.Load
        Try
            LoadFile(filename)
        Catch ex As ArgumentException
            LoadFile(filename, RichTextBoxStreamType.PlainText)
        End Try
    End Sub

    ''' <summary>Saves as rich text, or as plain text for a file that is not named *.rtf.</summary>
    Public Sub Save(filename As String) Implements IEditor.Save
        Dim type = If(String.Equals(Path.GetExtension(filename), ".rtf", StringComparison.OrdinalIgnoreCase), RichTextBoxStreamType.RichText, RichTextBoxStreamType.PlainText)
        myTextbox.SaveFile(filename, type)
        SetFileName(filename)
        SetModified(False)
    End Sub

    Public Sub Save(filename As String, format As HexFileFormat) Implements IEditor.Save
        Save(filename)
    End Sub

    Public ReadOnly Property FileName As String Implements IObservedItem.FileName
        Get
            Return myFileName
        End Get
    End Property

    ''' <summary>Loads the file again from disk (changes made here are lost).</summary>
    Public Sub Reload() Implements IObservedItem.Reload
        If File.Exists(myFileName) Then LoadDocument(myFileName)
    End Sub

    Private Sub SetFileName(value As String)
        If value <> myFileName Then
            myFileName = value
            RaiseEvent FileNameChanged(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub SetModified(value As Boolean)
        If value <> myIsModified Then
            myIsModified = value
            RaiseEvent IsModifiedChanged(Me, EventArgs.Empty)
        End If
    End Sub
#End Region

#Region "Text and caret"
    <Browsable(False)>
    Public Overrides Property Text As String Implements IEditor.Text
        Get
            Return myTextbox.Text
        End Get
        Set(value As String)
            myTextbox.Text = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectedText As String Implements IEditor.SelectedText
        Get
            Return myTextbox.SelectedText
        End Get
        Set(value As String)
            myTextbox.SelectedText = value
        End Set
    End Property

    Public Property [Readonly] As Boolean Implements IEditor.Readonly
        Get
            Return myTextbox.ReadOnly
        End Get
        Set(value As Boolean)
            myTextbox.ReadOnly = value
            myToolbar.Enabled = Not value
        End Set
    End Property

    Public ReadOnly Property IsModified As Boolean Implements IEditor.IsModified
        Get
            Return myIsModified
        End Get
    End Property

    ''' <summary>Line of the caret, counted from 1.</summary>
    Public ReadOnly Property Line As Long Implements IEditor.Line
        Get
            Return myTextbox.GetLineFromCharIndex(myTextbox.SelectionStart) + 1
        End Get
    End Property

    ''' <summary>Column of the caret, counted from 1.</summary>
    Public ReadOnly Property Column As Long Implements IEditor.Column
        Get
            Dim lineIndex = myTextbox.GetLineFromCharIndex(myTextbox.SelectionStart)
            Return myTextbox.SelectionStart - myTextbox.GetFirstCharIndexFromLine(lineIndex) + 1
        End Get
    End Property

    Public ReadOnly Property Offset As Long Implements IEditor.Offset
        Get
            Return myTextbox.SelectionStart
        End Get
    End Property

    Public ReadOnly Property SearchInterface As ISupportTextSearch Implements IEditor.SearchInterface
        Get
            Return mySearch
        End Get
    End Property

    Public Sub SelectText(offset As Long, length As Long) Implements IEditor.SelectText
        myTextbox.Select(CInt(offset), CInt(length))
        myTextbox.ScrollToCaret()
    End Sub

    Private Sub myTextbox_TextChanged(sender As Object, e As EventArgs) Handles myTextbox.TextChanged
        If Not myLoading Then SetModified(True)
        RaiseEvent EditorTextChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub myTextbox_SelectionChanged(sender As Object, e As EventArgs) Handles myTextbox.SelectionChanged
        Dim f = myTextbox.SelectionFont
        If f IsNot Nothing Then
            myBold.Checked = f.Bold
            myItalic.Checked = f.Italic
            myUnderline.Checked = f.Underline
        End If
        myAlignLeft.Checked = myTextbox.SelectionAlignment = HorizontalAlignment.Left
        myAlignCenter.Checked = myTextbox.SelectionAlignment = HorizontalAlignment.Center
        myAlignRight.Checked = myTextbox.SelectionAlignment = HorizontalAlignment.Right
        myBullets.Checked = myTextbox.SelectionBullet
        RaiseEvent CaretMoved(Me, EventArgs.Empty)
    End Sub
#End Region

#Region "Formatting"
    Private Sub ToggleStyle(style As FontStyle)
        Dim f = If(myTextbox.SelectionFont, myTextbox.Font)
        myTextbox.SelectionFont = New Font(f, f.Style Xor style)
        myTextbox.Focus()
    End Sub

    Private Sub myBold_Click(sender As Object, e As EventArgs) Handles myBold.Click
        ToggleStyle(FontStyle.Bold)
    End Sub

    Private Sub myItalic_Click(sender As Object, e As EventArgs) Handles myItalic.Click
        ToggleStyle(FontStyle.Italic)
    End Sub

    Private Sub myUnderline_Click(sender As Object, e As EventArgs) Handles myUnderline.Click
        ToggleStyle(FontStyle.Underline)
    End Sub

    Private Sub Align_Click(sender As Object, e As EventArgs) Handles myAlignLeft.Click, myAlignCenter.Click, myAlignRight.Click
        If sender Is myAlignCenter Then
            myTextbox.SelectionAlignment = HorizontalAlignment.Center
        ElseIf sender Is myAlignRight Then
            myTextbox.SelectionAlignment = HorizontalAlignment.Right
        Else
            myTextbox.SelectionAlignment = HorizontalAlignment.Left
        End If
        myTextbox.Focus()
    End Sub

    Private Sub myBullets_Click(sender As Object, e As EventArgs) Handles myBullets.Click
        myTextbox.SelectionBullet = Not myTextbox.SelectionBullet
        myTextbox.Focus()
    End Sub
#End Region

    ''' <summary>
    ''' Find and replace in the rich text box, with the matching rules of BxTextSearcher. Searching
    ''' starts behind the selection (before it when searching up); replacing works on the box's
    ''' selection, so the formatting around it stays.
    ''' </summary>
    Private Class RichTextSearch
        Implements ISupportTextSearch

        Private ReadOnly myBox As RichTextBox

        Public Sub New(box As RichTextBox)
            myBox = box
        End Sub

        Private Function Searcher() As BxTextSearcher
            Return New BxTextSearcher() With {.Text = myBox.Text}
        End Function

        Public Function Find(options As BxFindReplaceOptions) As BxFindReplaceResult Implements ISupportTextSearch.Find
            Dim start As Long = If(options.SearchUp, myBox.SelectionStart, myBox.SelectionStart + myBox.SelectionLength)
            Return Find(options, start)
        End Function

        Public Function Find(options As BxFindReplaceOptions, startOffset As Long) As BxFindReplaceResult Implements ISupportTextSearch.Find
            Return Searcher().Find(options, startOffset)
        End Function

        Public Function Replace(options As BxFindReplaceOptions, offset As Long) As BxFindReplaceResult Implements ISupportTextSearch.Replace
            Dim result = Searcher().Replace(options, offset)
            If result IsNot Nothing AndAlso result.Success Then
                myBox.Select(CInt(result.Offset), result.Text.Length)
                myBox.SelectedText = result.ReplaceText
            End If
            Return result
        End Function

        Private Function ReplaceAtInteger(options As BxFindReplaceOptions, offset As Integer) As BxFindReplaceResult Implements ISupportTextSearch.Replace
            Return Replace(options, CLng(offset))
        End Function

        Public Function ReplaceAll(options As BxFindReplaceOptions) As Integer Implements ISupportTextSearch.ReplaceAll
            Dim regex = BxTextSearcher.GetRegEx(options)
            Dim replacePattern = BxTextSearcher.GetRegExReplacePattern(options)
            Dim matches = regex.Matches(myBox.Text)
            ' From the last match to the first, so the offsets of the others stay valid.
            Dim list As New List(Of System.Text.RegularExpressions.Match)
            For Each m As System.Text.RegularExpressions.Match In matches
                list.Add(m)
            Next
            list.Sort(Function(a, b) b.Index.CompareTo(a.Index))
            For Each m In list
                myBox.Select(m.Index, m.Length)
                myBox.SelectedText = m.Result(replacePattern)
            Next
            Return list.Count
        End Function

        Public Function ReplaceNext(options As BxFindReplaceOptions) As BxFindReplaceResult Implements ISupportTextSearch.ReplaceNext
            Dim found = Find(options)
            If Not found.Success Then Return found
            Return Replace(options, found.Offset)
        End Function
    End Class
End Class
