Imports Bridalio.Databases
Imports Bridalio.Hardware.Labor
Imports Bridalio.Internals
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Windows.Forms
Imports WeifenLuo.WinFormsUI.Docking

Partial Public Class BxHexDataControl
    Inherits System.Windows.Forms.UserControl
    Implements ILanguageObserver
    Implements IJobQueueEventObserver
    Implements iObserver

    Private ReadOnly _db As DBAccess

    Private _updateOtherHexEditorPosition As Boolean
    Private _updateHexEditorCaretByCaretTextBox As Boolean
    Private _updateCaretTextBoxByHexEditorCaret As Boolean
    Private _lastCheckModel As BxDeviceModel
    Private _lastProgrammerConnected As Boolean

    Private _lastChipVariantID As Integer
    Private _lastForCodeSnippetProgrammer As Boolean

    Friend WithEvents SyncScrollbarsButton2 As BxToolStripButton
    Friend WithEvents ReadJobVerifySignatureButton As BxToolStripMenuItem
    Friend WithEvents ReadJobReadChipButton As BxToolStripMenuItem
    Friend WithEvents ReadJobVerifyDataButton As BxToolStripMenuItem
    Friend WithEvents WriteJobVerifySignatureButton As BxToolStripMenuItem
    Friend WithEvents WriteJobRemoveProtectionBitsButton As BxToolStripMenuItem
    Friend WithEvents WriteJobEraseButton As BxToolStripMenuItem
    Friend WithEvents WriteJobEmptyCheckButton As BxToolStripMenuItem
    Friend WithEvents WriteJobProgramButton As BxToolStripMenuItem
    Friend WithEvents WriteJobVerifyDataButton As BxToolStripMenuItem
    Friend WithEvents WriteJobSetProtectionBits As BxToolStripMenuItem

    Friend WithEvents WriteJobVerifyChipOptions As BxToolStripMenuItem
    Friend WithEvents VerifySignatureButton2 As BxToolStripButton
    Friend WithEvents EraseButton2 As BxToolStripButton
    Friend WithEvents EmptyCheckButton2 As BxToolStripButton
    Friend WithEvents ReadButton2 As BxToolStripButton
    Friend WithEvents WriteButton2 As BxToolStripButton
    Friend WithEvents CompareButton2 As BxToolStripButton
    Friend WithEvents SetProtectionBitsButton2 As BxToolStripButton
    Friend WithEvents DeleteProtectionBitsButton2 As BxToolStripButton
    Friend WithEvents VerifySignatureButton As BxToolStripMenuItem
    Friend WithEvents EraseButton As BxToolStripMenuItem
    Friend WithEvents EmptyCheckButton As BxToolStripMenuItem
    Friend WithEvents ReadButton As BxToolStripMenuItem
    Friend WithEvents WriteButton As BxToolStripMenuItem
    Friend WithEvents CompareButton As BxToolStripMenuItem
    Friend WithEvents SetProtectionBitsButton As BxToolStripMenuItem
    Friend WithEvents DeleteProtectionBitsButton As BxToolStripMenuItem

    Friend WithEvents StatusSelectionStartNumberbox As BxNumberBox
    Friend WithEvents StatusSelectionEndNumberbox As BxNumberBox

    ''' <summary>
    ''' Recomputes the action states only when the programmer, its model, the chip variant or the
    ''' code-snippet flag differs from the last run; the four cached fields are written at the end,
    ''' so they must stay after every state update.
    ''' </summary>
    Public Sub CheckValidOperations()
        Dim model As BxDeviceModel = BxDeviceModel.NotRecognized
        Dim isConnected As Boolean
        Dim forCodeSnippetProgrammer As Boolean
        ' With no programmer selected, the model stays NotRecognized and every action below ends
        ' up disabled.
        If SelectedProgrammer IsNot Nothing Then
            model = SelectedProgrammer.DeviceModel
            isConnected = True
            forCodeSnippetProgrammer = SelectedProgrammer.UsesCodeSnippets
        End If

        If (isConnected <> _lastProgrammerConnected OrElse
            model <> _lastCheckModel OrElse
            ChipVariantID <> _lastChipVariantID) Or
            forCodeSnippetProgrammer <> _lastForCodeSnippetProgrammer Then
            ' Each toolbar button decides; its menu item and job-option entries copy its Enabled
            ' state. Checked combines that state with the Boolean kept in the item's Tag, so a
            ' disabled option is always unchecked.
            VerifySignatureButton2.Enabled = isConnected And _db.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.ReadSignatur, model, forCodeSnippetProgrammer)
            VerifySignatureButton.Enabled = VerifySignatureButton2.Enabled
            WriteJobVerifySignatureButton.Enabled = VerifySignatureButton2.Enabled
            WriteJobVerifySignatureButton.Checked = WriteJobVerifySignatureButton.Enabled And CBool(WriteJobVerifySignatureButton.Tag)
            ReadJobVerifySignatureButton.Enabled = VerifySignatureButton2.Enabled
            ReadJobVerifySignatureButton.Checked = ReadJobVerifySignatureButton.Enabled And CBool(ReadJobVerifySignatureButton.Tag)

            EraseButton2.Enabled = isConnected And _db.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.EraseChip, model, forCodeSnippetProgrammer)
            EraseButton.Enabled = EraseButton2.Enabled
            WriteJobEraseButton.Enabled = EraseButton2.Enabled
            WriteJobEraseButton.Checked = WriteJobEraseButton.Enabled And CBool(WriteJobEraseButton.Tag)

            ' Empty check, read and compare all depend on ReadChip support.
            EmptyCheckButton2.Enabled = isConnected And _db.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.ReadChip, model, forCodeSnippetProgrammer)
            EmptyCheckButton.Enabled = EmptyCheckButton2.Enabled
            WriteJobEmptyCheckButton.Enabled = EmptyCheckButton2.Enabled
            WriteJobEmptyCheckButton.Checked = WriteJobEmptyCheckButton.Enabled And CBool(WriteJobEmptyCheckButton.Tag)

            ReadButton2.Enabled = isConnected And _db.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.ReadChip, model, forCodeSnippetProgrammer)
            ReadButton.Enabled = ReadButton2.Enabled
            ReadJobReadChipButton.Enabled = ReadButton2.Enabled
            ReadJobReadChipButton.Checked = ReadJobReadChipButton.Enabled And CBool(ReadJobReadChipButton.Tag)

            WriteButton2.Enabled = isConnected And _db.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.ProgramChip, model, forCodeSnippetProgrammer)
            WriteButton.Enabled = WriteButton2.Enabled
            WriteJobProgramButton.Enabled = WriteButton2.Enabled
            WriteJobProgramButton.Checked = WriteJobProgramButton.Enabled And CBool(WriteJobProgramButton.Tag)

            CompareButton2.Enabled = isConnected And _db.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.ReadChip, model, forCodeSnippetProgrammer)
            CompareButton.Enabled = CompareButton2.Enabled
            WriteJobVerifyDataButton.Enabled = CompareButton2.Enabled
            WriteJobVerifyDataButton.Checked = WriteJobVerifyDataButton.Enabled And CBool(WriteJobVerifyDataButton.Tag)
            ReadJobVerifyDataButton.Enabled = CompareButton2.Enabled
            ReadJobVerifyDataButton.Checked = ReadJobVerifyDataButton.Enabled And CBool(ReadJobVerifyDataButton.Tag)

            SetProtectionBitsButton2.Enabled = isConnected And _db.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.ProtectChip, model, forCodeSnippetProgrammer)
            DeleteProtectionBitsButton2.Enabled = isConnected And _db.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.UnprotectChip, model, forCodeSnippetProgrammer)

            SetProtectionBitsButton.Enabled = SetProtectionBitsButton2.Enabled
            WriteJobSetProtectionBits.Enabled = SetProtectionBitsButton2.Enabled
            WriteJobSetProtectionBits.Checked = WriteJobSetProtectionBits.Enabled And CBool(WriteJobSetProtectionBits.Tag)

            WriteJobVerifyChipOptions.Enabled = isConnected And _db.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.ReadChipOptions, model, forCodeSnippetProgrammer)
            WriteJobVerifyChipOptions.Checked = WriteJobVerifyChipOptions.Enabled And CBool(WriteJobVerifyChipOptions.Tag)
            ' With a chip variant of -1 no chip defaults are read and the Checked values set above
            ' remain. These lines override the Checked values set earlier for program and set
            ' protection bits, so they must run after them.
            If ChipVariantID <> -1 Then
                Dim id = _db.GetChipIDFromChipVariantID(ChipVariantID)
                WriteJobProgramButton.Checked = WriteJobProgramButton.Enabled And CBool(WriteJobProgramButton.Tag) And _db.GetDataInteger("SELECT ProgramChipWithBufferByDefaultOn FROM Chip WHERE ChipID = " & id, False) <> 0
                WriteJobSetProtectionBits.Checked = WriteJobSetProtectionBits.Enabled And CBool(WriteJobSetProtectionBits.Tag) And _db.GetDataInteger("SELECT SetProtectionBitsByDefaultOn FROM Chip WHERE ChipID = " & id, False) <> 0
                WriteJobVerifyChipOptions.Checked = WriteJobVerifyChipOptions.Enabled And CBool(WriteJobVerifyChipOptions.Tag) And _db.GetDataInteger("SELECT SetProtectionBitsByDefaultOn FROM Chip WHERE ChipID = " & id, False) <> 0
            End If
            DeleteProtectionBitsButton.Enabled = DeleteProtectionBitsButton2.Enabled
            WriteJobRemoveProtectionBitsButton.Enabled = DeleteProtectionBitsButton2.Enabled
            WriteJobRemoveProtectionBitsButton.Checked = WriteJobRemoveProtectionBitsButton.Enabled And CBool(WriteJobRemoveProtectionBitsButton.Tag)

            ' Written last so a change is detected again on the next call if anything above
            ' throws.
            _lastCheckModel = model
            _lastProgrammerConnected = isConnected
            _lastChipVariantID = ChipVariantID
            _lastForCodeSnippetProgrammer = forCodeSnippetProgrammer
        End If
    End Sub

#Region "Suchen Ersetzen"


    Private Sub SearchAndReplace()
        If ActiveHexEditor Is Nothing Then Return
        Dim dlg As HexEditorFindReplaceForm = HexEditorFindReplaceForm.GetInstance(ActiveHexEditor)
        Dim s As String = ""
        ' Owning the dialog keeps it above the parent form.
        dlg.Owner = ParentForm

        ' Only selections of up to 1024 bytes seed the search text, as two-digit hex bytes
        ' separated by spaces, for example three bytes giving "0A FF 12". Larger selections clear
        ' it.
        If ActiveHexEditor.SelectionManager.SelectedSpanOffsetBased.AbsLength <= 1024 Then
            ' Math.Min keeps CInt from overflowing. With an empty selection the loop never runs, s
            ' stays empty and the previous search text is kept.
            For n As Integer = 0 To CInt(Math.Min(ActiveHexEditor.SelectionManager.SelectionLengthOffsetBased - 1, Integer.MaxValue))
                s &= Bridalio.Shared.Formating.ConvertToHex(ActiveHexEditor.SelectionManager.SelectedBytes(n), 2, True) & " "
            Next
            If s <> "" Then
                dlg.txtSearch.Text = s.Trim
            End If
        Else
            dlg.txtSearch.Text = ""
        End If
        dlg.Show()
        dlg.BringToFront()
        dlg.txtSearch.Focus()
    End Sub

#End Region

    Private Sub EditorToplineChanged(sender As Object, e As EventArgs)
        If SyncScrollbarsButton2.Checked Then
            ' While set, the Select calls on the other editors raise selection events that
            ' EditorSelectionChanged must ignore, so the status boxes keep showing the active
            ' editor.
            _updateOtherHexEditorPosition = True
            If _dockPanel IsNot Nothing Then
                For Each thisForm In _dockPanel.Documents
                    Dim f As DockContent = TryCast(thisForm, DockContent)
                    If f IsNot Nothing AndAlso f.Controls.Count > 0 Then
                        Dim c = TryCast(f.Controls(0), BxHexDataDocument)
                        Dim otherEditor As BxHexeditor = If(c IsNot Nothing, c.HexEditor, Nothing)
                        If otherEditor IsNot Nothing AndAlso otherEditor IsNot ActiveHexEditor Then
                            ' Every other open hex document gets the active editor's selection and
                            ' top line.
                            otherEditor.SelectionManager.Select(ActiveHexEditor.SelectionManager.SelectionStart, ActiveHexEditor.SelectionManager.SelectionLength)
                            otherEditor.TopLine = ActiveHexEditor.TopLine
                        End If
                    End If
                Next
            End If
            _updateOtherHexEditorPosition = False
        End If
    End Sub


    Private Sub EditorSelectionChanged(sender As Object, e As EventArgs)
        If Not _updateOtherHexEditorPosition Then
            ' While set, writing the number boxes does not feed back into the editor through
            ' ManualSelection_ValueChangedByUser.
            _updateCaretTextBoxByHexEditorCaret = True
            ShowCaretPosition()
            _updateCaretTextBoxByHexEditorCaret = False
            UpdateEditorInfoToolBar()
            HexEditorFindReplaceForm.GetInstance(ActiveHexEditor).HexeditorCaretMove()
        End If
        ' Runs even during scroll syncing so the buttons follow every selection change.
        UpdateButtonProperties()
    End Sub
    Private Sub ShowCaretPosition()

        ' Skipped while the boxes themselves drive the selection, so the value being typed is not
        ' overwritten.
        If ActiveHexEditor Is Nothing OrElse _updateHexEditorCaretByCaretTextBox Then Return
        With ActiveHexEditor
            Dim selection = .SelectionManager
            Dim document = .Document
            Dim startSelection = selection.SelectionStart
            Dim selectionLength = selection.SelectionLength
            ' Converts start and length to an inclusive start and end. Start 10, length 4 shows 10
            ' and 13. A backward selection with start 10, length -4 shows 9 and 6. Length 0 shows
            ' the start in both boxes.
            If selectionLength > 0 Then
                selectionLength -= 1
            ElseIf selectionLength < 0 Then
                startSelection -= 1
                selectionLength += 1
            End If
            StatusSelectionStartNumberbox.LongValue = Math.Max(0, Math.Min(startSelection, document.WordCount))
            StatusSelectionEndNumberbox.LongValue = Math.Max(0, Math.Min(startSelection + selectionLength, document.WordCount))
            ' IsUpdateing is true during the BeginUpdate in ManualSelection_ValueChangedByUser, so
            ' typing in a box does not move focus to the editor.
            If Not .IsUpdateing Then
                .Focus()
            End If
        End With
    End Sub

    Private Sub SelectionEndNumberbox_GotFocus(sender As Object, e As EventArgs) Handles StatusSelectionEndNumberbox.GotFocus
        ' Selecting all lets a typed value replace the old one.
        StatusSelectionEndNumberbox.SelectAll()
    End Sub

    Private Sub ManualSelection_ValueChangedByUser(sender As Object, e As EventArgs) Handles StatusSelectionStartNumberbox.ValueChanged, StatusSelectionEndNumberbox.ValueChanged
        Dim hexedit As BxHexeditor = ActiveHexEditor
        If hexedit Is Nothing Then Return
        hexedit.BeginUpdate()
        If Not _updateCaretTextBoxByHexEditorCaret Then
            If sender Is StatusSelectionStartNumberbox Then
                SetManualSelectionFocusedOnFirstNumberbox()
            Else
                SetManualSelectionFocusedOnSecondNumberbox()
            End If
        End If
        hexedit.EndUpdate()
    End Sub

    Private Sub SetManualSelectionFocusedOnFirstNumberbox()
        If ActiveHexEditor Is Nothing Then Return
        Dim start As Long
        Dim length As Long
        _updateHexEditorCaretByCaretTextBox = True
        ' An end at or after the start selects inclusively, so 10 and 13 become Select(10, 4).
        If StatusSelectionEndNumberbox.LongValue >= StatusSelectionStartNumberbox.LongValue Then
            start = Math.Max(0, Math.Min(ActiveHexEditor.Document.WordCount, StatusSelectionStartNumberbox.LongValue))
            length = StatusSelectionEndNumberbox.LongValue - StatusSelectionStartNumberbox.LongValue + 1
            ActiveHexEditor.SelectionManager.Select(start, length)
        Else
            ' An end before the start gives a backward selection with negative length, so 9 and 6
            ' become Select(10, -4), the inverse of ShowCaretPosition.
            start = Math.Max(0, Math.Min(ActiveHexEditor.Document.WordCount, StatusSelectionStartNumberbox.LongValue + 1))
            length = StatusSelectionEndNumberbox.LongValue - Math.Min(StatusSelectionStartNumberbox.LongValue, ActiveHexEditor.Document.WordCount - 1) - 1
            ActiveHexEditor.SelectionManager.Select(start, length)
            ' The start box is clamped to the last word only after the selection was built from
            ' its unclamped value.
            StatusSelectionStartNumberbox.LongValue = Math.Min(ActiveHexEditor.Document.WordCount - 1, StatusSelectionStartNumberbox.LongValue)
        End If
        ActiveHexEditor.ForceCaretVisibility(BxVerticalAlignment.Top)
        _updateHexEditorCaretByCaretTextBox = False
    End Sub


    Private Sub SetManualSelectionFocusedOnSecondNumberbox()
        If ActiveHexEditor Is Nothing Then Return
        _updateHexEditorCaretByCaretTextBox = True
        Dim start = StatusSelectionStartNumberbox.LongValue
        Dim length As Long
        If StatusSelectionEndNumberbox.LongValue < StatusSelectionStartNumberbox.LongValue Then
            ' Same inclusive and backward rules as the first box. The end box is clamped to the
            ' last word, but the length was already computed from the unclamped value.
            start += 1
            length = StatusSelectionEndNumberbox.LongValue - StatusSelectionStartNumberbox.LongValue - 1
        Else
            length = StatusSelectionEndNumberbox.LongValue - StatusSelectionStartNumberbox.LongValue + 1
        End If
        StatusSelectionEndNumberbox.LongValue = Math.Min(StatusSelectionEndNumberbox.LongValue, ActiveHexEditor.Document.WordCount - 1)
        ActiveHexEditor.SelectionManager.Select(start, length)
        ActiveHexEditor.ForceCaretVisibility(BxVerticalAlignment.Top)
        _updateHexEditorCaretByCaretTextBox = False
    End Sub
End Class
