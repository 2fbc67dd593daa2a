Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Shared.Security

' The handlers of the hex data control's buttons and menu entries that had none, and the joins to
' its side panels (file, data view with range, size and checksum, programmer, engine maps).
Partial Public Class BxHexDataControl

    ''' <summary>Joins what the designer leaves apart: the read-error entry, the 3D dimension boxes, the file formats.</summary>
    Private Sub JoinDesignerParts()
        ' The designer makes the read-error entry a local and adds its handler itself; the field
        ' its Handles clause names becomes that entry, with the handler joined once.
        For Each item As ToolStripItem In TestAndDebugMenu.DropDownItems
            If item.Name = "ShowReadErrorButton" Then
                RemoveHandler item.Click, AddressOf ShowReadErrorButton_Click
                ShowReadErrorButton = DirectCast(item, ToolStripMenuItem)
            End If
        Next
        Chart3DDimensionX.Value = 16
        Chart3DDimensionY.Value = 16
        AddHandler Chart3DDimensionX.NumberBox.ValueChanged, AddressOf Chart3DDimensionChanged
        AddHandler Chart3DDimensionY.NumberBox.ValueChanged, AddressOf Chart3DDimensionChanged
        AddHandler ChecksumMenu.TextChanged, Sub() UpdateDataView()
        ChooseFileFormat(FileFormatAutoIdentifyButton2)
    End Sub

#Region "File"

    ''' <summary>The file format entries of the tool bar and of the file menu, and the format each stands for.</summary>
    Private Function FileFormatButtons() As Dictionary(Of ToolStripMenuItem, HexFileFormat)
        Return New Dictionary(Of ToolStripMenuItem, HexFileFormat) From {
            {FileFormatAutoIdentifyButton2, HexFileFormat.Auto}, {FileFormatAutoIdentifyButton, HexFileFormat.Auto},
            {FileFormatBinaryButton2, HexFileFormat.Binary}, {FileFormatBinaryButton, HexFileFormat.Binary},
            {FileFormatIntelHexButton2, HexFileFormat.Intel}, {FileFormatIntelHexButton, HexFileFormat.Intel},
            {FileFormatMotorolaSRecordButton2, HexFileFormat.Motorola}, {FileFormatMotorolaSRecordButton, HexFileFormat.Motorola},
            {FileFormatStraightHexButton2, HexFileFormat.StraightHex}, {FileFormatStraightHexButton, HexFileFormat.StraightHex},
            {FileFormatTektronixButton2, HexFileFormat.Tektronix}, {FileFormatTektronixButton, HexFileFormat.Tektronix},
            {FileFormatTektronixExtButton2, HexFileFormat.TektronixExtended}, {FileFormatTektronixExtButton, HexFileFormat.TektronixExtended},
            {FileFormatJedecButton2, HexFileFormat.Jedec}, {FileFormatJedecButton, HexFileFormat.Jedec},
            {FileFormatAsciiSpaceButton2, HexFileFormat.AsciiSpace}, {FileFormatASCIISpaceButton, HexFileFormat.AsciiSpace},
            {FileFormatASCIIHexButton, HexFileFormat.AsciiHex}, {FileFormatASCIIHexMenuButton, HexFileFormat.AsciiHex}}
    End Function

    ''' <summary>The file format chosen for opening and saving (Auto: found from the content or the extension).</summary>
    Private Function SelectedFileFormat() As HexFileFormat
        For Each pair In FileFormatButtons()
            If pair.Key.Checked Then Return pair.Value
        Next
        Return HexFileFormat.Auto
    End Function

    ''' <summary>Checks the entries of the format the clicked entry stands for, in both menus.</summary>
    Private Sub ChooseFileFormat(sender As Object)
        Dim buttons = FileFormatButtons()
        Dim item = TryCast(sender, ToolStripMenuItem)
        If item Is Nothing OrElse Not buttons.ContainsKey(item) Then Return
        Dim format As HexFileFormat = buttons(item)
        For Each pair In buttons
            pair.Key.Checked = pair.Value = format
        Next
    End Sub

    Private Sub FileFormatButton_Click(sender As Object, e As EventArgs) Handles FileFormatAutoIdentifyButton2.Click, FileFormatAutoIdentifyButton.Click,
            FileFormatBinaryButton2.Click, FileFormatBinaryButton.Click, FileFormatIntelHexButton2.Click, FileFormatIntelHexButton.Click,
            FileFormatMotorolaSRecordButton2.Click, FileFormatMotorolaSRecordButton.Click, FileFormatStraightHexButton2.Click, FileFormatStraightHexButton.Click,
            FileFormatTektronixButton2.Click, FileFormatTektronixButton.Click, FileFormatTektronixExtButton2.Click, FileFormatTektronixExtButton.Click,
            FileFormatJedecButton2.Click, FileFormatJedecButton.Click, FileFormatAsciiSpaceButton2.Click, FileFormatASCIISpaceButton.Click,
            FileFormatASCIIHexButton.Click, FileFormatASCIIHexMenuButton.Click
        ChooseFileFormat(sender)
    End Sub

    Private Sub NewButton_Click(sender As Object, e As EventArgs) Handles NewButton2.Click, NewMenuButton.Click
        OpenAndActivateHexeditorDocument(StringProvider.Strings.Documents.NewDocument, False)
    End Sub

    Private Sub OpenButton_Click(sender As Object, e As EventArgs) Handles OpenButton2.ButtonClick, OpenMenuButton.Click
        OpenFile("", SelectedFileFormat())
    End Sub

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton3.Click, SaveMenuButton.Click, SaveButton2.Click
        SaveFileAs(False, SelectedFileFormat())
    End Sub

    Private Sub SaveAsButton_Click(sender As Object, e As EventArgs) Handles SaveAsButton2.Click, SaveAsMenuButton.Click
        SaveFileAs(True, SelectedFileFormat())
    End Sub

    Private Sub ImportButton_Click(sender As Object, e As EventArgs) Handles ImportButton2.Click, ImportFileMenuButton.Click
        ImportFile(SelectedFileFormat())
    End Sub

    Private Sub CompareFileButton_Click(sender As Object, e As EventArgs) Handles CompareFileButton2.Click, CompareFileMenuButton.Click
        CompareEditorWithFile()
    End Sub

