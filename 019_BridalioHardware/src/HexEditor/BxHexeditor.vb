Imports System.ComponentModel
Imports System.Drawing.Printing
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes

''' <summary>
''' The hex editing view of a HugeFileDocument. Each line shows its address, then the words of the
''' line twice: in the left column and in the right column, each in its own view type (hex,
''' decimal, text, bits, bars, delta). A word is BytesPerWord bytes read in ByteOrder. The caret
''' sits on a word and a place inside it (a hex digit, a bit, a character); typing there overwrites
''' the data (in insert mode a new word is inserted first). Every edit goes through the document,
''' so undo and redo follow it.
''' </summary>
Public Class BxHexeditor
    Inherits UserControl
    Implements ISupportsEdit

    Private Const AddressDigits As Integer = 8
    Private Const ColumnGap As Integer = 2

    Private mDocument As HugeFileDocument
    Private mOriginalDocument As HugeFileDocument
    Private mReadonly As Boolean
    Private mTopLine As Long
    Private mLeftEditorType As UIViewType = UIViewType.ByteEdit
    Private mRightEditorType As UIViewType = UIViewType.TextByte
    Private mUpdateDepth As Integer
    Private mBytesPerWord As Integer = 1
    Private mByteOrder As BxByteOrder = BxByteOrder.LittleEndian
    Private mWordsPerLine As Integer = 16
    Private mShowOffsetInsteadOfAddresses As Boolean
    Private mLineIndent As Integer

    ''' <summary>0: the left column has the caret, 1: the right one.</summary>
    Private mActiveColumn As Integer
    ''' <summary>The place of the caret inside its word's cell (a digit, bit or character).</summary>
    Private mCaretPlace As Integer
    ''' <summary>Digits typed into a decimal cell, written when the cell is left or full.</summary>
    Private mPendingDecimal As String = ""
    Private mInsertMode As Boolean
    Private mMouseAnchor As Long = -1
    Private ReadOnly mVScroll As New VScrollBar With {.Dock = DockStyle.Right}
    Private mSettingScrollbar As Boolean

    Public Event ReadonlyChanged As EventHandler
    Public Event SelectionChanged As EventHandler
    Public Event TopLineChanged As EventHandler
    Public Event EditorTypeChanged As EventHandler

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.Selectable, True)
        Font = New Font(FontFamily.GenericMonospace, 9.0F)
        BackColor = SystemColors.Window
        ForeColor = SystemColors.WindowText
        Controls.Add(mVScroll)
        AddHandler mVScroll.ValueChanged, AddressOf ScrollbarValueChanged
        SelectionManager = New BxHexSelectionManager(Me)
        UndoRedoManager = New BxHexUndoRedoManager(Me)
        Document = New HugeFileDocument()
    End Sub

#Region "Document and settings"

    ''' <summary>The document the editor shows; it knows the editor for its word length.</summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Document As HugeFileDocument
        Get
            Return mDocument
        End Get
        Set(value As HugeFileDocument)
            mDocument = value
            If mDocument IsNot Nothing Then mDocument.Hexeditor = Me
            mPendingDecimal = ""
            mCaretPlace = 0
            mTopLine = 0
            SelectionManager.Select(0, 0)
            UndoRedoManager.RaiseChanged()
            UpdateScrollbar()
            Invalidate()
        End Set
    End Property

    ''' <summary>The values the data had when it was opened; the delta views and original-value views compare with them.</summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property OriginalDocument As HugeFileDocument
        Get
            Return mOriginalDocument
        End Get
        Set(value As HugeFileDocument)
            mOriginalDocument = value
            Invalidate()
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property SelectionManager As BxHexSelectionManager
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property UndoRedoManager As BxHexUndoRedoManager

    Public Property Filename As String

    ''' <summary>The bytes of one word (1 to 8). The selection keeps its first byte.</summary>
    Public Property BytesPerWord As Integer
        Get
            Return mBytesPerWord
        End Get
        Set(value As Integer)
            value = Math.Max(1, Math.Min(8, value))
            If value = mBytesPerWord Then Return
            Dim firstByte As Long = SelectionManager.SelectionStart * mBytesPerWord
            Dim lengthBytes As Long = SelectionManager.SelectionLength * mBytesPerWord
            mBytesPerWord = value
            mCaretPlace = 0
            mPendingDecimal = ""
            SelectionManager.Select(firstByte \ value, lengthBytes \ value)
            UpdateScrollbar()
            Invalidate()
        End Set
    End Property

    Public Property ByteOrder As BxByteOrder
        Get
            Return mByteOrder
        End Get
        Set(value As BxByteOrder)
            If value = mByteOrder Then Return
            mByteOrder = value
            Invalidate()
        End Set
    End Property

    Public Property WordsPerLine As Integer
        Get
            Return mWordsPerLine
        End Get
        Set(value As Integer)
            value = Math.Max(1, Math.Min(256, value))
            If value = mWordsPerLine Then Return
            mWordsPerLine = value
            mLineIndent = Math.Min(mLineIndent, mWordsPerLine - 1)
            UpdateScrollbar()
            Invalidate()
        End Set
    End Property

    ''' <summary>True: each line starts with its byte offset; False: with the address of its first word.</summary>
    Public Property ShowOffsetInsteadOfAddresses As Boolean
        Get
            Return mShowOffsetInsteadOfAddresses
        End Get
        Set(value As Boolean)
            mShowOffsetInsteadOfAddresses = value
            Invalidate()
        End Set
    End Property

    ''' <summary>The empty cells before the first word: the lines start that many words earlier.</summary>
    Public Property LineIndent As Integer
        Get
            Return mLineIndent
        End Get
        Set(value As Integer)
            mLineIndent = Math.Max(0, Math.Min(mWordsPerLine - 1, value))
            UpdateScrollbar()
            Invalidate()
        End Set
    End Property

    Public Property LeftEditorType As UIViewType
        Get
            Return mLeftEditorType
        End Get
        Set(value As UIViewType)
            mLeftEditorType = value
            mCaretPlace = 0
            Invalidate()
            RaiseEvent EditorTypeChanged(Me, EventArgs.Empty)
        End Set
    End Property

    Public Property RightEditorType As UIViewType
        Get
            Return mRightEditorType
        End Get
        Set(value As UIViewType)
            mRightEditorType = value
            mCaretPlace = 0
            Invalidate()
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

    ''' <summary>True: typing inserts a new word at the caret before writing into it.</summary>
    Public Property InsertMode As Boolean
        Get
            Return mInsertMode
        End Get
        Set(value As Boolean)
            mInsertMode = value
            Invalidate()
        End Set
    End Property

    ''' <summary>The first line shown.</summary>
    Public Property TopLine As Long
        Get
            Return mTopLine
        End Get
        Set(value As Long)
            value = Math.Max(0, Math.Min(value, LineCount - 1))
            If value = mTopLine Then Return
            mTopLine = value
            UpdateScrollbar()
            Invalidate()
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

    ''' <summary>The zoom of the editor's font.</summary>
    Public ReadOnly Property Zoom As New BxHexZoom(Me)

    Protected Overrides Sub OnFontChanged(e As EventArgs)
        MyBase.OnFontChanged(e)
        UpdateScrollbar()
        Invalidate()
    End Sub

#End Region

#Region "Words and their texts"

    ''' <summary>The first byte of the word that holds offset.</summary>
    Public Function OffsetToFirstOffsetOfWord(offset As Long) As Long
        Return offset - (offset Mod mBytesPerWord)
    End Function

    Private ReadOnly Property WordCount As Long
        Get
            Return If(mDocument Is Nothing, 0, mDocument.WordCount)
        End Get
    End Property

    ''' <summary>The bytes of a word as they are stored; fewer at the end of the document.</summary>
    Public Function GetWordBytes(word As Long) As Byte()
        Return ReadWordBytes(mDocument, word)
    End Function

    Private Function ReadWordBytes(doc As HugeFileDocument, word As Long) As Byte()
        If doc Is Nothing OrElse word < 0 Then Return New Byte() {}
        Dim buffer(mBytesPerWord - 1) As Byte
        Dim count As Integer = doc.Read(word * mBytesPerWord, buffer, mBytesPerWord)
        If count < buffer.Length Then ReDim Preserve buffer(Math.Max(0, count) - 1)
        Return buffer
    End Function

    ''' <summary>The value of a word: its bytes in the editor's byte order.</summary>
    Public Function GetWordValue(word As Long) As ULong
        Return ValueOf(GetWordBytes(word))
    End Function

    Private Function ValueOf(bytes As Byte()) As ULong
        Dim value As ULong = 0
        For i As Integer = 0 To bytes.Length - 1
            ' The place of stored byte i counted from the least significant byte.
            Dim significance As Integer = If(mByteOrder = BxByteOrder.BigEndian, bytes.Length - 1 - i, i)
            value = value Or (CULng(bytes(i)) << (8 * significance))
        Next
        Return value
    End Function

    ''' <summary>The stored index of the byte of the given significance (0 = least significant).</summary>
    Private Function StorageIndexOfSignificance(significance As Integer) As Integer
        Return If(mByteOrder = BxByteOrder.BigEndian, mBytesPerWord - 1 - significance, significance)
    End Function

    Private ReadOnly Property MaxWordValue As ULong
        Get
            Return If(mBytesPerWord >= 8, ULong.MaxValue, (1UL << (8 * mBytesPerWord)) - 1UL)
        End Get
    End Property

    ''' <summary>The characters of a word's cell in a view type.</summary>
    Private Function CellChars(viewType As UIViewType) As Integer
        Select Case viewType
            Case UIViewType.DecimalEdit
                Return MaxWordValue.ToString(Globalization.CultureInfo.InvariantCulture).Length
            Case UIViewType.TextByte, UIViewType.TextWord
                Return mBytesPerWord
            Case UIViewType.Bit
                Return 8 * mBytesPerWord
            Case UIViewType.Bars
                Return 2 * mBytesPerWord + 2
            Case UIViewType.Delta
                Return MaxWordValue.ToString(Globalization.CultureInfo.InvariantCulture).Length + 1
            Case UIViewType.Procent
                Return 8
            Case Else
                Return 2 * mBytesPerWord
        End Select
    End Function

    ''' <summary>Text columns run on without a gap between the words.</summary>
    Private Shared Function CellGap(viewType As UIViewType) As Integer
        Return If(viewType = UIViewType.TextByte OrElse viewType = UIViewType.TextWord, 0, 1)
    End Function

    Private Shared Function PrintableChar(b As Byte) As Char
        Return If(b >= &H20 AndAlso b < &H7F, ChrW(b), "."c)
    End Function

    ''' <summary>
    ''' How a word is shown in a view type: hex digits and decimal numbers of its value, its bytes
    ''' as characters (TextByte in stored order, TextWord most significant first), its bits, or
    ''' its difference from the original value. A word beyond the end gives an empty text.
    ''' </summary>
    Public Function GetWordString(word As Long, viewType As UIViewType) As String
        Dim bytes As Byte() = GetWordBytes(word)
        If bytes.Length = 0 Then Return ""
        Dim value As ULong = ValueOf(bytes)
        Dim inv = Globalization.CultureInfo.InvariantCulture
        Select Case viewType
            Case UIViewType.DecimalEdit
                Return value.ToString(inv).PadLeft(CellChars(viewType))
            Case UIViewType.TextByte
                Dim sb As New System.Text.StringBuilder
                For Each b In bytes
                    sb.Append(PrintableChar(b))
                Next
                Return sb.ToString()
            Case UIViewType.TextWord
                Dim sb As New System.Text.StringBuilder
                For significance As Integer = bytes.Length - 1 To 0 Step -1
                    Dim index As Integer = If(mByteOrder = BxByteOrder.BigEndian, bytes.Length - 1 - significance, significance)
                    sb.Append(PrintableChar(bytes(index)))
                Next
                Return sb.ToString()
            Case UIViewType.Bit
                Dim bits As New System.Text.StringBuilder
                For bit As Integer = 8 * bytes.Length - 1 To 0 Step -1
                    bits.Append(If(((value >> bit) And 1UL) = 1UL, "1"c, "0"c))
                Next
                Return bits.ToString()
            Case UIViewType.Delta, UIViewType.Procent
                Dim original As Byte() = ReadWordBytes(mOriginalDocument, word)
                Dim originalValue As Decimal = If(original.Length = 0, CDec(value), CDec(ValueOf(original)))
                Dim delta As Decimal = CDec(value) - originalValue
                If viewType = UIViewType.Delta Then
                    Return (If(delta > 0, "+", "") & delta.ToString(inv)).PadLeft(CellChars(viewType))
                End If
                Dim percent As Decimal = If(originalValue = 0, If(delta = 0, 0D, 100D), delta * 100D / originalValue)
                Return (If(percent > 0, "+", "") & Math.Round(percent, 1).ToString("0.0", inv) & "%").PadLeft(CellChars(viewType))
            Case Else
                Dim sb As New System.Text.StringBuilder
                For significance As Integer = bytes.Length - 1 To 0 Step -1
                    sb.Append(((value >> (8 * significance)) And &HFFUL).ToString("X2", inv))
                Next
                Return sb.ToString()
        End Select
    End Function

    ''' <summary>The text of a line as it is shown: the address, the left column and the right column.</summary>
    Public Function GetLineText(line As Long) As String
        Dim sb As New System.Text.StringBuilder
        sb.Append(LineAddressText(line)).Append(" "c, ColumnGap)
        For Each viewType In {mLeftEditorType, mRightEditorType}
            For cell As Integer = 0 To mWordsPerLine - 1
                Dim word As Long = WordOfCell(line, cell)
                Dim text As String = If(word < 0 OrElse word >= WordCount, "", GetWordString(word, viewType))
                sb.Append(text.PadRight(CellChars(viewType))).Append(" "c, CellGap(viewType))
            Next
            sb.Append(" "c, ColumnGap)
        Next
        Return sb.ToString().TrimEnd()
    End Function

    Private Function LineAddressText(line As Long) As String
        Dim firstWord As Long = Math.Max(0, WordOfCell(line, 0))
        Dim address As Long = If(mShowOffsetInsteadOfAddresses, firstWord * mBytesPerWord, firstWord)
        Return address.ToString("X" & AddressDigits, Globalization.CultureInfo.InvariantCulture)
    End Function

#End Region

#Region "Layout"

    ''' <summary>Lines (the caret may stand one word past the end, where typing appends).</summary>
    Public ReadOnly Property LineCount As Long
        Get
            Return Math.Max(1, (WordCount + mLineIndent) \ mWordsPerLine + 1)
        End Get
    End Property

    Private Function WordOfCell(line As Long, cell As Integer) As Long
        Return line * mWordsPerLine - mLineIndent + cell
    End Function

    Private Function LineOfWord(word As Long) As Long
        Return (word + mLineIndent) \ mWordsPerLine
    End Function

    Private Function CellOfWord(word As Long) As Integer
        Return CInt((word + mLineIndent) Mod mWordsPerLine)
    End Function

    Private ReadOnly Property CharWidth As Single
        Get
            Using g As Graphics = CreateGraphics()
                Dim ten As SizeF = g.MeasureString("0000000000", Font, PointF.Empty, StringFormat.GenericTypographic)
                Return Math.Max(1.0F, ten.Width / 10.0F)
            End Using
        End Get
    End Property

    Private ReadOnly Property LineHeight As Integer
        Get
            Return Math.Max(1, Font.Height + 1)
        End Get
    End Property

    ''' <summary>The top of the data area: below the bars docked at the top.</summary>
    Protected Overridable ReadOnly Property ContentTop As Integer
        Get
            Dim top As Integer = 0
            For Each c As Control In Controls
                If c.Visible AndAlso c.Dock = DockStyle.Top Then top = Math.Max(top, c.Bottom)
            Next
            Return top
        End Get
    End Property

    Private ReadOnly Property VisibleLines As Integer
        Get
            Return Math.Max(1, (ClientSize.Height - ContentTop) \ LineHeight)
        End Get
    End Property

    ''' <summary>The x (in characters) where column 0 (left) or 1 (right) starts.</summary>
    Private Function ColumnStart(column As Integer) As Integer
        Dim x As Integer = AddressDigits + ColumnGap
        If column = 1 Then x += mWordsPerLine * (CellChars(mLeftEditorType) + CellGap(mLeftEditorType)) + ColumnGap
        Return x
    End Function

    Private Function ColumnType(column As Integer) As UIViewType
        Return If(column = 0, mLeftEditorType, mRightEditorType)
    End Function

    Private Function CellStart(column As Integer, cell As Integer) As Integer
        Dim t = ColumnType(column)
        Return ColumnStart(column) + cell * (CellChars(t) + CellGap(t))
    End Function

    Private Sub UpdateScrollbar()
        If mSettingScrollbar Then Return
        mSettingScrollbar = True
        Try
            Dim lines As Integer = CInt(Math.Min(CLng(Integer.MaxValue - 1000), LineCount))
            mVScroll.Minimum = 0
            mVScroll.LargeChange = VisibleLines
            mVScroll.SmallChange = 1
            mVScroll.Maximum = Math.Max(0, lines - 1 + mVScroll.LargeChange - 1)
            mVScroll.Value = CInt(Math.Min(Math.Min(mTopLine, CLng(Integer.MaxValue)), mVScroll.Maximum))
        Finally
            mSettingScrollbar = False
        End Try
    End Sub

    Private Sub ScrollbarValueChanged(sender As Object, e As EventArgs)
        If Not mSettingScrollbar Then TopLine = mVScroll.Value
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        UpdateScrollbar()
    End Sub

