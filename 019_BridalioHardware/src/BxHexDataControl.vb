Imports Bridalio.Hardware.BxTypes

Imports Bridalio.Database.BxDatabaseTypes
Imports System.ComponentModel
Imports ScottPlot
Imports Bridalio.Shared
Imports Bridalio.Localizer
Imports Bridalio.Software
Imports Bridalio.Windows.Forms

''' <summary>
''' A usercontrol to implement in ptc and pgb
''' </summary>
Partial Public Class BxHexDataControl
    Inherits UserControl
    Implements ILanguageObserver
    Implements IJobQueueEventObserver
    Implements iObserver


#Region "View"


    ''' <summary>
    ''' Stores the view mode on the active document, then shows the tools for that mode. The
    ''' chart views get the current hex selection as their start and, for 2D, their length.
    ''' </summary>
    Private Sub HexDataViewMode(ByVal mode As BxTunerViewMode)
        If ActiveHexEditor IsNot Nothing Then
            ActiveHexDataDocument.HexDataViewMode = mode
        End If

        ' Editing, column and word-per-line tools are shown only in the hex view. The chart
        ' modes hide them.
        Dim HexEditorVisible = (mode = BxTunerViewMode.HexEditor)

        'Edit
        EditMenu.Visible = HexEditorVisible

        LeftSideButton2.Visible = HexEditorVisible
        LeftSideButton.Visible = HexEditorVisible
        RightSideButton2.Visible = HexEditorVisible
        RightSideButton.Visible = HexEditorVisible

        LesserWordsPerLineButton2.Visible = HexEditorVisible
        WordsPerLineButton.Visible = HexEditorVisible
        MoreWordsPerLineButton2.Visible = HexEditorVisible
        WordsPerLineButton.Visible = HexEditorVisible

        FindReplaceButton2.Visible = HexEditorVisible

        'Default
        DefaultToolbarModeButtonSeparator.Visible = _softwareProduct = Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgTuner
        ' Mode switches, their separators and delta columns are shown only for the Tuner
        ' product. Other products keep the hex view only.
        ViewSeparator1.Visible = _softwareProduct = Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgTuner
        DefaultToolbarSeparator1.Visible = _softwareProduct = Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgTuner
        ' This separator is shown only in the 3D view.
        DefaultToolbarSeparator5.Visible = mode = BxTunerViewMode.Chart3D

        ModeHexButton2.Visible = _softwareProduct = Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgTuner
        ModeHexButton.Visible = _softwareProduct = Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgTuner
        Mode2DButton2.Visible = _softwareProduct = Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgTuner
        Mode2DButton.Visible = _softwareProduct = Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgTuner
        Mode3DButton2.Visible = _softwareProduct = Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgTuner
        Mode3DButton.Visible = _softwareProduct = Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgTuner

        ' The check state follows the mode even when the mode buttons are hidden. Each plain
        ' button copies its "2" twin, so the toolbar and menu stay in step.
        ModeHexButton2.Checked = HexEditorVisible
        ModeHexButton.Checked = HexEditorVisible
        Mode2DButton2.Checked = mode = BxTunerViewMode.Chart2D
        Mode2DButton.Checked = Mode2DButton2.Checked
        Mode3DButton2.Checked = mode = BxTunerViewMode.Chart3D
        Mode3DButton.Checked = Mode3DButton2.Checked

        LeftDeltaButton2.Visible = _softwareProduct = Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgTuner
        LeftDeltaButton.Visible = _softwareProduct = Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgTuner
        LeftDeltaPercentButton2.Visible = _softwareProduct = Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgTuner
        LeftDeltaPercentButton.Visible = _softwareProduct = Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgTuner
        RightDeltaButton2.Visible = _softwareProduct = Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgTuner
        RightDeltaButton.Visible = _softwareProduct = Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgTuner
        RightDeltaPercentButton2.Visible = _softwareProduct = Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgTuner
        RightDeltaPercentButton.Visible = _softwareProduct = Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgTuner

        UndoButton2.Visible = HexEditorVisible
        RedoButton2.Visible = HexEditorVisible

        DefaultToolbarSeparator2.Visible = HexEditorVisible
        DefaultToolbarSeparator3.Visible = HexEditorVisible

        CutButton2.Visible = HexEditorVisible
        CopyButton2.Visible = HexEditorVisible
        PasteButton2.Visible = HexEditorVisible
        DeleteButton2.Visible = HexEditorVisible

        LesserIndentButton2.Visible = HexEditorVisible
        MoreIndentButton2.Visible = HexEditorVisible
        ' Indent is shown and hidden with the more-indent button, so it is visible only in the
        ' hex view.
        IndentButton.Visible = MoreIndentButton2.Visible

        ' This separator is shown only in the 2D view.
        DefaultToolbarSeparator4.Visible = mode = BxTunerViewMode.Chart2D
        ' Zoom is offered in the hex and 2D views, but not in 3D, which has its own zoom mode
        ' button.
        ZoomInButton2.Visible = ((mode = BxTunerViewMode.Chart2D) Or (mode = BxTunerViewMode.HexEditor))
        ZoomOutButton2.Visible = ((mode = BxTunerViewMode.Chart2D) Or (mode = BxTunerViewMode.HexEditor))

        'Chart2D
        ChartZoomButton.Visible = mode = BxTunerViewMode.Chart2D
        ' Auto height is offered in both chart views.
        ChartAutoHeightButton2.Visible = (mode = BxTunerViewMode.Chart2D) Or (mode = BxTunerViewMode.Chart3D)
        ChartAutoHeightButton.Visible = (mode = BxTunerViewMode.Chart2D) Or (mode = BxTunerViewMode.Chart3D)

        'Chart3D
        Chart3DXLabel.Visible = mode = BxTunerViewMode.Chart3D
        Chart3DYLabel.Visible = mode = BxTunerViewMode.Chart3D
        ' This separator is shared by both chart views.
        ViewSeparator3.Visible = (mode = BxTunerViewMode.Chart2D) Or (mode = BxTunerViewMode.Chart3D)
        ChartModeMoveButton2.Visible = mode = BxTunerViewMode.Chart3D
        ChartModeMoveButton.Visible = mode = BxTunerViewMode.Chart3D
        ChartModeRotateButton2.Visible = mode = BxTunerViewMode.Chart3D
        ChartModeRotateButton.Visible = mode = BxTunerViewMode.Chart3D
        ChartModeZoomButton2.Visible = mode = BxTunerViewMode.Chart3D
        ChartModeZoomButton.Visible = mode = BxTunerViewMode.Chart3D

        ActualValuesButton2.Visible = mode = BxTunerViewMode.Chart3D
        ActualValuesButton.Visible = mode = BxTunerViewMode.Chart3D
        OriginalValuesButton2.Visible = mode = BxTunerViewMode.Chart3D
        OriginalValuesButton.Visible = mode = BxTunerViewMode.Chart3D

        ViewSeparator4.Visible = mode = BxTunerViewMode.Chart3D
        ViewSeparator5.Visible = mode = BxTunerViewMode.Chart3D

        Chart3DDimensionX.Visible = mode = BxTunerViewMode.Chart3D
        Chart3DDimensionY.Visible = mode = BxTunerViewMode.Chart3D

        ' Both stay 0 when no editor is active, so the charts below then get offset 0 and
        ' length 0.
        Dim oStart As Long
        Dim lsize As Long
        If ActiveHexEditor IsNot Nothing Then
            oStart = ActiveHexEditor.SelectionManager.SelectionStart
            lsize = ActiveHexEditor.SelectionManager.SelectionLength
        End If

        ' The hex view needs no extra step here.
        Select Case mode
            Case BxTunerViewMode.Chart2D
                If ActiveHexDataDocument.Chart2D IsNot Nothing Then 'SetOffsetAndLength do only if it is availible!
                    ActiveHexDataDocument.Chart2D.SetOffsetAndLength(oStart, lsize)
                End If
            Case BxTunerViewMode.Chart3D
                ' The 3D dimensions are applied through the same handler the dimension boxes
                ' use, and this happens before the offset is passed to the chart.
                Chart3DDimensionChanged(Me, EventArgs.Empty)
                If ActiveHexDataDocument.Chart3D IsNot Nothing Then 'SetOffset do only if it is availible!
                    ActiveHexDataDocument.Chart3D.SetOffset(oStart)
                End If
        End Select

    End Sub

#End Region


#Region "Button Status"


    ''' <summary>
    ''' Activate and deactivate the buttons at toolbar depending if hexeditor is there or not.
    ''' </summary>
    ''' <remarks>Called from hexeditor or if no hexeditor is showing or there is no hexeditor.</remarks>
    Private Sub UpdateButtonProperties()
        ' Most editing and view buttons are enabled only when an editor is active.
        Dim enabled = (ActiveHexEditor IsNot Nothing)

        ' Even with an editor open, every editing tool is turned off while the live read
        ' target is being shown after a finished job, so that buffer cannot be changed from
        ' the toolbar.
        If (_showProgrammerChipWorkDataAfterJobFinished = True) And (ActiveHexEditor Is _hexEditorLiveReadTarget) Then enabled = False

        'Selection status
        StatusPositionLabel.Visible = (enabled And ProcessInWork = BxProcessJob.None)
        StatusToLabel.Visible = (enabled And ProcessInWork = BxProcessJob.None)
        StatusSelectionStartNumberbox.Visible = (enabled And ProcessInWork = BxProcessJob.None)
        StatusSelectionEndNumberbox.Visible = (enabled And ProcessInWork = BxProcessJob.None)

        'Files
        ZoomInButton2.Enabled = enabled
        ZoomOutButton2.Enabled = enabled

        'Edit
        UndoButton2.Enabled = (enabled AndAlso ActiveHexEditor.UndoRedoManager.CanUndo())
        UndoButton.Enabled = UndoButton2.Enabled
        RedoButton2.Enabled = (enabled AndAlso ActiveHexEditor.UndoRedoManager.CanRedo())
        RedoButton.Enabled = RedoButton2.Enabled

        SaveButton3.Enabled = enabled
        SaveMenuButton.Enabled = enabled
        SaveAsButton2.Enabled = enabled
        SaveAsMenuButton.Enabled = enabled
        CompareFileButton2.Enabled = enabled
        CompareFileMenuButton.Enabled = enabled

        CutButton2.Enabled = (enabled AndAlso ActiveHexEditor.CanCut)
        CutButton.Enabled = CutButton2.Enabled
        CopyButton2.Enabled = (enabled AndAlso ActiveHexEditor.CanCopy)
        CopyButton.Enabled = CopyButton2.Enabled
        ' Formatted copy follows the plain copy state.
        CopyFormatedButton.Enabled = CopyButton2.Enabled
        PasteButton2.Enabled = (enabled AndAlso ActiveHexEditor.CanPaste)
        PasteButton.Enabled = PasteButton2.Enabled
        DeleteButton2.Enabled = (enabled AndAlso ActiveHexEditor.CanDelete)
        DeleteButton.Enabled = DeleteButton2.Enabled

        FindReplaceButton2.Enabled = enabled
        FindReplaceButton.Enabled = enabled
        SelectAllButton.Enabled = enabled
        ManualSelectButton.Enabled = enabled
        CalculateChecksumButton.Enabled = enabled
        InsertIntoButton.Enabled = enabled
        FillSelectionButton.Enabled = enabled
        IncreaseDecreaseButton.Enabled = enabled
        CopySelectionButton.Enabled = enabled
        SwapDataButton.Enabled = enabled
        SwapBlocksButton.Enabled = enabled

        ' The close buttons depend on how many documents exist, not on the active editor.
        ' Documents can still be closed while editing is disabled, and "close others" needs at
        ' least two.
        Dim allDocuments = GetAllHexeditorDocuments()
        'View
        CloseButton.Enabled = allDocuments.Length > 0
        CloseButton2.Enabled = allDocuments.Length > 0
        PrintBtn.Enabled = allDocuments.Length > 0
        CloseAllDocumentsButton.Enabled = allDocuments.Length > 0
        CloseAllDocumentsButton2.Enabled = allDocuments.Length > 0

        CloseAllOtherDocumentsButton.Enabled = allDocuments.Length > 1
        CloseAllOtherDocumentsButton2.Enabled = allDocuments.Length > 1

        GotoFirstNotFFButton.Enabled = enabled
        GotoFirstNotFFButton2.Enabled = enabled
        GotoNextNotFFButton.Enabled = enabled
        GotoNextNotFFButton2.Enabled = enabled
        GotoLastNotFFButton.Enabled = enabled
        GotoLastNotFFButton2.Enabled = enabled

        LeftSideButton2.Enabled = enabled
        LeftSideButton.Enabled = enabled
        LeftHexNumbersButton2.Enabled = enabled
        LeftHexNumbersButton.Enabled = enabled
        LeftDecimalNumbersButton2.Enabled = enabled
        LeftDecimalNumbersButton.Enabled = enabled
        LeftTextButton2.Enabled = enabled
        LeftTextButton.Enabled = enabled
        LeftBitNumbersButton2.Enabled = enabled
        LeftBitNumbersButton.Enabled = enabled
        LeftBarsButton2.Enabled = enabled
        LeftBarsButton.Enabled = enabled
        LeftDeltaButton2.Enabled = enabled
        LeftDeltaButton.Enabled = enabled
        LeftDeltaPercentButton2.Enabled = enabled
        LeftDeltaPercentButton.Enabled = enabled
        LeftActualValuesButton2.Enabled = enabled
        LeftCurrentValuesButton.Enabled = enabled
        LeftOriginalValuesButton2.Enabled = enabled
        LeftOriginalValuesButton.Enabled = enabled

        RightSideButton2.Enabled = enabled
        RightSideButton.Enabled = enabled
        RightHexNumbersButton2.Enabled = enabled
        RightHexNumbersButton.Enabled = enabled
        RightDecimalNumbersButton2.Enabled = enabled
        RightDecimalNumbersButton.Enabled = enabled
        RightTextButton2.Enabled = enabled
        RightTextButton.Enabled = enabled
        RightBitNumbersButton2.Enabled = enabled
        RightBitNumbersButton.Enabled = enabled
        RightBarsButton2.Enabled = enabled
        RightBarsButton.Enabled = enabled
        RightDeltaButton2.Enabled = enabled
        RightDeltaButton.Enabled = enabled
        RightDeltaPercentButton2.Enabled = enabled
        RightDeltaPercentButton.Enabled = enabled
        RightActualValuesButton2.Enabled = enabled
        RightCurrentValuesButton.Enabled = enabled
        RightOriginalValuesButton2.Enabled = enabled
        RightOriginalValuesButton.Enabled = enabled

        ModeHexButton2.Enabled = enabled
        ModeHexButton.Enabled = enabled
        Mode2DButton2.Enabled = enabled
        Mode2DButton.Enabled = enabled
        Mode3DButton2.Enabled = enabled
        Mode3DButton.Enabled = enabled

        WordsPerLineButton.Enabled = enabled
        LesserWordsPerLineButton2.Enabled = enabled
        LesserWordsPerLineButton.Enabled = enabled
        MoreWordsPerLineButton2.Enabled = enabled
        MoreWordsPerLineButton.Enabled = enabled

        WordLenButton.Enabled = enabled
        WordLen8BitButton2.Enabled = enabled
        Wordlen8BitButton.Enabled = enabled
        WordLen16BitButton2.Enabled = enabled
        Wordlen16BitButton.Enabled = enabled
        WordLen24BitButton2.Enabled = enabled
        Wordlen24BitButton.Enabled = enabled
        WordLen32BitButton2.Enabled = enabled
        Wordlen32BitButton.Enabled = enabled
        WordLen64BitButton2.Enabled = enabled
        Wordlen64BitButton.Enabled = enabled

        LesserIndentButton2.Enabled = enabled
        LesserIndentButton.Enabled = enabled
        MoreIndentButton2.Enabled = enabled
        MoreIndentButton.Enabled = enabled
        IndentButton.Enabled = enabled

        SyncScrollbarsButton2.Enabled = enabled
        SyncScrollbarsButton.Enabled = enabled


        ' -- Editor Types update --
        UpdateEditorTypeButtons()

        ' -- Endiness and word length --
        If (enabled) Then
            ' A single-byte word has no byte order, so it shows the little-endian look, and
            ' the toggle is disabled further down.
            If (ActiveHexEditor.BytesPerWord > 1) Then
                If (ActiveHexEditor.ByteOrder = Bridalio.Shared.BxTypes.BxByteOrder.LittleEndian) Then
                    ToggleEndinessButton.Image = My.Resources.little_endian_16x16_32
                    ToggleEndinessButton.Text = StringProvider.Strings.Numbers.Endian.LittleEndianIntel
                Else
                    ToggleEndinessButton.Image = My.Resources.big_endian_16x16_32
                    ToggleEndinessButton.Text = StringProvider.Strings.Numbers.Endian.BigEndianMotorola
                End If
            Else
                ' no endiness switching for single byte values
                ToggleEndinessButton.Image = My.Resources.little_endian_16x16_32
                ToggleEndinessButton.Text = StringProvider.Strings.Numbers.Endian.LittleEndianIntel
            End If

            ' These checks follow ByteOrder even for one-byte words, where the buttons are
            ' disabled.
            LittleEndianButton.Checked = (ActiveHexEditor.ByteOrder = Bridalio.Shared.BxTypes.BxByteOrder.LittleEndian)
            BigEndianButton.Checked = (ActiveHexEditor.ByteOrder = Bridalio.Shared.BxTypes.BxByteOrder.BigEndian)
            ' Byte order can be changed only for words wider than one byte.
            ToggleEndinessButton.Enabled = (ActiveHexEditor.BytesPerWord > 1)
            ByteOrderButton.Enabled = ToggleEndinessButton.Enabled
            BigEndianButton.Enabled = ByteOrderButton.Enabled
            LittleEndianButton.Enabled = ByteOrderButton.Enabled

            ' Only 1, 2, 3, 4 and 8 bytes per word have a button. Any other width leaves them
            ' all unchecked.
            WordLen8BitButton2.Checked = (ActiveHexEditor.BytesPerWord = 1)
            Wordlen8BitButton.Checked = WordLen8BitButton2.Checked
            WordLen16BitButton2.Checked = (ActiveHexEditor.BytesPerWord = 2)
            Wordlen16BitButton.Checked = WordLen16BitButton2.Checked
            WordLen24BitButton2.Checked = (ActiveHexEditor.BytesPerWord = 3)
            Wordlen24BitButton.Checked = WordLen24BitButton2.Checked
            WordLen32BitButton2.Checked = (ActiveHexEditor.BytesPerWord = 4)
            Wordlen32BitButton.Checked = WordLen32BitButton2.Checked
            WordLen64BitButton2.Checked = (ActiveHexEditor.BytesPerWord = 8)
            Wordlen64BitButton.Checked = WordLen64BitButton2.Checked
        Else
            ' With no active editor, the toggle shows the generic endian text and both byte
            ' order entries are disabled.
            ToggleEndinessButton.Image = My.Resources.little_endian_16x16_32
            ToggleEndinessButton.Text = StringProvider.Strings.Numbers.Endian.Endian
            ToggleEndinessButton.Enabled = False
            ByteOrderButton.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Sets the check marks of the left and right column type buttons from the active
    ''' document's editor types. Exactly one button per side is checked for a known type.
    ''' </summary>
    Private Sub UpdateEditorTypeButtons()
        ' Without a document the check marks are left as they were, not cleared.
        If ActiveHexDataDocument Is Nothing Then Exit Sub
        'Editor Types Barbutton at left
        LeftHexNumbersButton2.Checked = ((ActiveHexDataDocument.HexEditor.LeftEditorType = Bridalio.Windows.Forms.UIViewType.ByteEdit))
        LeftHexNumbersButton.Checked = LeftHexNumbersButton2.Checked
        LeftDecimalNumbersButton2.Checked = ((ActiveHexDataDocument.HexEditor.LeftEditorType = Bridalio.Windows.Forms.UIViewType.DecimalEdit))
        LeftDecimalNumbersButton.Checked = LeftDecimalNumbersButton2.Checked
        LeftTextButton2.Checked = ((ActiveHexDataDocument.HexEditor.LeftEditorType = Bridalio.Windows.Forms.UIViewType.TextByte))
        LeftTextWordButton2.Checked = ((ActiveHexDataDocument.HexEditor.LeftEditorType = Bridalio.Windows.Forms.UIViewType.TextWord))
        LeftTextWord2Button.Checked = LeftTextWordButton2.Checked
        LeftTextButton.Checked = LeftTextButton2.Checked
        LeftBitNumbersButton2.Checked = ((ActiveHexDataDocument.HexEditor.LeftEditorType = Bridalio.Windows.Forms.UIViewType.Bit))
        LeftBitNumbersButton.Checked = LeftBitNumbersButton2.Checked
        LeftBarsButton2.Checked = ((ActiveHexDataDocument.HexEditor.LeftEditorType = Bridalio.Windows.Forms.UIViewType.Bars))
        LeftBarsButton.Checked = LeftBarsButton2.Checked
        LeftDeltaButton2.Checked = ((ActiveHexDataDocument.HexEditor.LeftEditorType = Bridalio.Windows.Forms.UIViewType.Delta))
        LeftDeltaButton.Checked = LeftDeltaButton2.Checked
        LeftDeltaPercentButton2.Checked = ((ActiveHexDataDocument.HexEditor.LeftEditorType = Bridalio.Windows.Forms.UIViewType.Procent))
        LeftDeltaPercentButton.Checked = LeftDeltaPercentButton2.Checked

        'Editor Types Barbutton at right
        RightHexNumbersButton2.Checked = ((ActiveHexDataDocument.HexEditor.RightEditorType = Bridalio.Windows.Forms.UIViewType.ByteEdit))
        RightHexNumbersButton.Checked = RightHexNumbersButton2.Checked
        RightDecimalNumbersButton2.Checked = ((ActiveHexDataDocument.HexEditor.RightEditorType = Bridalio.Windows.Forms.UIViewType.DecimalEdit))
        RightDecimalNumbersButton.Checked = RightDecimalNumbersButton2.Checked
        RightTextButton2.Checked = ((ActiveHexDataDocument.HexEditor.RightEditorType = Bridalio.Windows.Forms.UIViewType.TextByte))
        RightTextWordButton2.Checked = ((ActiveHexDataDocument.HexEditor.RightEditorType = Bridalio.Windows.Forms.UIViewType.TextWord))
        RightTextWord2Button.Checked = RightTextWordButton2.Checked
        RightTextButton.Checked = RightTextButton2.Checked
        RightBitNumbersButton2.Checked = ((ActiveHexDataDocument.HexEditor.RightEditorType = Bridalio.Windows.Forms.UIViewType.Bit))
        RightBitNumbersButton.Checked = RightBitNumbersButton2.Checked
        RightBarsButton2.Checked = ((ActiveHexDataDocument.HexEditor.RightEditorType = Bridalio.Windows.Forms.UIViewType.Bars))
        RightBarsButton.Checked = RightBarsButton2.Checked
        RightDeltaButton2.Checked = ((ActiveHexDataDocument.HexEditor.RightEditorType = Bridalio.Windows.Forms.UIViewType.Delta))
        RightDeltaButton.Checked = RightDeltaButton2.Checked
        RightDeltaPercentButton2.Checked = ((ActiveHexDataDocument.HexEditor.RightEditorType = Bridalio.Windows.Forms.UIViewType.Procent))
        RightDeltaPercentButton.Checked = RightDeltaPercentButton2.Checked
    End Sub

    Private _processInWork As BxProcessJob
    ''' <summary>
    ''' The process job that is currently in work
    ''' </summary>
    ''' <remarks>Setting it updates the status text.</remarks>
    Private Property ProcessInWork As BxProcessJob
        Get
            Return _processInWork
        End Get
        Set(ByVal value As BxProcessJob)
            _processInWork = value
            UpdateStatusText()
        End Set

    End Property

#End Region


    ''' <summary>
    ''' ProgProductionDataBaseChanged briefly sets this to -1 while it forces a reload.
    ''' </summary>
    Private _chipVariantID As Integer
    ''' <summary>The chip variant to be programmed</summary>
    ''' <value>The ID of the database ChipVariant table</value>
    Private ReadOnly Property ChipVariantID As Integer
        Get
            Return _chipVariantID
        End Get
    End Property

    Private _chipVariantName As String
    ''' <summary>The chip variant to be programmed</summary>
    ''' <value>Name of the chip variant</value>
    Private ReadOnly Property ChipVariantName As String
        Get
            Return _chipVariantName
        End Get
    End Property


    ''' <summary>Use this function to receive updates of the progMaster database.</summary>
    Public Sub ProgProductionDataBaseChanged()
        ' The current id and name are copied first because the clearing call below overwrites
        ' both fields.
        Dim chipVariantId As Integer = _chipVariantID
        Dim chipVariantName As String = _chipVariantName

        ' Passing -1 first makes SetChipVariant run with a different value, so block size and
        ' chip options are rebuilt even though the variant has not changed.
        SetChipVariant(-1, "Update") 'first clear chip variant stuff to force reload
        SetChipVariant(chipVariantId, chipVariantName)
    End Sub
    ''' <summary>
    ''' Stores the chosen chip variant, updates the allowed operations and the block size of the
    ''' open document, then rebuilds the chip option settings for that variant.
    ''' </summary>
    Public Sub SetChipVariant(ByVal newChipVariantID As Integer, ByVal newChipVariantName As String)
        _chipVariantID = newChipVariantID 'remember chip variant id
        _chipVariantName = newChipVariantName

        ' This runs after both fields are assigned, so it sees the new chip variant.
        CheckValidOperations()

        ' Block size and button state are only set on an open document. With no document, only
        ' the fields and the chip option settings change.
        If ActiveHexDataDocument IsNot Nothing Then
            ' The block size is the bits per address rounded up to whole bytes. For example 8
            ' bits gives 1, 12 bits gives 2 and 16 bits gives 2.
            ActiveHexDataDocument.BytesPerBlock = Math.Ceiling(_db.GetChipVariantBitsPerAddress(newChipVariantID, 0) / 8) 'set bytes per block
            UpdateButtonProperties()
        End If

        'load chip option settings
        _chipOptionSettings = New BxChipOptionSettings(newChipVariantID, _chipOptionSettings)
    End Sub
End Class