#End Region

#Region "Edit"

    Private Sub UndoButton_Click(sender As Object, e As EventArgs) Handles UndoButton2.Click, UndoButton.Click
        If ActiveHexEditor IsNot Nothing Then ActiveHexEditor.Undo()
    End Sub

    Private Sub RedoButton_Click(sender As Object, e As EventArgs) Handles RedoButton2.Click, RedoButton.Click
        If ActiveHexEditor IsNot Nothing Then ActiveHexEditor.Redo()
    End Sub

    Private Sub CutButton_Click(sender As Object, e As EventArgs) Handles CutButton2.Click, CutButton.Click
        If ActiveHexEditor IsNot Nothing Then ActiveHexEditor.Cut()
    End Sub

    Private Sub CopyButton_Click(sender As Object, e As EventArgs) Handles CopyButton2.Click, CopyButton.Click
        If ActiveHexEditor IsNot Nothing Then ActiveHexEditor.Copy()
    End Sub

    Private Sub PasteButton_Click(sender As Object, e As EventArgs) Handles PasteButton2.Click, PasteButton.Click
        If ActiveHexEditor IsNot Nothing Then ActiveHexEditor.Paste()
    End Sub

    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton2.Click, DeleteButton.Click
        If ActiveHexEditor IsNot Nothing Then ActiveHexEditor.Delete()
    End Sub

    Private Sub FindReplaceButton_Click(sender As Object, e As EventArgs) Handles FindReplaceButton2.Click, FindReplaceButton.Click
        SearchAndReplace()
    End Sub

    Private Sub SelectAllButton_Click(sender As Object, e As EventArgs) Handles SelectAllButton.Click
        If ActiveHexEditor IsNot Nothing Then ActiveHexEditor.SelectAll()
    End Sub

    ''' <summary>The selection is typed into the status boxes.</summary>
    Private Sub ManualSelectButton_Click(sender As Object, e As EventArgs) Handles ManualSelectButton.Click
        StatusSelectionStartNumberbox.Focus()
    End Sub

    ''' <summary>Calculates the checksum of the selection (the whole data without one) and shows it.</summary>
    Private Sub CalculateChecksumButton_Click(sender As Object, e As EventArgs) Handles CalculateChecksumButton.Click
        Dim checksum As String = CalculateSelectionChecksum()
        If checksum Is Nothing Then Return
        UpdateDataView()
        BxMsgBox.ShowDialog(StringProvider.WithColon(StringProvider.Strings.Numbers.Checksum.Checksum) & checksum)
    End Sub

    ''' <summary>A word value typed by the user (hex, or decimal with a leading "#"); Nothing when cancelled.</summary>
    Private Function AskValue(title As String, defaultValue As String) As Decimal?
        Dim answer As String = Microsoft.VisualBasic.Interaction.InputBox(title, Me.Text, defaultValue)
        If String.IsNullOrWhiteSpace(answer) Then Return Nothing
        answer = answer.Trim()
        Dim negative As Boolean = answer.StartsWith("-")
        If negative Then answer = answer.Substring(1)
        Dim value As ULong
        If answer.StartsWith("#") Then
            If Not ULong.TryParse(answer.Substring(1), value) Then Return Nothing
        ElseIf Not ULong.TryParse(answer.Replace("0x", "").TrimEnd("h"c, "H"c), Globalization.NumberStyles.HexNumber, Globalization.CultureInfo.InvariantCulture, value) Then
            Return Nothing
        End If
        Return If(negative, -CDec(value), CDec(value))
    End Function

    Private Sub FillConstantButton_Click(sender As Object, e As EventArgs) Handles FillConstantButton.Click
        If ActiveHexEditor Is Nothing Then Return
        Dim value = AskValue(FillConstantButton.Text, "FF")
        If value.HasValue Then ActiveHexEditor.TransformSelectedWords(Function(old, index) CULng(Math.Abs(value.Value)))
    End Sub

    Private Sub FillRandomButton_Click(sender As Object, e As EventArgs) Handles FillRandomButton.Click
        If ActiveHexEditor Is Nothing Then Return
        Dim random As New Random()
        Dim bytes(7) As Byte
        ActiveHexEditor.TransformSelectedWords(
            Function(old, index)
                random.NextBytes(bytes)
                Return BitConverter.ToUInt64(bytes, 0)
            End Function)
    End Sub

    ''' <summary>Fills the selected words with 0, 1, 2 ... from the first selected word on.</summary>
    Private Sub FillSequenceButton_Click(sender As Object, e As EventArgs) Handles FillSequenceButton.Click
        If ActiveHexEditor IsNot Nothing Then ActiveHexEditor.TransformSelectedWords(Function(old, index) CULng(index))
    End Sub

    ''' <summary>Adds a value to each selected word (a negative one takes it away), held to the word's range.</summary>
    Private Sub IncreaseDecreaseButton_Click(sender As Object, e As EventArgs) Handles IncreaseDecreaseButton.Click
        If ActiveHexEditor Is Nothing Then Return
        Dim delta = AskValue(IncreaseDecreaseButton.Text, "1")
        If Not delta.HasValue Then Return
        Dim maximum As Decimal = CDec(If(ActiveHexEditor.BytesPerWord >= 8, ULong.MaxValue, (1UL << (8 * ActiveHexEditor.BytesPerWord)) - 1UL))
        ActiveHexEditor.TransformSelectedWords(Function(old, index) CULng(Math.Max(0D, Math.Min(maximum, CDec(old) + delta.Value))))
    End Sub

    ''' <summary>Reverses the bytes of each selected word (the data changes its byte order).</summary>
    Private Sub SwapDataButton_Click(sender As Object, e As EventArgs) Handles SwapDataButton.Click
        Dim editor = ActiveHexEditor
        If editor Is Nothing OrElse editor.BytesPerWord < 2 Then Return
        Dim bits As Integer = 8 * editor.BytesPerWord
        editor.TransformSelectedWords(
            Function(old, index)
                Dim swapped As ULong = 0
                For b As Integer = 0 To editor.BytesPerWord - 1
                    swapped = swapped Or (((old >> (8 * b)) And &HFFUL) << (bits - 8 - 8 * b))
                Next
                Return swapped
            End Function)
    End Sub

    ''' <summary>Fills in new words of one value at the caret (asks how many, then the value).</summary>
    Private Sub InsertIntoButton_Click(sender As Object, e As EventArgs) Handles InsertIntoButton.Click
        Dim editor = ActiveHexEditor
        If editor Is Nothing OrElse editor.Readonly Then Return
        Dim count = AskValue(InsertIntoButton.Text, "10")
        If Not count.HasValue OrElse count.Value <= 0 Then Return
        Dim value = AskValue(FillConstantButton.Text, "FF")
        If Not value.HasValue Then Return
        Dim offset As Long = Math.Min(editor.Document.ByteCount, editor.CaretWord * editor.BytesPerWord)
        editor.SelectionManager.Select(offset \ editor.BytesPerWord, CLng(count.Value))
        editor.Document.InsertFill(offset, 0, CLng(count.Value) * editor.BytesPerWord)
        editor.TransformSelectedWords(Function(old, index) CULng(Math.Abs(value.Value)))
    End Sub

    ''' <summary>Copies the selected words to another word address (asked for), overwriting what is there.</summary>
    Private Sub CopySelectionButton_Click(sender As Object, e As EventArgs) Handles CopySelectionButton.Click
        Dim editor = ActiveHexEditor
        If editor Is Nothing OrElse editor.Readonly OrElse editor.SelectionManager.SelectionLengthOffsetBased = 0 Then Return
        Dim target = AskValue(CopySelectionButton.Text, editor.Document.WordCount.ToString("X"))
        If Not target.HasValue OrElse target.Value < 0 OrElse target.Value * editor.BytesPerWord > editor.Document.ByteCount Then Return
        Dim data As Byte() = editor.SelectionManager.SelectedBytes()
        editor.Document.Write(CLng(target.Value) * editor.BytesPerWord, data, 0, data.Length)
        editor.SelectionManager.Select(CLng(target.Value), data.Length \ editor.BytesPerWord)
        editor.UndoRedoManager.RaiseChanged()
    End Sub

    ''' <summary>Swaps the selected words with as many words at another word address (asked for); the blocks must not overlap.</summary>
    Private Sub SwapBlocksButton_Click(sender As Object, e As EventArgs) Handles SwapBlocksButton.Click
        Dim editor = ActiveHexEditor
        If editor Is Nothing OrElse editor.Readonly OrElse editor.SelectionManager.SelectionLengthOffsetBased = 0 Then Return
        Dim span = editor.SelectionManager.SelectedSpanOffsetBased
        Dim target = AskValue(SwapBlocksButton.Text, "0")
        If Not target.HasValue OrElse target.Value < 0 Then Return
        Dim targetOffset As Long = CLng(target.Value) * editor.BytesPerWord
        If targetOffset + span.Length > editor.Document.ByteCount OrElse (targetOffset < span.Start + span.Length AndAlso span.Start < targetOffset + span.Length) Then Return
        Dim first As Byte() = editor.SelectionManager.SelectedBytes()
        Dim second(first.Length - 1) As Byte
        editor.Document.Read(targetOffset, second, second.Length)
        editor.Document.Write(span.Start, second, 0, second.Length)
        editor.Document.Write(targetOffset, first, 0, first.Length)
        editor.SelectionManager.Select(CLng(target.Value), first.Length \ editor.BytesPerWord)
        editor.UndoRedoManager.RaiseChanged()
    End Sub

#End Region

#Region "View"

    Private Sub ModeHexButton_Click(sender As Object, e As EventArgs) Handles ModeHexButton.Click, ModeHexButton2.Click
        HexDataViewMode(BxTunerViewMode.HexEditor)
    End Sub

    Private Sub Mode2DButton_Click(sender As Object, e As EventArgs) Handles Mode2DButton.Click, Mode2DButton2.Click
        HexDataViewMode(BxTunerViewMode.Chart2D)
    End Sub

    ''' <summary>Other documents follow the active one's scrolling and selection while this is checked.</summary>
    Private Sub SyncScrollbarsButton_Click(sender As Object, e As EventArgs) Handles SyncScrollbarsButton2.Click, SyncScrollbarsButton.Click
        SyncScrollbarsButton2.Checked = Not SyncScrollbarsButton2.Checked
        SyncScrollbarsButton.Checked = SyncScrollbarsButton2.Checked
        EditorToplineChanged(Me, EventArgs.Empty)
    End Sub