#End Region

#Region "Drawing"

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If mUpdateDepth > 0 OrElse mDocument Is Nothing Then Return
        Dim g As Graphics = e.Graphics
        Dim cw As Single = CharWidth
        Dim lh As Integer = LineHeight
        Dim top As Integer = ContentTop
        Dim sf As StringFormat = StringFormat.GenericTypographic
        Dim words As Long = WordCount
        Dim selFirst As Long = SelectionManager.FirstWord
        Dim selEnd As Long = selFirst + Math.Abs(SelectionManager.SelectionLength)
        Dim caret As Long = CaretWord

        Using foreBrush As New SolidBrush(ForeColor), addressBrush As New SolidBrush(Color.DimGray),
              selBrush As New SolidBrush(SystemColors.Highlight), selTextBrush As New SolidBrush(SystemColors.HighlightText),
              barBrush As New SolidBrush(Color.SteelBlue), caretPen As New Pen(Color.Black)
            For row As Integer = 0 To VisibleLines
                Dim line As Long = mTopLine + row
                If line >= LineCount Then Exit For
                Dim y As Integer = top + row * lh
                g.DrawString(LineAddressText(line), Font, addressBrush, 2, y, sf)
                For column As Integer = 0 To 1
                    Dim viewType = ColumnType(column)
                    Dim chars As Integer = CellChars(viewType)
                    For cell As Integer = 0 To mWordsPerLine - 1
                        Dim word As Long = WordOfCell(line, cell)
                        If word < 0 OrElse word > words Then Continue For
                        Dim x As Single = 2 + CellStart(column, cell) * cw
                        Dim cellRect As New RectangleF(x, y, chars * cw, lh)
                        Dim selected As Boolean = word >= selFirst AndAlso word < selEnd
                        If selected Then g.FillRectangle(selBrush, cellRect)
                        If word < words Then
                            If viewType = UIViewType.Bars Then
                                Dim share As Double = GetWordValue(word) / CDbl(MaxWordValue)
                                g.FillRectangle(barBrush, x, y + 2, CSng(share * chars * cw), lh - 4)
                            Else
                                Dim text As String = If(word = caret AndAlso column = mActiveColumn AndAlso mPendingDecimal <> "", mPendingDecimal.PadLeft(chars), GetWordString(word, viewType))
                                g.DrawString(text, Font, If(selected, selTextBrush, foreBrush), x, y, sf)
                            End If
                        End If
                        If word = caret Then
                            If column = mActiveColumn Then
                                Dim place As Integer = Math.Min(mCaretPlace, chars - 1)
                                Dim caretX As Single = x + place * cw
                                If mInsertMode Then
                                    g.DrawLine(caretPen, caretX, y, caretX, y + lh - 1)
                                Else
                                    g.DrawRectangle(caretPen, caretX, y, cw, lh - 1)
                                End If
                            Else
                                g.DrawRectangle(Pens.Gray, cellRect.X, cellRect.Y, cellRect.Width, cellRect.Height - 1)
                            End If
                        End If
                    Next
                Next
            Next
        End Using
    End Sub

    ''' <summary>Prints the data as it is shown, one line per text line, with the title on each page.</summary>
    Public Sub Print(showDialog As Boolean, title As String)
        Using document As New PrintDocument()
            document.DocumentName = If(title, "")
            Dim nextLine As Long = 0
            AddHandler document.PrintPage,
                Sub(sender As Object, e As PrintPageEventArgs)
                    Dim y As Single = e.MarginBounds.Top
                    e.Graphics.DrawString(title, Font, Brushes.Black, e.MarginBounds.Left, y)
                    y += Font.GetHeight(e.Graphics) * 2
                    Do While nextLine < LineCount - 1 AndAlso y + Font.GetHeight(e.Graphics) <= e.MarginBounds.Bottom
                        e.Graphics.DrawString(GetLineText(nextLine), Font, Brushes.Black, e.MarginBounds.Left, y)
                        y += Font.GetHeight(e.Graphics)
                        nextLine += 1
                    Loop
                    e.HasMorePages = nextLine < LineCount - 1
                End Sub
            If showDialog Then
                Using dialog As New PrintDialog With {.Document = document, .UseEXDialog = True}
                    If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
                End Using
            End If
            document.Print()
        End Using
    End Sub

#End Region

#Region "Caret and selection"

    ''' <summary>The word the caret is on: the moving end of the selection.</summary>
    Public ReadOnly Property CaretWord As Long
        Get
            Dim length As Long = SelectionManager.SelectionLength
            If length > 0 Then Return SelectionManager.SelectionStart + length - 1
            Return SelectionManager.SelectionStart + length
        End Get
    End Property

    ''' <summary>The fixed end of the selection (where a shift selection is anchored).</summary>
    Private ReadOnly Property AnchorWord As Long
        Get
            If SelectionManager.SelectionLength < 0 Then Return SelectionManager.SelectionStart - 1
            Return SelectionManager.SelectionStart
        End Get
    End Property

    ''' <summary>Selects from anchor to caret, both included (backwards when the caret is before the anchor).</summary>
    Private Sub SelectFromTo(anchor As Long, caret As Long)
        If caret >= anchor Then
            SelectionManager.Select(anchor, caret - anchor + 1)
        Else
            SelectionManager.Select(anchor + 1, caret - anchor - 1)
        End If
    End Sub

    ''' <summary>Puts the caret on a word (the selection collapses, or grows from its anchor with extend).</summary>
    Private Sub MoveCaret(word As Long, place As Integer, extend As Boolean)
        CommitPendingDecimal()
        word = Math.Max(0, Math.Min(WordCount, word))
        mCaretPlace = Math.Max(0, place)
        If extend Then
            SelectFromTo(AnchorWord, word)
        Else
            SelectionManager.Select(word, 0)
        End If
        EnsureCaretVisible()
        Invalidate()
    End Sub

    Private Sub EnsureCaretVisible()
        Dim line As Long = LineOfWord(CaretWord)
        If line < mTopLine Then
            TopLine = line
        ElseIf line >= mTopLine + VisibleLines Then
            TopLine = line - VisibleLines + 1
        End If
    End Sub

    Friend Sub RaiseSelectionChanged()
        Invalidate()
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Scrolls so that the caret's line is shown at the top, middle or bottom.</summary>
    Public Sub ForceCaretVisibility(alignment As BxVerticalAlignment)
        Dim line As Long = LineOfWord(CaretWord)
        Select Case alignment
            Case BxVerticalAlignment.Middle
                TopLine = line - VisibleLines \ 2
            Case BxVerticalAlignment.Bottom
                TopLine = line - VisibleLines + 1
            Case BxVerticalAlignment.Top
                TopLine = line
            Case Else
                EnsureCaretVisible()
        End Select
    End Sub

    ''' <summary>Moves the caret to the first word that is not FF.</summary>
    Public Sub SetCaretToFirstNotFFPos()
        Dim pos As Long = FindNotFF(0, True)
        If pos >= 0 Then MoveCaret(pos \ mBytesPerWord, 0, False)
    End Sub

    ''' <summary>Moves the caret to the next word after it that is not FF.</summary>
    Public Sub SetCaretToNextNotFFPos()
        Dim pos As Long = FindNotFF((CaretWord + 1) * mBytesPerWord, True)
        If pos >= 0 Then MoveCaret(pos \ mBytesPerWord, 0, False)
    End Sub

    ''' <summary>Moves the caret to the last word that is not FF.</summary>
    Public Sub SetCaretToLastNotFFPos()
        Dim pos As Long = FindNotFF(mDocument.ByteCount - 1, False)
        If pos >= 0 Then MoveCaret(pos \ mBytesPerWord, 0, False)
    End Sub

    Private Function FindNotFF(start As Long, forward As Boolean) As Long
        Dim buffer(65535) As Byte
        If forward Then
            Dim position As Long = Math.Max(0, start)
            Do While position < mDocument.ByteCount
                Dim read As Integer = mDocument.Read(position, buffer, buffer.Length)
                For i As Integer = 0 To read - 1
                    If buffer(i) <> &HFF Then Return position + i
                Next
                position += read
            Loop
        Else
            Dim last As Long = Math.Min(start, mDocument.ByteCount - 1)
            Do While last >= 0
                Dim first As Long = Math.Max(0, last - buffer.Length + 1)
                Dim read As Integer = mDocument.Read(first, buffer, CInt(last - first + 1))
                For i As Integer = read - 1 To 0 Step -1
                    If buffer(i) <> &HFF Then Return first + i
                Next
                last = first - 1
            Loop
        End If
        Return -1
    End Function

    Public Sub ChangeLineIndent(increase As Boolean)
        LineIndent = mLineIndent + If(increase, 1, -1)
    End Sub

    Public Sub IncreaseWidth()
        WordsPerLine = mWordsPerLine + 1
    End Sub

    Public Sub DecreaseWidth()
        WordsPerLine = mWordsPerLine - 1
    End Sub

