Imports System.ComponentModel
Imports System.Windows.Forms
Imports Bridalio.Database
Imports Bridalio.Hardware.Calculations
Imports Bridalio.Hardware.DeviceManager
Imports Bridalio.Hardware.LastUsed
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.BxModbusConstants
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Shared.Checksum
Imports Bridalio.Shared.Web
Imports Bridalio.Windows.Forms

Partial Public Class BxHexDataControl
    Inherits UserControl
    Implements IObserver

    ''' <summary>
    ''' Shows the 3Ddata of the current active file.
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
    Private Sub Mode3DButton_Click(sender As Object,
                                   e As EventArgs) Handles Mode3DButton.Click, Mode3DButton2.Click

        ' Switches to the 3D chart and then enables the chart tools that only apply in that view.
        HexDataViewMode(BxTunerViewMode.Chart3D)

        ChartModeRotateButton2.Enabled = True
        ChartModeRotateButton.Enabled = True
        ChartModeZoomButton2.Enabled = True
        ChartModeZoomButton.Enabled = True
        ChartModeMoveButton.Enabled = True
        ChartModeMoveButton2.Enabled = True
        ChartModeZoomButton2.Enabled = True
        Chart3DDimensionX.Enabled = True
        Chart3DDimensionY.Enabled = True
        ActualValuesButton2.Enabled = True
        OriginalValuesButton2.Enabled = True

    End Sub

    Private Sub Wordlen8BitButton_Click(sender As Object,
                                        e As EventArgs) Handles Wordlen8BitButton.Click, WordLen8BitButton2.Click

        ' BytesPerBlock is the word size in bytes: 1, 2, 3, 4 or 8 for 8, 16, 24, 32 or 64 bits.
        ' The buttons are refreshed so the checked state matches.
        Me.ActiveHexDataDocument.BytesPerBlock = 1

        UpdateButtonProperties()

    End Sub

    Private Sub Wordlen16BitButton_Click(sender As Object,
                                         e As EventArgs) Handles Wordlen16BitButton.Click, WordLen16BitButton2.Click

        Me.ActiveHexDataDocument.BytesPerBlock = 2

        UpdateButtonProperties()

    End Sub

    Private Sub Wordlen32BitButton_Click(sender As Object,
                                         e As EventArgs) Handles Wordlen32BitButton.Click, WordLen32BitButton2.Click

        Me.ActiveHexDataDocument.BytesPerBlock = 4

        UpdateButtonProperties()

    End Sub

    Private Sub Wordlen64BitButton_Click(sender As Object,
                                         e As EventArgs) Handles Wordlen64BitButton.Click, WordLen64BitButton2.Click

        Me.ActiveHexDataDocument.BytesPerBlock = 8

        UpdateButtonProperties()

    End Sub

    Private Sub BigEndianButton_Click(sender As Object,
                                      e As EventArgs) Handles BigEndianButton.Click

        ' The buttons are refreshed so the checked byte order matches the document.
        Me.ActiveHexDataDocument.Endian = BxByteOrder.BigEndian

        UpdateButtonProperties()

    End Sub

    Private Sub LittleEndianButton_Click(sender As Object,
                                         e As EventArgs) Handles LittleEndianButton.Click

        Me.ActiveHexDataDocument.Endian = BxByteOrder.LittleEndian

        UpdateButtonProperties()

    End Sub

    Private Sub LesserWordsButton_Click(sender As Object,
                                        e As EventArgs) Handles LesserWordsButton.Click, LesserWordsPerLineButton.Click, LesserWordsPerLineButton2.Click

        ActiveHexEditor().DecreaseWidth()

    End Sub

    Private Sub MoreWordsButton_Click(sender As Object,
                                      e As EventArgs) Handles MoreWordsButton.Click, MoreWordsPerLineButton.Click, MoreWordsPerLineButton2.Click

        ActiveHexEditor().IncreaseWidth()

    End Sub

    Private Sub LesserIndentButton_Click(sender As Object,
                                         e As EventArgs) Handles LesserIndentButton.Click, LesserIndentButton2.Click

        ActiveHexEditor().ChangeLineIndent(False)

    End Sub

    Private Sub MoreIndentButton_Click(sender As Object,
                                       e As EventArgs) Handles MoreIndentButton.Click, MoreIndentButton2.Click

        ActiveHexEditor().ChangeLineIndent(True)

    End Sub

    Private Sub LeftHexNumbersButton_Click(sender As Object,
                                           e As EventArgs) Handles LeftHexNumbersButton.Click, LeftHexNumbersButton2.Click

        ' Both twin buttons pass the "2" variant, so the chosen type is identified the same way
        ' whichever was clicked.
        LeftEditorTypeButton(LeftHexNumbersButton2)

    End Sub

    Private Sub LeftDecimalNumbersButton_Click(sender As Object,
                                               e As EventArgs) Handles LeftDecimalNumbersButton.Click, LeftDecimalNumbersButton2.Click

        LeftEditorTypeButton(LeftDecimalNumbersButton2)

    End Sub

    Private Sub LeftTextButton_Click(sender As Object,
                                     e As EventArgs) Handles LeftTextButton.Click, LeftTextButton2.Click

        LeftEditorTypeButton(LeftTextButton2)

    End Sub

    Private Sub LeftTextWordButton2_Click(sender As Object, e As EventArgs) Handles LeftTextWordButton.Click, LeftTextWordButton2.Click, LeftTextWord2Button.Click

        LeftEditorTypeButton(LeftTextWordButton2)

    End Sub

    Private Sub LeftBitNumbersButton_Click(sender As Object,
                                           e As EventArgs) Handles LeftBitNumbersButton.Click, LeftBitNumbersButton2.Click

        LeftEditorTypeButton(LeftBitNumbersButton2)

    End Sub

    Private Sub LeftBarsButton_Click(sender As Object,
                                     e As EventArgs) Handles LeftBarsButton.Click, LeftBarsButton2.Click

        LeftEditorTypeButton(LeftBarsButton2)

    End Sub

    Private Sub LeftDeltaButton_Click(sender As Object,
                                      e As EventArgs) Handles LeftDeltaButton.Click, LeftDeltaButton2.Click

        LeftEditorTypeButton(LeftDeltaButton2)

    End Sub

    Private Sub LeftDeltaPercentButton_Click(sender As Object,
                                             e As EventArgs) Handles LeftDeltaPercentButton.Click, LeftDeltaPercentButton2.Click

        LeftEditorTypeButton(LeftDeltaPercentButton2)

    End Sub

    Private Sub LeftActualValuesButton_Click(sender As Object,
                                             e As EventArgs) Handles LeftActualValuesButton.Click, LeftActualValuesButton2.Click, LeftCurrentValuesButton.Click

        ' Shared by the left and right handlers; the button passed tells which values are shown.
        EditorShowButton(LeftActualValuesButton2)

    End Sub

    Private Sub LeftOriginalValuesButton_Click(sender As Object,
                                               e As EventArgs) Handles LeftOriginalValuesButton.Click, LeftOriginalValuesButton2.Click

        EditorShowButton(LeftOriginalValuesButton2)

    End Sub

    Private Sub RightHexNumbersButton_Click(sender As Object,
                                            e As EventArgs) Handles RightHexNumbersButton.Click, RightHexNumbersButton2.Click

        RightEditorTypeButton(RightHexNumbersButton2)

    End Sub

    Private Sub RightDecimalNumbersButton_Click(sender As Object,
                                                e As EventArgs) Handles RightDecimalNumbersButton.Click, RightDecimalNumbersButton2.Click

        RightEditorTypeButton(RightDecimalNumbersButton2)

    End Sub

    Private Sub RightTextButton_Click(sender As Object,
                                      e As EventArgs) Handles RightTextButton.Click, RightTextButton2.Click

        RightEditorTypeButton(RightTextButton2)

    End Sub

    Private Sub RightTextWordButton2_Click(sender As Object, e As EventArgs) Handles RightTextWordButton.Click, RightTextWordButton2.Click, RightTextWord2Button.Click

        RightEditorTypeButton(RightTextWordButton2)

    End Sub

    Private Sub RightBitNumbersButton_Click(sender As Object,
                                            e As EventArgs) Handles RightBitNumbersButton.Click, RightBitNumbersButton2.Click

        RightEditorTypeButton(RightBitNumbersButton2)

    End Sub

    Private Sub RightBarsButton_Click(sender As Object,
                                      e As EventArgs) Handles RightBarsButton.Click, RightBarsButton2.Click

        RightEditorTypeButton(RightBarsButton2)

    End Sub

    Private Sub RightDeltaButton_Click(sender As Object,
                                       e As EventArgs) Handles RightDeltaButton.Click, RightDeltaButton2.Click

        RightEditorTypeButton(RightDeltaButton2)

    End Sub

    Private Sub RightDeltaPercentButton_Click(sender As Object,
                                              e As EventArgs) Handles RightDeltaPercentButton.Click, RightDeltaPercentButton2.Click

        RightEditorTypeButton(RightDeltaPercentButton2)

    End Sub

    Private Sub RightActualValuesButton_Click(sender As Object,
                                              e As EventArgs) Handles RightActualValuesButton.Click, RightActualValuesButton2.Click, RightCurrentValuesButton.Click

        EditorShowButton(RightActualValuesButton2)

    End Sub

    Private Sub RightOriginalValuesButton_Click(sender As Object,
                                                e As EventArgs) Handles RightOriginalValuesButton.Click, RightOriginalValuesButton2.Click

        EditorShowButton(RightOriginalValuesButton2)

    End Sub

    Private Sub ZoomInButton_Click(sender As Object,
                                   e As EventArgs) Handles ZoomInButton.Click, ZoomInButton2.Click

        Dim document = ActiveHexDataDocument()
        If document Is Nothing Then Exit Sub
        ' Zooming applies only to the table and the 2D chart; in any other view mode the click
        ' does nothing.
        Select Case document.HexDataViewMode
            Case BxTunerViewMode.Tabular
                document.HexEditor().Zoom.ZoomIn()
            Case BxTunerViewMode.Chart2D
                document.Chart2D().ZoomIn()
        End Select

    End Sub

    Private Sub ZoomOutButton_Click(sender As Object,
                                    e As EventArgs) Handles ZoomOutButton.Click, ZoomOutButton2.Click

        Dim document = ActiveHexDataDocument()
        If document Is Nothing Then Exit Sub
        Select Case document.HexDataViewMode
            Case BxTunerViewMode.Tabular
                document.HexEditor().Zoom.ZoomOut()
            Case BxTunerViewMode.Chart2D
                document.Chart2D().ZoomOut()
        End Select

    End Sub

    Private Sub ChartAutoHeightButton_Click(sender As Object,
                                            e As EventArgs) Handles ChartAutoHeightButton.Click, ChartAutoHeightButton2.Click

        ' The "2" button holds the state and its twin is set to match, so both menus show the same
        ' check state whichever was clicked.
        ChartAutoHeightButton2.Checked = Not ChartAutoHeightButton2.Checked
        ChartAutoHeightButton.Checked = ChartAutoHeightButton2.Checked
        ActiveHexDataDocument().AutoSizeHeight(ChartAutoHeightButton2.Checked)

    End Sub

    Private Sub ChartModeMoveButton_Click(sender As Object,
                                          e As EventArgs) Handles ChartModeMoveButton.Click, ChartModeMoveButton2.Click

        ChartCursorMode(ChartModeMoveButton2)

    End Sub

    Private Sub ChartModeRotateButton_Click(sender As Object,
                                            e As EventArgs) Handles ChartModeRotateButton.Click, ChartModeRotateButton2.Click

        ChartCursorMode(ChartModeRotateButton2)

    End Sub

    Private Sub ChartModeZoomButton_Click(sender As Object,
                                          e As EventArgs) Handles ChartModeZoomButton.Click, ChartModeZoomButton2.Click

        ChartCursorMode(ChartModeZoomButton2)

    End Sub

    Private Sub ChartActualValueOffButton_Click(sender As Object,
                                                e As EventArgs) Handles ChartActualValueOffButton.Click, ChartActualValueOffButton2.Click

        ChartCurrentValuesViewMode(BxChart3DViewMode.Off)

    End Sub

    Private Sub ChartActualValueNormalButton_Click(sender As Object,
                                                   e As EventArgs) Handles ChartActualValueNormalButton.Click, ChartActualValueNormalButton2.Click

        ChartCurrentValuesViewMode(BxChart3DViewMode.Standard)

    End Sub

    Private Sub ChartActualValueTransparentButton_Click(sender As Object,
                                                        e As EventArgs) Handles ChartActualValueTransparentButton.Click, ChartActualValueTransparentButton2.Click

        ChartCurrentValuesViewMode(BxChart3DViewMode.Transparent)

    End Sub

    Private Sub ChartActualValueContourButton_Click(sender As Object,
                                                    e As EventArgs) Handles ChartActualValueContourButton.Click, ChartActualValueContourButton2.Click

        ChartCurrentValuesViewMode(BxChart3DViewMode.Contour)

    End Sub

    Private Sub ChartActualValueWireframeButton_Click(sender As Object,
                                                      e As EventArgs) Handles ChartActualValueWireframeButton.Click, ChartActualValueWireframeButton2.Click

        ChartCurrentValuesViewMode(BxChart3DViewMode.WireFrame)

    End Sub

    Private Sub ChartActualValueFlatButton_Click(sender As Object,
                                                 e As EventArgs) Handles ChartActualValueFlatButton.Click, ChartActualValueFlatButton2.Click

        ChartCurrentValuesViewMode(BxChart3DViewMode.Flat)

    End Sub

    Private Sub ChartOriginalValueOffButton_Click(sender As Object,
                                                  e As EventArgs) Handles ChartOriginalValueOffButton.Click, ChartOriginalValueOffButton2.Click

        ChartOriginalValuesViewMode(BxChart3DViewMode.Off)

    End Sub

    Private Sub ChartOriginalValueNormalButton_Click(sender As Object,
                                                     e As EventArgs) Handles ChartOriginalValueNormalButton.Click, ChartOriginalValueNormalButton2.Click

        ChartOriginalValuesViewMode(BxChart3DViewMode.Standard)

    End Sub

    Private Sub ChartOriginalValueTransparentButton_Click(sender As Object,
                                                          e As EventArgs) Handles ChartOriginalValueTransparentButton.Click, ChartOriginalValueTransparentButton2.Click

        ChartOriginalValuesViewMode(BxChart3DViewMode.Transparent)

    End Sub

    Private Sub ChartOriginalValueContourButton_Click(sender As Object,
                                                      e As EventArgs) Handles ChartOriginalValueContourButton.Click, ChartOriginalValueContourButton2.Click

        ChartOriginalValuesViewMode(BxChart3DViewMode.Contour)

    End Sub

    Private Sub ChartOriginalValueWireframeButton_Click(sender As Object,
                                                        e As EventArgs) Handles ChartOriginalValueWireframeButton.Click, ChartOriginalValueWireframeButton2.Click

        ChartOriginalValuesViewMode(BxChart3DViewMode.WireFrame)

    End Sub

    Private Sub ChartOriginalValueFlatButton_Click(sender As Object,
                                                   e As EventArgs) Handles ChartOriginalValueFlatButton.Click, ChartOriginalValueFlatButton2.Click

        ChartOriginalValuesViewMode(BxChart3DViewMode.Flat)

    End Sub

    Private Sub BlinkLEDButton_Click(sender As Object,
                                     e As EventArgs) Handles BlinkLEDButton.Click

        ' The LED is blinked only when a connected programmer is selected and refreshed.
        If TestAndRefreshProgrammerSelection() Then
            SelectedProgrammer.ShowProgrammer()
        End If

    End Sub

    Private Sub OpenChipBrowserButton_Click(sender As Object,
                                            e As EventArgs) Handles OpenChipBrowserButton.Click

        OpenChipBrowser()

    End Sub

    Private Sub OpenChipBrowser()

        Dim browser = ChipBrowser.GetInstance()

        If TestAndRefreshProgrammerSelection() Then
            browser.ShowChipsForProgrammerID = SelectedProgrammer.ProgrammerID
            browser.ShowChipsForProgrammerHardwareVersion = SelectedProgrammer.HardwareVersion
        Else
            ' Used when no connected programmer is selected, so the browser is not filtered by a
            ' real programmer.
            browser.ShowChipsForProgrammerID = -1
            browser.ShowChipsForProgrammerHardwareVersion = "01.00"
        End If

        browser.UpdateView()

        ' Only a confirmed dialog changes the chip. The last-used list is refilled before the
        ' variant is set, so the combo box already holds the chosen chip.
        If browser.ShowDialog() = DialogResult.OK Then
            FillComboBoxWithLastUsedChips()
            SetChipVariant(browser.ChipVariantID, browser.ManufacturerAndChipName)
            DisplayChipName(browser.ManufacturerAndChipName, True)
            RefreshSocketImage()
        End If


    End Sub

    Private Sub AutoIdentifyChipButton_Click(sender As Object,
                                             e As EventArgs) Handles AutoIdentifyChipButton.Click, AutoIdentifyChipButton2.Click

        ' The wait cursor is restored in Finally, so an exception from the hardware does not leave
        ' it showing.
        Cursor = Cursors.WaitCursor
        Try
            If TestAndRefreshProgrammerSelection() Then
                If SelectedProgrammer.AutoIdentifyChip() Then
                    ' The chip is recorded as last used before the list is refilled, so it appears
                    ' in the combo box straight away.
                    LastUsedChips.GetInstance().SetIntoLastUsed(
                        SelectedProgrammer.ChipWorkData.SelectedChipVariantData.ChipVariantID,
                        SelectedProgrammer.ChipWorkData.ChipData.FullName)
                    FillComboBoxWithLastUsedChips()
                    SetChipVariant(SelectedProgrammer.ChipWorkData.SelectedChipVariantData.ChipVariantID,
                                   SelectedProgrammer.ChipWorkData.SelectedChipVariantData.ChipVariantName)
                    DisplayChipName(SelectedProgrammer.ChipWorkData.ChipData.FullName, True)
                End If
                ' The socket image is refreshed even when identification fails, so it matches the
                ' current selection.
                RefreshSocketImage()
            Else
                BxMsgBox.ShowDialog(StringProvider.Strings.Programmer.PleaseChooseAConnectedProgrammer)
                ' Opens the devices menu after the message, so the user can pick a programmer at
                ' once.
                OpenDevicesMenuToChooseProgrammer()
            End If
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ChipOptionsButton_Click(sender As Object,
                                        e As EventArgs) Handles ChipOptionsButton.Click, ChipOptionsButton2.Click

        ' Without a selected programmer, the chip options form is opened as if code snippets are
        ' not supported.
        Dim usesCodeSnippets As Boolean = False

        If SelectedProgrammer IsNot Nothing Then
            usesCodeSnippets = SelectedProgrammer.UsesCodeSnippets
        End If

        ' The form returns the settings to keep; the stored settings are replaced by its result.
        _chipOptionSettings = BxChipOptions.ShowChipOptionForm(
            Me.ChipVariantID,
            Me._chipOptionSettings,
            Me.ActiveHexEditor,
            ProcessControlMode.HexEditor,
            usesCodeSnippets)

    End Sub

    Private Sub SerialNumbersButton_Click(sender As Object,
                                          e As EventArgs) Handles SerialNumbersButton.Click, SerialNumbersButton2.Click

        Dim serialNumbersForm As SerialNumbers =
            New SerialNumbers()

        serialNumbersForm.ShowSerialNumberSet(
            Me._serialNumberSet)

        ' Edits are kept only when the dialog is confirmed; cancelling keeps the previous set.
        If (serialNumbersForm.ShowDialog = DialogResult.OK) Then
            Me._serialNumberSet = serialNumbersForm.GetSerialNumberSet()
        End If

    End Sub

    Private Sub VerifySignatureButton_Click(sender As Object, e As EventArgs) Handles VerifySignatureButton.Click, VerifySignatureButton2.Click

        DoSingleProcessJob(BxProcessJob.VerifyDestinationChipSignature)

    End Sub

    Private Sub EraseButton_Click(sender As Object, e As EventArgs) Handles EraseButton.Click, EraseButton2.Click

        DoSingleProcessJob(BxProcessJob.EraseChip)

    End Sub

    Private Sub EmptyCheckButton_Click(sender As Object, e As EventArgs) Handles EmptyCheckButton.Click, EmptyCheckButton2.Click

        DoSingleProcessJob(BxProcessJob.CheckChipIsEmpty)

    End Sub

    Private Sub ReadButton_Click(sender As Object, e As EventArgs) Handles ReadButton.Click, ReadButton2.Click

        DoSingleProcessJob(BxProcessJob.ReadChipDataIntoBuffer)

    End Sub

    Private Sub WriteButton_Click(sender As Object, e As EventArgs) Handles WriteButton.Click, WriteButton2.Click

        ' Programming needs buffer data from an open editor. Jobs that only touch the chip do not
        ' check for one.
        If ActiveHexEditor IsNot Nothing Then
            DoSingleProcessJob(BxProcessJob.ProgramChipDataWithBuffer)
        Else
            BxMsgBox.ShowDialog(StringProvider.Strings.Files.Messages.PleaseOpenAFileFirst)
        End If

    End Sub

    Private Sub CompareButton_Click(sender As Object, e As EventArgs) Handles CompareButton.Click, CompareButton2.Click

        ' Comparing needs an open editor buffer as the reference.
        If ActiveHexEditor IsNot Nothing Then
            DoSingleProcessJob(BxProcessJob.VerifyDestinationChipDataWithBuffer)
        Else
            BxMsgBox.ShowDialog(StringProvider.Strings.Files.Messages.PleaseOpenAFileFirst)
        End If

    End Sub

    Private Sub SetProtectionBitsButton_Click(sender As Object, e As EventArgs) Handles SetProtectionBitsButton.Click, SetProtectionBitsButton2.Click

        DoSingleProcessJob(BxProcessJob.SetProtectionBits)

    End Sub

    Private Sub DeleteProtectionBitsButton_Click(sender As Object, e As EventArgs) Handles DeleteProtectionBitsButton.Click, DeleteProtectionBitsButton2.Click

        DoSingleProcessJob(BxProcessJob.RemoveProtectionBits)

    End Sub

    Private Sub CloseActiveDocument()
        If _dockPanel IsNot Nothing AndAlso _dockPanel.ActiveDocument IsNot Nothing Then
            ' The active dock document is closed through its Form.
            CType(_dockPanel.ActiveDocument, System.Windows.Forms.Form).Close()
        End If
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click, CloseButton2.Click
        ' The tab context menu's close targets the tab the menu was opened on, which need not be
        ' the active document. The reference is cleared so a later plain close uses the active
        ' document again.
        If (sender Is CloseButton2 AndAlso _tabContextMenuDocument IsNot Nothing) Then
            CType(_tabContextMenuDocument.DockPage, System.Windows.Forms.Form).Close()
            _tabContextMenuDocument = Nothing
            Return
        End If

        CloseActiveDocument()
    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As CancelEventArgs) Handles ContextMenuStrip1.Opening, TabContextMenuStrip.Opening
        ' The document is captured before the cancel check, so it is set even when the menu does
        ' not open.
        _tabContextMenuDocument = ActiveHexDataDocument()
        ' Without an active editor the context menu is not shown at all.
        If ActiveHexEditor() Is Nothing Then
            e.Cancel = True
            Return
        End If

        Dim editor = ActiveHexEditor()
        If editor IsNot Nothing Then
            Me.SaveButton2.Enabled = editor.Document.IsModified
        End If
    End Sub

    Private Sub CloseAllDocumentsButton_Click(sender As Object, e As EventArgs) Handles CloseAllDocumentsButton.Click, CloseAllDocumentsButton2.Click
        CloseAllDocuments()
    End Sub

    Public Sub CloseAllDocuments()
        ' Closes every hex-editor document through its dock page form.
        For Each document In GetAllHexeditorDocuments()
            CType(document.DockPage, System.Windows.Forms.Form).Close()
        Next
    End Sub
    Private Sub CloseAllOtherDocumentsButton_Click(sender As Object, e As EventArgs) Handles CloseAllOtherDocumentsButton.Click, CloseAllOtherDocumentsButton2.Click
        If ActiveHexEditor() IsNot Nothing Then
            ' Falls back to the active document when the command did not come from the tab context
            ' menu.
            Dim activeDocument = If(_tabContextMenuDocument, ActiveHexDataDocument())

            For Each Document In GetAllHexeditorDocuments()
                If Document IsNot activeDocument Then
                    CType(Document.DockPage, System.Windows.Forms.Form).Close()
                End If
            Next

            ' Cleared so the stored tab does not affect a later close command.
            _tabContextMenuDocument = Nothing
        End If

    End Sub


    Private Sub ChecksumAlgoButton_Click(sender As Object, e As EventArgs) Handles CRC16CCITTFAlsetFFFFMenuItem.Click, SumMenuItem.Click, CRC32MenuItem.Click, CRC16CCITTFAlsetFFFFMenuItem3.Click, CRC16CCITTFAlsetFFFFMenuItem4.Click, CRC16MenuItem.Click, CRC16CCITTFAlsetFFFFMenuItem2.Click, ChecksumOffButton.Click, ChecksumSumButton.Click, ChecksumSum32Button.Click, ChecksumMD5Button.Click, ChecksumSha1Button.Click, ChecksumCRC32Button.Click, ChecksumEPT1CRC16Button.Click
        Me.ChecksumButton(sender)
    End Sub

    Private Function GetLastCalculatedChecksum() As String
        Dim result As String = Nothing

        ' The menu text is expected as "<name>: <value>"; for example "CRC32: 1A2B3C4D" yields
        ' "1A2B3C4D". Text without a colon, or a failed substring, yields Nothing.
        If ChecksumMenu.Text.Contains(":") Then
            Try
                result = Trim(ChecksumMenu.Text.Substring(ChecksumMenu.Text.IndexOf(":"c) + 1))
            Catch ex As Exception
                result = Nothing
            End Try
        End If
        Return result
    End Function

    Private Sub ChecksumCopyToClipboardButton_Click(sender As Object, e As EventArgs) Handles ChecksumCopyToClipboardButton.Click
        Clipboard.SetText(GetLastCalculatedChecksum())
    End Sub

    Private Sub ChecksumMenu_DropDownOpening(sender As Object, e As EventArgs) Handles ChecksumMenu.DropDownOpening
        Dim lastValue = GetLastCalculatedChecksum()
        ' Copying is offered only once a checksum value is shown in the menu text.
        ChecksumCopyToClipboardButton.Enabled = Not String.IsNullOrEmpty(lastValue)
    End Sub

    Private Sub ToggleEndinessButton_Click(sender As Object, e As EventArgs) Handles ToggleEndinessButton.Click
        ' The direction is read from the editor's current byte order: little endian switches to
        ' big, and any other order becomes little endian.
        If ActiveHexEditor().ByteOrder = BxByteOrder.LittleEndian Then
            ActiveHexDataDocument().Endian = BxByteOrder.BigEndian
        Else
            ActiveHexDataDocument().Endian = BxByteOrder.LittleEndian
        End If
        UpdateButtonProperties()
    End Sub

    Private Sub GotoFirstNotFFButton_Click(sender As Object, e As EventArgs) Handles GotoFirstNotFFButton.Click, GotoFirstNotFFButton2.Click
        ActiveHexEditor().SetCaretToFirstNotFFPos()
    End Sub

    Private Sub GotoNextNotFFButton_Click(sender As Object, e As EventArgs) Handles GotoNextNotFFButton.Click, GotoNextNotFFButton2.Click
        ActiveHexEditor().SetCaretToNextNotFFPos()
    End Sub

    Private Sub GotoLastNotFFButton_Click(sender As Object, e As EventArgs) Handles GotoLastNotFFButton.Click, GotoLastNotFFButton2.Click
        ActiveHexEditor().SetCaretToLastNotFFPos()
    End Sub

    Private Sub ChooseChipButton_DropDownOpening(sender As Object, e As EventArgs) Handles ChooseChipButton.DropDownOpening
        Me.FillComboBoxWithLastUsedChips()
        ' With no last-used chips there is nothing to pick from the drop-down, so the chip browser
        ' opens instead.
        If (ChooseChipButton.DropDownItems.Count = 0) Then OpenChipBrowser()
    End Sub