#End Region

#Region "Side panels"

    ''' <summary>The checksum algorithm the checksum menu has chosen (None when it is off).</summary>
    Private Function SelectedChecksumAlgorithm() As ChecksumProvider.HashAlgorithm
        Select Case True
            Case ChecksumSumButton.Checked : Return ChecksumProvider.HashAlgorithm.Sum
            Case ChecksumSum32Button.Checked : Return ChecksumProvider.HashAlgorithm.Sum32
            Case ChecksumMD5Button.Checked : Return ChecksumProvider.HashAlgorithm.MD5
            Case ChecksumSha1Button.Checked : Return ChecksumProvider.HashAlgorithm.SHA1
            Case ChecksumCRC32Button.Checked : Return ChecksumProvider.HashAlgorithm.CRC32
            Case ChecksumEPT1CRC16Button.Checked : Return ChecksumProvider.HashAlgorithm.EPT1CRC16
        End Select
        Return ChecksumProvider.HashAlgorithm.None
    End Function

    ''' <summary>
    ''' The checksum (by the checksum menu's algorithm) of the selected words, or of the whole data
    ''' without a selection; Nothing without an editor or with the checksum off.
    ''' </summary>
    Private Function CalculateSelectionChecksum() As String
        Dim editor = ActiveHexEditor
        Dim algorithm = SelectedChecksumAlgorithm()
        If editor Is Nothing OrElse algorithm = ChecksumProvider.HashAlgorithm.None Then Return Nothing
        Dim data As Byte()
        If editor.SelectionManager.SelectionLengthOffsetBased > 0 Then
            data = editor.SelectionManager.SelectedBytes()
        Else
            ReDim data(CInt(Math.Min(CLng(Integer.MaxValue), editor.Document.ByteCount)) - 1)
            editor.Document.Read(0, data, data.Length)
        End If
        Return ChecksumProvider.CalculateChecksum(algorithm, data, 0, data.Length)
    End Function

    ''' <summary>
    ''' Shows the active document in the data view panel: its range and size, the selection and the
    ''' checksum of the selected range (of the whole data, as the checksum menu shows it, without a
    ''' selection).
    ''' </summary>
    Friend Sub UpdateDataView()
        Dim view As BxHexDataView = If(DataEditControl Is Nothing, Nothing, DataEditControl.DataView)
        Dim editor = ActiveHexEditor
        If view Is Nothing OrElse editor Is Nothing Then Return
        Dim words As Long = editor.Document.WordCount
        view.DataLastAddress = CInt(Math.Max(0, Math.Min(CLng(Integer.MaxValue), words - 1)))
        Dim selection = editor.SelectionManager
        Dim first As Long = selection.FirstWord
        view.SelectionStart = CInt(Math.Min(CLng(Integer.MaxValue), first))
        view.SelectionEnd = CInt(Math.Min(CLng(Integer.MaxValue), first + Math.Max(0, Math.Abs(selection.SelectionLength) - 1)))
        If selection.SelectionLengthOffsetBased > 0 Then
            ' Each selection change calculates it anew, so only ranges up to 16 MB are; the
            ' calculate checksum command does larger ones.
            view.Checksum = If(selection.SelectionLengthOffsetBased > 16 * 1024 * 1024, "", If(CalculateSelectionChecksum(), ""))
        Else
            view.Checksum = If(GetLastCalculatedChecksum(), "")
        End If
    End Sub

    ''' <summary>Selects the words from first to last (both included) in the active document, as the data view panel asks.</summary>
    Friend Sub SelectRange(first As Long, last As Long)
        Dim editor = ActiveHexEditor
        If editor Is Nothing Then Return
        first = Math.Max(0, Math.Min(first, editor.Document.WordCount))
        last = Math.Max(first, Math.Min(last, editor.Document.WordCount - 1))
        editor.SelectionManager.Select(first, last - first + 1)
        editor.ForceCaretVisibility(BxVerticalAlignment.DontCare)
    End Sub

    ''' <summary>The active document's data (at most 2 GB); Nothing without a document.</summary>
    Friend Function GetActiveDocumentData() As Byte()
        Dim editor = ActiveHexEditor
        If editor Is Nothing Then Return Nothing
        Dim data(CInt(Math.Min(CLng(Integer.MaxValue), editor.Document.ByteCount)) - 1) As Byte
        editor.Document.Read(0, data, data.Length)
        Return data
    End Function

    ''' <summary>Shows a map found by the engine map search: its words selected (in its word length and order) and its size in the 3D chart.</summary>
    Friend Sub ShowEngineMap(map As BxEngineMap)
        Dim document = ActiveHexDataDocument
        If document Is Nothing OrElse map Is Nothing Then Return
        document.BytesPerBlock = BxEngineMapSearch.BytesPerWordOfMapType(map.MapType)
        If document.BytesPerBlock > 1 Then document.Endian = BxEngineMapSearch.ByteOrderOfMapType(map.MapType)
        Chart3DDimensionX.Value = Math.Max(2, map.XAxisDimension)
        Chart3DDimensionY.Value = Math.Max(2, map.YAxisDimension)
        document.Chart3D.SetDimensions(map.XAxisDimension, map.YAxisDimension)
        document.Chart3D.SetOffset(map.MapStartWordAddress)
        document.Chart2D.SetOffsetAndLength(map.MapStartWordAddress, map.XAxisDimension * map.YAxisDimension)
        SelectRange(map.MapStartWordAddress, map.LastWordAddress)
        UpdateButtonProperties()
    End Sub

#End Region

End Class