#End Region

#Region "Mouse"

    ''' <summary>The column, word and place inside the word's cell under a point; False off the data.</summary>
    Private Function HitTest(location As Point, ByRef column As Integer, ByRef word As Long, ByRef place As Integer) As Boolean
        If location.Y < ContentTop Then Return False
        Dim cw As Single = CharWidth
        Dim line As Long = mTopLine + (location.Y - ContentTop) \ LineHeight
        Dim charX As Integer = CInt(Math.Floor((location.X - 2) / cw))
        For c As Integer = 1 To 0 Step -1
            If charX >= ColumnStart(c) Then
                Dim t = ColumnType(c)
                Dim pitch As Integer = CellChars(t) + CellGap(t)
                Dim cell As Integer = (charX - ColumnStart(c)) \ pitch
                If cell >= mWordsPerLine Then Return False
                column = c
                place = Math.Min(CellChars(t) - 1, (charX - ColumnStart(c)) Mod pitch)
                word = Math.Max(0, Math.Min(WordCount, WordOfCell(line, cell)))
                Return True
            End If
        Next
        Return False
    End Function

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Focus()
        Dim column As Integer, word As Long, place As Integer
        If e.Button <> MouseButtons.Left OrElse Not HitTest(e.Location, column, word, place) Then Return
        mActiveColumn = column
        Dim extend As Boolean = (ModifierKeys And Keys.Shift) = Keys.Shift
        MoveCaret(word, place, extend)
        mMouseAnchor = AnchorWord
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If e.Button <> MouseButtons.Left OrElse mMouseAnchor < 0 Then Return
        Dim column As Integer, word As Long, place As Integer
        If HitTest(e.Location, column, word, place) AndAlso word <> CaretWord Then
            SelectFromTo(mMouseAnchor, word)
            EnsureCaretVisible()
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        mMouseAnchor = -1
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        TopLine = mTopLine - (e.Delta \ 120) * 3
    End Sub

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)
        CommitPendingDecimal()
        Invalidate()
    End Sub

#End Region

#Region "Keyboard and typing"

    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        Select Case keyData And Keys.KeyCode
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End, Keys.Tab
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.Handled Then Return
        Dim chars As Integer = CellChars(ColumnType(mActiveColumn))
        Dim caret As Long = CaretWord
        Select Case e.KeyCode
            Case Keys.Left
                If mCaretPlace > 0 AndAlso Not e.Shift Then
                    MoveCaret(caret, mCaretPlace - 1, False)
                Else
                    MoveCaret(caret - 1, If(e.Shift, 0, chars - 1), e.Shift)
                End If
            Case Keys.Right
                If mCaretPlace < chars - 1 AndAlso Not e.Shift Then
                    MoveCaret(caret, mCaretPlace + 1, False)
                Else
                    MoveCaret(caret + 1, 0, e.Shift)
                End If
            Case Keys.Up
                MoveCaret(caret - mWordsPerLine, mCaretPlace, e.Shift)
            Case Keys.Down
                MoveCaret(caret + mWordsPerLine, mCaretPlace, e.Shift)
            Case Keys.PageUp
                MoveCaret(caret - mWordsPerLine * VisibleLines, mCaretPlace, e.Shift)
            Case Keys.PageDown
                MoveCaret(caret + mWordsPerLine * VisibleLines, mCaretPlace, e.Shift)
            Case Keys.Home
                MoveCaret(If(e.Control, 0, caret - CellOfWord(caret)), 0, e.Shift)
            Case Keys.End
                MoveCaret(If(e.Control, WordCount, caret - CellOfWord(caret) + mWordsPerLine - 1), 0, e.Shift)
            Case Keys.Tab
                CommitPendingDecimal()
                mActiveColumn = 1 - mActiveColumn
                mCaretPlace = 0
                Invalidate()
            Case Keys.Insert
                InsertMode = Not mInsertMode
            Case Keys.Delete
                If CanDelete Then Delete()
            Case Keys.Return
                CommitPendingDecimal()
            Case Else
                Return
        End Select
        e.Handled = True
    End Sub

    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        If e.Handled OrElse Char.IsControl(e.KeyChar) Then Return
        e.Handled = TypeChar(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Types a character at the caret into the active column: a hex digit, a decimal digit, a bit
    ''' or a text character, by the column's view type. A selection is left for its first word.
    ''' False when the character does not fit the column or the editor is read-only.
    ''' </summary>
    Public Function TypeChar(c As Char) As Boolean
        If mReadonly OrElse mDocument Is Nothing Then Return False
        Dim viewType = ColumnType(mActiveColumn)
        Dim chars As Integer = CellChars(viewType)
        If SelectionManager.SelectionLength <> 0 Then
            SelectionManager.Select(SelectionManager.FirstWord, 0)
            mCaretPlace = 0
        End If
        Dim word As Long = CaretWord
        Dim place As Integer = Math.Min(mCaretPlace, chars - 1)
        Dim upper As Char = Char.ToUpperInvariant(c)

        Select Case viewType
            Case UIViewType.ByteEdit
                Dim digit As Integer = "0123456789ABCDEF".IndexOf(upper)
                If digit < 0 Then Return False
                PrepareWordForTyping(word, place)
                Dim offset As Long = word * mBytesPerWord + StorageIndexOfSignificance(mBytesPerWord - 1 - place \ 2)
                Dim old As Byte = ReadByteOrZero(offset)
                Dim value As Byte = If(place Mod 2 = 0, CByte((old And &HF) Or (digit << 4)), CByte((old And &HF0) Or digit))
                If Not WriteByte(offset, value) Then Return False
            Case UIViewType.Bit
                If upper <> "0"c AndAlso upper <> "1"c Then Return False
                PrepareWordForTyping(word, place)
                Dim significance As Integer = 8 * mBytesPerWord - 1 - place
                Dim offset As Long = word * mBytesPerWord + StorageIndexOfSignificance(significance \ 8)
                Dim mask As Byte = CByte(1 << (significance Mod 8))
                Dim old As Byte = ReadByteOrZero(offset)
                If Not WriteByte(offset, If(upper = "1"c, old Or mask, old And Not mask)) Then Return False
            Case UIViewType.TextByte, UIViewType.TextWord
                If AscW(c) > 255 Then Return False
                PrepareWordForTyping(word, place)
                Dim index As Integer = If(viewType = UIViewType.TextByte, place, StorageIndexOfSignificance(mBytesPerWord - 1 - place))
                If Not WriteByte(word * mBytesPerWord + index, CByte(AscW(c))) Then Return False
            Case UIViewType.DecimalEdit
                If Not Char.IsDigit(c) Then Return False
                If word * mBytesPerWord > mDocument.ByteCount Then Return False
                mPendingDecimal &= c
                mCaretPlace = Math.Min(chars - 1, mPendingDecimal.Length)
                If mPendingDecimal.Length >= chars Then
                    CommitPendingDecimal()
                    MoveCaret(word + 1, 0, False)
                End If
                Invalidate()
                Return True
            Case Else
                Return False
        End Select

        If place + 1 >= chars Then
            MoveCaret(word + 1, 0, False)
        Else
            mCaretPlace = place + 1
            Invalidate()
        End If
        Return True
    End Function

    ''' <summary>In insert mode a new zero word is put in before the first place of a word is typed.</summary>
    Private Sub PrepareWordForTyping(word As Long, place As Integer)
        If mInsertMode AndAlso place = 0 Then
            mDocument.InsertFill(Math.Min(word * mBytesPerWord, mDocument.ByteCount), 0, mBytesPerWord)
            Edited()
        End If
    End Sub

    Private Function ReadByteOrZero(offset As Long) As Byte
        If offset >= mDocument.ByteCount Then Return 0
        Return mDocument(offset)
    End Function

    ''' <summary>Writes one byte; at the end of the document it appends (past the end it cannot).</summary>
    Private Function WriteByte(offset As Long, value As Byte) As Boolean
        Dim count As Long = mDocument.ByteCount
        If offset > count Then
            ' The bytes of the word before the typed one are filled in with zeros first.
            mDocument.InsertFill(count, 0, offset - count)
        End If
        mDocument.Write(offset, New Byte() {value}, 0, 1)
        Edited()
        Return True
    End Function

    ''' <summary>Writes the decimal digits typed into the caret's word (held to the word's range).</summary>
    Private Sub CommitPendingDecimal()
        If mPendingDecimal = "" Then Return
        Dim digits As String = mPendingDecimal
        mPendingDecimal = ""
        Dim value As Decimal = Math.Min(Decimal.Parse(digits, Globalization.CultureInfo.InvariantCulture), CDec(MaxWordValue))
        WriteWordValue(CaretWord, CULng(value))
    End Sub

    ''' <summary>Writes a value into a word, in the editor's byte order.</summary>
    Public Sub WriteWordValue(word As Long, value As ULong)
        If mReadonly OrElse mDocument Is Nothing Then Return
        Dim bytes(mBytesPerWord - 1) As Byte
        For significance As Integer = 0 To mBytesPerWord - 1
            bytes(StorageIndexOfSignificance(significance)) = CByte((value >> (8 * significance)) And &HFFUL)
        Next
        Dim offset As Long = word * mBytesPerWord
        If offset > mDocument.ByteCount Then Return
        mDocument.Write(offset, bytes, 0, bytes.Length)
        Edited()
    End Sub

    ''' <summary>
    ''' Gives each selected word (the whole data without a selection) the value transform returns
    ''' for its value and its index in the selection; all of it is one edit.
    ''' </summary>
    Public Sub TransformSelectedWords(transform As Func(Of ULong, Long, ULong))
        If mReadonly OrElse mDocument Is Nothing Then Return
        Dim first As Long = If(SelectionManager.SelectionLengthOffsetBased > 0, SelectionManager.FirstWord, 0)
        Dim data As Byte() = If(SelectionManager.SelectionLengthOffsetBased > 0, SelectionManager.SelectedBytes(), ReadAllBytes())
        Dim mask As ULong = MaxWordValue
        For index As Integer = 0 To data.Length \ mBytesPerWord - 1
            Dim word(mBytesPerWord - 1) As Byte
            Array.Copy(data, index * mBytesPerWord, word, 0, mBytesPerWord)
            Dim value As ULong = transform(ValueOf(word), index) And mask
            For significance As Integer = 0 To mBytesPerWord - 1
                data(index * mBytesPerWord + StorageIndexOfSignificance(significance)) = CByte((value >> (8 * significance)) And &HFFUL)
            Next
        Next
        If data.Length = 0 Then Return
        mDocument.Write(first * mBytesPerWord, data, 0, data.Length)
        Edited()
    End Sub

    Private Function ReadAllBytes() As Byte()
        Dim data(CInt(Math.Min(CLng(Integer.MaxValue), mDocument.ByteCount)) - 1) As Byte
        mDocument.Read(0, data, data.Length)
        Return data
    End Function

    ''' <summary>After an edit: the views, the scrollbar and the undo state follow.</summary>
    Private Sub Edited()
        UpdateScrollbar()
        Invalidate()
        UndoRedoManager.RaiseChanged()
    End Sub

#End Region

#Region "Edit commands (ISupportsEdit)"

    Public ReadOnly Property CanUndo As Boolean Implements ISupportsEdit.CanUndo
        Get
            Return Not mReadonly AndAlso UndoRedoManager.CanUndo()
        End Get
    End Property

    Public Sub Undo() Implements ISupportsEdit.Undo
        If CanUndo Then UndoRedoManager.Undo()
    End Sub

    Public ReadOnly Property CanRedo As Boolean Implements ISupportsEdit.CanRedo
        Get
            Return Not mReadonly AndAlso UndoRedoManager.CanRedo()
        End Get
    End Property

    Public Sub Redo() Implements ISupportsEdit.Redo
        If CanRedo Then UndoRedoManager.Redo()
    End Sub

    Public ReadOnly Property CanCopy As Boolean Implements ISupportsEdit.CanCopy
        Get
            Return SelectionManager.SelectionLengthOffsetBased > 0
        End Get
    End Property

    ''' <summary>Copies the selected bytes as hex text ("0A FF 12").</summary>
    Public Sub Copy() Implements ISupportsEdit.Copy
        If CanCopy Then Clipboard.SetText(SelectionManager.SelectedHexText(" "))
    End Sub

    Public ReadOnly Property CanCut As Boolean Implements ISupportsEdit.CanCut
        Get
            Return CanCopy AndAlso Not mReadonly
        End Get
    End Property

    Public Sub Cut() Implements ISupportsEdit.Cut
        If Not CanCut Then Return
        Copy()
        Delete()
    End Sub

    Public ReadOnly Property CanDelete As Boolean Implements ISupportsEdit.CanDelete
        Get
            Return CanCut
        End Get
    End Property

    ''' <summary>Removes the selected words.</summary>
    Public Sub Delete() Implements ISupportsEdit.Delete
        If Not CanDelete Then Return
        Dim span = SelectionManager.SelectedSpanOffsetBased
        mDocument.Remove(span.Start, span.Length)
        SelectionManager.Select(span.Start \ mBytesPerWord, 0)
        Edited()
    End Sub

    Public ReadOnly Property CanPaste As Boolean Implements ISupportsEdit.CanPaste
        Get
            Try
                Return Not mReadonly AndAlso Clipboard.ContainsText()
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>Pastes hex text from the clipboard: it replaces the selection, or goes in at the caret.</summary>
    Public Sub Paste() Implements ISupportsEdit.Paste
        If Not CanPaste Then Return
        PasteBytes(Formating.GetByteArrayFromHexString(Clipboard.GetText()))
    End Sub

    ''' <summary>Puts bytes in place of the selection, or in at the caret, and selects them.</summary>
    Public Sub PasteBytes(data As Byte())
        If mReadonly OrElse data Is Nothing OrElse data.Length = 0 Then Return
        Dim offset As Long
        If SelectionManager.SelectionLength <> 0 Then
            Dim span = SelectionManager.SelectedSpanOffsetBased
            offset = span.Start
            mDocument.Remove(span.Start, span.Length)
        Else
            offset = Math.Min(mDocument.ByteCount, CaretWord * mBytesPerWord)
        End If
        mDocument.Insert(offset, data, 0, data.Length)
        SelectionManager.Select(offset \ mBytesPerWord, (data.Length + mBytesPerWord - 1) \ mBytesPerWord)
        Edited()
    End Sub

    Public ReadOnly Property CanSelectAll As Boolean Implements ISupportsEdit.CanSelectAll
        Get
            Return WordCount > 0
        End Get
    End Property

    Public Sub SelectAll() Implements ISupportsEdit.SelectAll
        SelectionManager.Select(0, WordCount)
    End Sub

    Public Function GetEditState() As EditState Implements ISupportsEdit.GetEditState
        Dim state As EditState = EditState.UndoVisible Or EditState.RedoVisible
        If CanUndo Then state = state Or EditState.UndoEnabled
        If CanRedo Then state = state Or EditState.RedoEnabled
        If CanCut Then state = state Or EditState.CutEnabled
        If CanCopy Then state = state Or EditState.CopyEnabled
        If CanPaste Then state = state Or EditState.PasteEnabled
        If CanSelectAll Then state = state Or EditState.SelectAllEnabled
        If CanDelete Then state = state Or EditState.DeleteEnabled
        Return state
    End Function

    ''' <summary>Copies the selected bytes as hex text, 16 bytes a line.</summary>
    Public Sub CopyFormated()
        If Not CanCopy Then Return
        Dim count As Long = SelectionManager.SelectionLengthOffsetBased
        Dim sb As New System.Text.StringBuilder
        Dim bytes As Byte() = SelectionManager.SelectedBytes()
        For i As Integer = 0 To bytes.Length - 1
            sb.Append(bytes(i).ToString("X2"))
            sb.Append(If((i + 1) Mod 16 = 0, System.Environment.NewLine, " "))
        Next
        Clipboard.SetText(sb.ToString().TrimEnd())
    End Sub

#End Region

End Class

''' <summary>Zooms a hex editor by changing its font size.</summary>
Public Class BxHexZoom

    Private ReadOnly mEditor As Control

    Friend Sub New(editor As Control)
        mEditor = editor
    End Sub

    Public Sub ZoomIn()
        mEditor.Font = New Font(mEditor.Font.FontFamily, Math.Min(72.0F, mEditor.Font.Size + 1.0F))
    End Sub

    Public Sub ZoomOut()
        mEditor.Font = New Font(mEditor.Font.FontFamily, Math.Max(4.0F, mEditor.Font.Size - 1.0F))
    End Sub