#Region "Hardware Functions"

    Private Sub ReadJobDestination_Clicked(sender As Object, e As EventArgs) Handles ReadJobReadIntoActiveEditorButton.Click, ReadJobReadIntoNewEditorButton.Click, ReadJobReadAdditionallyButton.Click
        ' Makes the three read destinations behave like radio buttons: exactly the clicked one
        ' ends up checked.
        Me.ReadJobReadIntoNewEditorButton.Checked = (sender Is Me.ReadJobReadIntoNewEditorButton)
        Me.ReadJobReadIntoActiveEditorButton.Checked = (sender Is Me.ReadJobReadIntoActiveEditorButton)
        Me.ReadJobReadAdditionallyButton.Checked = (sender Is Me.ReadJobReadAdditionallyButton)
    End Sub


    Private Sub ReadProcessButton_ButtonClick(sender As Object, e As EventArgs) Handles ReadProcessButton.ButtonClick
        ' The list is rebuilt from the checked menu items in a fixed order, so signature checks
        ' always run before data reads or writes.
        _processJobList.Clear() ' always use a new job list
        If Me.ReadJobVerifySignatureButton.Checked Then _processJobList.Add(BxProcessJob.VerifySourceChipSignature)
        If Me.ReadJobReadChipButton.Checked Then _processJobList.Add(BxProcessJob.ReadChipDataIntoBuffer)
        ' With a read in the same run, the chip is checked against the data just read (source
        ' verify). Without one, it is checked against the existing buffer (destination verify).
        If Me.ReadJobVerifyDataButton.Checked Then
            If Me.ReadJobReadChipButton.Checked Then
                _processJobList.Add(BxProcessJob.VerifySourceChipDataWithBuffer)
            Else
                _processJobList.Add(BxProcessJob.VerifyDestinationChipDataWithBuffer)
            End If

        End If
        _stopRepeatingJobs = False
        Me.DoProcessJob(_processJobList)
    End Sub
    Public Sub RemoteControlRunCommand()
        ProgramProcessStart()
    End Sub

    Private Sub ProgramProcessButton_ButtonClick(sender As Object, e As EventArgs) Handles ProgramProcessButton.ButtonClick
        ProgramProcessStart()
    End Sub

    Private Sub ProgramProcessStart()
        If ActiveHexEditor() IsNot Nothing Then
            ' Job order matters: protection is removed before erase, the chip is erased and
            ' empty-checked before programming, and protection is set only after data has been
            ' programmed and verified.
            _processJobList.Clear() ' always use a new job list

            If WriteJobVerifySignatureButton.Checked Then _processJobList.Add(BxProcessJob.VerifyDestinationChipSignature)
            If WriteJobRemoveProtectionBitsButton.Checked Then _processJobList.Add(BxProcessJob.RemoveProtectionBits)
            If WriteJobEraseButton.Checked Then _processJobList.Add(BxProcessJob.EraseChip)
            If WriteJobEmptyCheckButton.Checked Then _processJobList.Add(BxProcessJob.CheckChipIsEmpty)
            If WriteJobProgramButton.Checked Then _processJobList.Add(BxProcessJob.ProgramChipDataWithBuffer)
            If WriteJobVerifyDataButton.Checked Then _processJobList.Add(BxProcessJob.VerifyDestinationChipDataWithBuffer)
            If WriteJobSetProtectionBits.Checked Then _processJobList.Add(BxProcessJob.SetProtectionBits)
            If WriteJobVerifyChipOptions.Checked Then _processJobList.Add(BxProcessJob.VerifyChipOptions)
            ' Clears any stop request left over from a previous run; otherwise a new run would be
            ' treated as already stopped.
            _stopRepeatingJobs = False
            ' Every path that does not start a run raises ProcessFinished itself. That way a
            ' listener such as the remote-control caller is notified even when nothing runs.
            If Not Me.DoProcessJob(_processJobList) Then
                RaiseEvent ProcessFinished(Me, EventArgs.Empty)
            End If
        Else
            BxMsgBox.ShowDialog(StringProvider.Strings.Files.Messages.PleaseOpenAFileFirst)
            RaiseEvent ProcessFinished(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub StopButton_Click(sender As Object, e As EventArgs) Handles StopButton.Click
        ' Stopping has two parts: the programmer's queue is cancelled and the flag blocks further
        ' repetitions. Either part alone leaves the other path running.
        If Me.SelectedProgrammer IsNot Nothing Then Me.SelectedProgrammer.JobQueue.CancelJobQueueByStopButton(True) ' always abort if stop button is pressed
        _stopRepeatingJobs = True
    End Sub


#End Region

    Private Sub ToolbarVisiabilityCheckbox_Clicked(sender As Object, e As EventArgs) Handles ShowDefaultToolbarButton.Click, ShowProgrammerToolbarButton.Click, ShowOtherToolbarButton.Click
        ' Only the toolbar behind the clicked item is toggled. All three check marks are then
        ' re-read from the real visibility so they cannot drift.
        If Me.ShowDefaultToolbarButton Is sender Then
            DefaultToolbar.Visible = Not Me.DefaultToolbar.Visible
        ElseIf Me.ShowProgrammerToolbarButton Is sender Then
            ProgrammerToolbar.Visible = Not Me.ProgrammerToolbar.Visible
        ElseIf Me.ShowOtherToolbarButton Is sender Then
            OtherFunctionsToolbar.Visible = Not Me.OtherFunctionsToolbar.Visible
        End If

        Me.ShowDefaultToolbarButton.Checked = Me.DefaultToolbar.Visible
        Me.ShowProgrammerToolbarButton.Checked = Me.ProgrammerToolbar.Visible
        Me.ShowOtherToolbarButton.Checked = Me.OtherFunctionsToolbar.Visible
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The timer turns itself off first, so it acts only once per start.
        Me.Timer1.Enabled = False
        Me.OtherFunctionsToolbar.Visible = False
    End Sub

    Private Sub DevicesButton_DropDownOpening(sender As Object, e As EventArgs) Handles DevicesButton.DropDownOpening
        ' The programmer collection is refreshed before the list is filled, so newly connected or
        ' removed programmers are shown.
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        Me.FillComboBoxWithActiveProgrammers()

    End Sub

    Private Sub ProgrammerInformation_DropDownOpening(sender As Object, e As EventArgs) Handles ProgrammerInformation.DropDownOpening, ProgrammerInformationToolStripMenuItem.DropDownOpening
        ' Refreshes the connected programmers each time the information menu opens.
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        Me.FillComboBoxWithActiveProgrammers()
    End Sub

    Private Sub UserSelectAutomatedProcessSteps(sender As Object, e As EventArgs) Handles ReadJobVerifySignatureButton.Click, ReadJobReadChipButton.Click, ReadJobVerifyDataButton.Click, WriteJobVerifySignatureButton.Click, WriteJobRemoveProtectionBitsButton.Click, WriteJobEraseButton.Click, WriteJobEmptyCheckButton.Click, WriteJobProgramButton.Click, WriteJobVerifyDataButton.Click, WriteJobSetProtectionBits.Click, WriteJobVerifyChipOptions.Click
        ' The tag mirrors the checked state; any sender other than a BxToolStripMenuItem is
        ' ignored.
        Dim itm = TryCast(sender, BxToolStripMenuItem)
        If itm IsNot Nothing Then
            itm.Tag = itm.Checked
        End If
    End Sub

    Private Sub CopyFormatedButton_Click(sender As Object, e As EventArgs) Handles CopyFormatedButton.Click
        ActiveHexEditor().CopyFormated()
    End Sub

    Private Sub SelectionStartNumberbox_Enter(sender As Object, e As EventArgs) Handles StatusSelectionStartNumberbox.Enter
        StatusSelectionStartNumberbox.SelectAll()
    End Sub

    Private Sub PrintBtn_Click(sender As Object, e As EventArgs) Handles PrintBtn.Click
        ActiveHexEditor().Print(True, ActiveHexDataDocument().Title)
    End Sub

    Private Sub Wordlen24BitButton_Click(sender As Object, e As EventArgs) Handles Wordlen24BitButton.Click, WordLen24BitButton2.Click
        ' Three bytes per block gives the 24-bit word length.
        ActiveHexDataDocument().BytesPerBlock = 3
        UpdateButtonProperties()
    End Sub

    Private Sub BxHexDataControl_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ResizeStatusLabelReplacement()
    End Sub

    ''' <summary>
    ''' Lays the status strip out from the right edge towards the left. The progress bar sits flush
    ''' right, and the selection and position controls are stacked leftwards from the same edge, so
    ''' the two groups overlap. The description label gets whatever is left beside the wider of the
    ''' two.
    ''' </summary>
    Private Sub ResizeStatusLabelReplacement()
        ' Layout is held until every control has moved, so the panel lays out once rather than
        ' after each location change.
        BxPanel1.SuspendLayout()

        Dim newX = Me.Width
        Dim point = MainProgressbar.Location
        point.X = newX - MainProgressbar.Width
        MainProgressbar.Location() = point
        Dim progressWidth = If(MainProgressbar.Visible, MainProgressbar.Width, Nothing)

        point = StatusSelectionEndNumberbox.Location
        point.X = newX - StatusSelectionEndNumberbox.Width
        StatusSelectionEndNumberbox.Location() = point
        Dim textWidth = StatusSelectionEndNumberbox.Width

        point = StatusToLabel.Location
        point.X = newX - textWidth - StatusToLabel.Width
        StatusToLabel.Location() = point
        textWidth += StatusToLabel.Width

        point = StatusSelectionStartNumberbox.Location
        point.X = newX - textWidth - StatusSelectionStartNumberbox.Width
        StatusSelectionStartNumberbox.Location() = point
        textWidth += StatusSelectionStartNumberbox.Width

        point = StatusPositionLabel.Location
        point.X = newX - textWidth - StatusPositionLabel.Width
        StatusPositionLabel.Location() = point
        textWidth += StatusPositionLabel.Width

        ' Example: a width of 800 with widths of 80, 20, 80 and 120 for the end box, "to" label,
        ' start box and position label gives textWidth 300. With a visible 200-wide progress bar,
        ' the max is 300 and the description label is 500 wide. A hidden bar leaves progressWidth
        ' at Nothing, which is 0 for an Integer, so the text group alone decides.
        progressWidth = Math.Max(textWidth, progressWidth)
        StatusDescriptionLabel.Width = newX - progressWidth

        BxPanel1.ResumeLayout()
    End Sub

    Private Sub TestEnvironmentSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TVDTestEnvironmentSettingsToolStripMenuItem.Click, TestEnvironmentSettingsToolStripMenuItem.Click
        Using settings As New TestSettings
            settings.ShowDialog()
        End Using
    End Sub


    Private Sub btnBugReport_Click(sender As Object, e As EventArgs) Handles btnBugReport.Click

        Using _bugReportDialog As New BxBugReportDialog
            ' Submits a report built from a test exception. If it was stored, the user is offered
            ' deletion of that report.
            _bugReportDialog.TheException = New NotSupportedException("Nur ein Test")
            _bugReportDialog.ShowDialog()

            If _bugReportDialog.LastReportGuid IsNot Nothing Then
                If MsgBox("Der Report (GUID=" & _bugReportDialog.LastReportGuid & ") wurde erfolgreich eingetragen. Soll dieser Test-Report wieder gelöscht werden?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    If BxReport.DeleteReport(_bugReportDialog.LastReportGuid) Then
                        MsgBox("OK!")
                    Else
                        MsgBox("Das Löschen hat nicht funktioniert.!")
                    End If
                End If
            End If
        End Using

    End Sub

    Private Sub RunGarbageCollectionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TVDRunGarbageCollectionToolStripMenuItem.Click, RunGarbageCollectionToolStripMenuItem.Click

        ' WaitForPendingFinalizers blocks until the finalizers queued by this collection have run.
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    Private Sub DocumentsPanel_DragEnter(sender As Object, e As DragEventArgs) Handles DocumentsPanel.DragEnter
        ' Only file drops are accepted; any other dragged data shows the no-drop effect.
        If e.Data.GetDataPresent(DataFormats.FileDrop, False) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub DocumentsPanel_DragDrop(sender As Object, e As DragEventArgs) Handles DocumentsPanel.DragDrop
        Dim files As String() = CType(e.Data.GetData(DataFormats.FileDrop, False), String())

        ' Each dropped file is opened with HexFileFormat.Intel, whatever its extension.
        For Each filePath As String In files
            OpenFile(filePath, HexFileFormat.Intel)
        Next
    End Sub

    Private Sub ShowReadErrorButton_Click(sender As Object, e As EventArgs) Handles ShowReadErrorButton.Click
        ' Checked and CheckState are set together so both properties agree after the toggle.
        If Me.ShowReadErrorButton.Checked Then
            Me.ShowReadErrorButton.Checked = False
            Me.ShowReadErrorButton.CheckState = CheckState.Unchecked
        Else
            Me.ShowReadErrorButton.Checked = True
            Me.ShowReadErrorButton.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub SnippetDebugLogButton_Click(sender As Object, e As EventArgs) Handles SnippetDebugLogButton.Click
        ' The panel does not toggle the log itself; it only raises the event for its listeners.
        RaiseEvent SnippetDebugLogToggled(Me, EventArgs.Empty)
    End Sub
End Class