End Class

''' <summary>
''' The selection of a hex editor, in words: Select(start, length) selects length words from
''' start; a negative length selects the words before start (start itself not included).
''' </summary>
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
        If mStart + mLength < 0 Then mLength = -mStart
        mEditor.RaiseSelectionChanged()
    End Sub

    ''' <summary>The first selected word.</summary>
    Public ReadOnly Property FirstWord As Long
        Get
            Return Math.Max(0, If(mLength < 0, mStart + mLength, mStart))
        End Get
    End Property

    Private ReadOnly Property FirstByte As Long
        Get
            Return FirstWord * Math.Max(1, mEditor.BytesPerWord)
        End Get
    End Property

    ''' <summary>The selected bytes (the whole words, held to the end of the document).</summary>
    Public ReadOnly Property SelectionLengthOffsetBased As Long
        Get
            Dim length As Long = Math.Abs(mLength) * Math.Max(1, mEditor.BytesPerWord)
            If mEditor.Document IsNot Nothing Then length = Math.Max(0, Math.Min(length, mEditor.Document.ByteCount - FirstByte))
            Return length
        End Get
    End Property

    Public ReadOnly Property SelectedSpanOffsetBased As BxHexSelectionSpan
        Get
            Return New BxHexSelectionSpan(FirstByte, SelectionLengthOffsetBased)
        End Get
    End Property

    ''' <summary>Byte index of the selection (0 is its first byte).</summary>
    Public Overloads ReadOnly Property SelectedBytes(index As Long) As Byte
        Get
            Dim one(0) As Byte
            mEditor.Document.Read(FirstByte + index, one, 1)
            Return one(0)
        End Get
    End Property

    ''' <summary>All selected bytes.</summary>
    Public Overloads ReadOnly Property SelectedBytes As Byte()
        Get
            Dim bytes(CInt(Math.Min(CLng(Integer.MaxValue), SelectionLengthOffsetBased)) - 1) As Byte
            If bytes.Length > 0 Then mEditor.Document.Read(FirstByte, bytes, bytes.Length)
            Return bytes
        End Get
    End Property

    ''' <summary>The selected bytes as two-digit hex numbers with the separator between them.</summary>
    Public Function SelectedHexText(separator As String) As String
        Dim bytes As Byte() = SelectedBytes
        Dim parts(bytes.Length - 1) As String
        For i As Integer = 0 To bytes.Length - 1
            parts(i) = bytes(i).ToString("X2")
        Next
        Return String.Join(separator, parts)
    End Function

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
        mEditor.Invalidate()
        RaiseChanged()
    End Sub

    Public Sub Redo()
        If CanRedo() Then mEditor.Document.Redo()
        mEditor.Invalidate()
        RaiseChanged()
    End Sub

    Friend Sub RaiseChanged()
        RaiseEvent UndoRedoStackChanged(Me, EventArgs.Empty)
    End Sub

End Class
