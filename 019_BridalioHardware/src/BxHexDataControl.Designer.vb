Partial Class BxHexDataControl
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxHexDataControl))
        Me.DocumentsPanel = New System.Windows.Forms.Panel()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.TabContextMenuStrip = New System.Windows.Forms.ContextMenuStrip()
        Me.CloseButton2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveButton2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseAllDocumentsButton2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseAllOtherDocumentsButton2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer()
        Me.BxCliProcess1 = New Bridalio.Shared.BxCliProcess()
        Me.BxPanel1 = New Bridalio.Windows.Forms.BxPanel()
        Me.StatusSelectionEndNumberbox = New Bridalio.Windows.Forms.BxNumberBox()
        Me.StatusToLabel = New Bridalio.Windows.Forms.BxLabel()
        Me.StatusSelectionStartNumberbox = New Bridalio.Windows.Forms.BxNumberBox()
        Me.StatusPositionLabel = New Bridalio.Windows.Forms.BxLabel()
        Me.MainProgressbar = New Bridalio.Windows.Forms.BxPercentProgressBar()
        Me.StatusDescriptionLabel = New Bridalio.Windows.Forms.BxLabel()
        Me.ProgrammerToolbar = New Bridalio.Windows.Forms.BxWindowsFormsToolbar()
        Me.BxWindowsFormsContextStrip1 = New Bridalio.Windows.Forms.BxWindowsFormsContextStrip()
        Me.ShowDefaultToolbarButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ShowOtherToolbarButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ShowProgrammerToolbarButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ChooseChipButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.AutoIdentifyChipButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChipOptionsButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.SerialNumbersButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.ProgramProcessButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.WriteJobVerifySignatureButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.WriteJobRemoveProtectionBitsButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.WriteJobEraseButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.WriteJobEmptyCheckButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.WriteJobProgramButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.WriteJobVerifyDataButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.WriteJobSetProtectionBits = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.WriteJobVerifyChipOptions = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ReadProcessButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.ReadJobVerifySignatureButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ReadJobReadChipButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ReadJobVerifyDataButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReadJobReadIntoNewEditorButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ReadJobReadIntoActiveEditorButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ReadJobReadAdditionallyButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.VerifySignatureButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.EraseButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.EmptyCheckButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.ReadButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.WriteButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.CompareButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.SetProtectionBitsButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.DeleteProtectionBitsButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.StopToolbarSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.StopButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.OtherFunctionsToolbar = New Bridalio.Windows.Forms.BxWindowsFormsToolbar()
        Me.ImportButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.CompareFileButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.SaveAsButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.FileFormatDropDownButton2 = New Bridalio.Windows.Forms.BxToolStripDropDownButton()
        Me.FileFormatAutoIdentifyButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileFormatBinaryButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileFormatIntelHexButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileFormatMotorolaSRecordButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileFormatStraightHexButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileFormatTektronixButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileFormatTektronixExtButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileFormatJedecButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileFormatAsciiSpaceButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileFormatASCIIHexButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.SyncScrollbarsButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.GotoFirstNotFFButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.GotoNextNotFFButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.GotoLastNotFFButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.LesserIndentButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.MoreIndentButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.LeftSideButton2 = New Bridalio.Windows.Forms.BxToolStripDropDownButton()
        Me.LeftHexNumbersButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftDecimalNumbersButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftBitNumbersButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftTextButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftTextWord2Button = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftBarsButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftDeltaPercentButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftDeltaButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.LeftActualValuesButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftOriginalValuesButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightSideButton2 = New Bridalio.Windows.Forms.BxToolStripDropDownButton()
        Me.RightHexNumbersButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightDecimalNumbersButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightBitNumbersButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightTextButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightTextWord2Button = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightBarsButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightDeltaPercentButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightDeltaButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.RightActualValuesButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightOriginalValuesButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.DefaultToolbar = New Bridalio.Windows.Forms.BxWindowsFormsToolbar()
        Me.NewButton2 = New System.Windows.Forms.ToolStripButton()
        Me.OpenButton2 = New System.Windows.Forms.ToolStripSplitButton()
        Me.SaveButton3 = New System.Windows.Forms.ToolStripButton()
        Me.DefaultToolbarSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutButton2 = New System.Windows.Forms.ToolStripButton()
        Me.CopyButton2 = New System.Windows.Forms.ToolStripButton()
        Me.PasteButton2 = New System.Windows.Forms.ToolStripButton()
        Me.DeleteButton2 = New System.Windows.Forms.ToolStripButton()
        Me.DefaultToolbarSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.UndoButton2 = New System.Windows.Forms.ToolStripButton()
        Me.RedoButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.FindReplaceButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.DefaultToolbarModeButtonSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ModeHexButton2 = New System.Windows.Forms.ToolStripButton()
        Me.Mode2DButton2 = New System.Windows.Forms.ToolStripButton()
        Me.Mode3DButton2 = New System.Windows.Forms.ToolStripButton()
        Me.DefaultToolbarSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.WordLen8BitButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.WordLen16BitButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.WordLen24BitButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.WordLen32BitButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.WordLen64BitButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.ToggleEndinessButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.LesserWordsPerLineButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.MoreWordsPerLineButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.DefaultToolbarSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ZoomInButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.ZoomOutButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.ChartAutoHeightButton2 = New System.Windows.Forms.ToolStripButton()
        Me.DefaultToolbarSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChartModeMoveButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.ChartModeRotateButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.ChartModeZoomButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.Chart3DXLabel = New System.Windows.Forms.ToolStripLabel()
        Me.Chart3DDimensionX = New Bridalio.Windows.Forms.BxNumberBoxItem()
        Me.Chart3DYLabel = New System.Windows.Forms.ToolStripLabel()
        Me.Chart3DDimensionY = New Bridalio.Windows.Forms.BxNumberBoxItem()
        Me.ActualValuesButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ChartActualValueOffButton2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartActualValueNormalButton2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartActualValueTransparentButton2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartActualValueContourButton2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartActualValueWireframeButton2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartActualValueFlatButton2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OriginalValuesButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ChartOriginalValueOffButton2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartOriginalValueNormalButton2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartOriginalValueTransparentButton2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartOriginalValueContourButton2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartOriginalValueWireframeButton2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartOriginalValueFlatButton2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TopMenu = New Bridalio.Windows.Forms.BxWindowsFormsMenubar()
        Me.FileMenu = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.NewMenuButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenMenuButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseAllDocumentsButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseAllOtherDocumentsButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveMenuButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsMenuButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileMenuSeperator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintBtn = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportFileMenuButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.CompareFileMenuButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileFormatMenuButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileFormatAutoIdentifyButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileFormatBinaryButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileFormatIntelHexButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileFormatMotorolaSRecordButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileFormatStraightHexButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileFormatTektronixButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileFormatTektronixExtButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileFormatJedecButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileFormatASCIISpaceButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileFormatASCIIHexMenuButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FileMenuSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.RecentFilesMenuButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenu = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.UndoButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyFormatedButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.PasteButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectAllButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ManualSelectButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.FindReplaceButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.GotoFirstNotFFButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.GotoNextNotFFButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.GotoLastNotFFButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.CalculateChecksumButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.InsertIntoButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FillSelectionButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FillConstantButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FillRandomButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.FillSequenceButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.IncreaseDecreaseButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.CopySelectionButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.SwapDataButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.SwapBlocksButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ViewMenu = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ModeHexButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.Mode2DButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.Mode3DButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ViewSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.WordLenButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.Wordlen8BitButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.Wordlen16BitButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.Wordlen24BitButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.Wordlen32BitButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.Wordlen64BitButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ByteOrderButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.LittleEndianButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.BigEndianButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.WordsPerLineButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoreWordsPerLineButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.LesserWordsPerLineButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndentButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoreIndentButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.LesserIndentButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.LeftSideButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftHexNumbersButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftDecimalNumbersButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftBitNumbersButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftTextButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftTextWordButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftBarsButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftDeltaPercentButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftDeltaButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.LeftCurrentValuesButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftOriginalValuesButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightSideButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightHexNumbersButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightDecimalNumbersButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightBitNumbersButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightTextButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightTextWordButton2 = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightBarsButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightDeltaPercentButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightDeltaButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.RightCurrentValuesButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightOriginalValuesButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.SyncScrollbarsButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChartZoomButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomInButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ZoomOutButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ChartAutoHeightButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChartModeMoveButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartModeRotateButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartModeZoomButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ActualValuesButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ChartActualValueOffButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartActualValueNormalButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartActualValueTransparentButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartActualValueContourButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartActualValueWireframeButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartActualValueFlatButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.OriginalValuesButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ChartOriginalValueOffButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartOriginalValueNormalButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartOriginalValueTransparentButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartOriginalValueContourButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartOriginalValueWireframeButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartOriginalValueFlatButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgrammerMenu = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.DevicesButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.BlinkLEDButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenChipBrowserButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.AutoIdentifyChipButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RecentChipsButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChipOptionsButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.SerialNumbersButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.VerifySignatureButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.EraseButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.EmptyCheckButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ReadButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.WriteButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.CompareButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.SetProtectionBitsButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.DeleteProtectionBitsButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ChecksumMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChecksumOffButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ChecksumSumButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ChecksumSum32Button = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ChecksumMD5Button = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ChecksumSha1Button = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ChecksumCRC32Button = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ChecksumEPT1CRC16Button = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.ChecksumCopyToClipboardButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.TestAndDebugMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.AutoRepeatUntilStopButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.PinContactTestButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugMsgBoxAfteFirstTransferButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.SnippetDebugLogButton = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.TestEnvironmentSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnBugReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.RunGarbageCollectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgrammerInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Dim ShowReadErrorButton As New System.Windows.Forms.ToolStripMenuItem()
        Me.TabContextMenuStrip.SuspendLayout()
        Me.BxPanel1.SuspendLayout()
        Me.ProgrammerToolbar.SuspendLayout()
        Me.BxWindowsFormsContextStrip1.SuspendLayout()
        Me.OtherFunctionsToolbar.SuspendLayout()
        Me.DefaultToolbar.SuspendLayout()
        Me.TopMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'DocumentsPanel
        '
        Me.DocumentsPanel.AllowDrop = True
        Me.DocumentsPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.DocumentsPanel.BackColor = System.Drawing.Color.Transparent
        Me.DocumentsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DocumentsPanel.Location = New System.Drawing.Point(0, 99)
        Me.DocumentsPanel.Name = "DocumentsPanel"
        Me.DocumentsPanel.Size = New System.Drawing.Size(1211, 511)
        Me.DocumentsPanel.TabIndex = 27
        '
        'TabContextMenuStrip
        '
        Me.TabContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CloseButton2, Me.SaveButton2, Me.ToolStripSeparator8, Me.CloseAllDocumentsButton2, Me.CloseAllOtherDocumentsButton2})
        Me.TabContextMenuStrip.Name = "ContextMenuStrip1"
        Me.TabContextMenuStrip.Size = New System.Drawing.Size(218, 98)
        '
        'CloseButton2
        '
        Me.CloseButton2.Name = "CloseButton2"
        Me.CloseButton2.Size = New System.Drawing.Size(217, 22)
        Me.CloseButton2.Text = "Close"
        '
        'SaveButton2
        '
        Me.SaveButton2.Image = CType(resources.GetObject("SaveButton2.Image"), System.Drawing.Image)
        Me.SaveButton2.Name = "SaveButton2"
        Me.SaveButton2.Size = New System.Drawing.Size(217, 22)
        Me.SaveButton2.Text = "Save"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(214, 6)
        '
        'CloseAllDocumentsButton2
        '
        Me.CloseAllDocumentsButton2.Name = "CloseAllDocumentsButton2"
        Me.CloseAllDocumentsButton2.Size = New System.Drawing.Size(217, 22)
        Me.CloseAllDocumentsButton2.Text = "Close All Documents"
        '
        'CloseAllOtherDocumentsButton2
        '
        Me.CloseAllOtherDocumentsButton2.Name = "CloseAllOtherDocumentsButton2"
        Me.CloseAllOtherDocumentsButton2.Size = New System.Drawing.Size(217, 22)
        Me.CloseAllOtherDocumentsButton2.Text = "Close All Other Documents"
        '
        'BxCliProcess1
        '
        Me.BxCliProcess1.Arguments = Nothing
        Me.BxCliProcess1.Filename = Nothing
        '
        'BxPanel1
        '
        Me.BxPanel1.ContentGradientBottomColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.BxPanel1.ContentGradientHeight = 22
        Me.BxPanel1.ContentGradientTopColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.BxPanel1.Controls.Add(Me.StatusSelectionEndNumberbox)
        Me.BxPanel1.Controls.Add(Me.StatusToLabel)
        Me.BxPanel1.Controls.Add(Me.StatusSelectionStartNumberbox)
        Me.BxPanel1.Controls.Add(Me.StatusPositionLabel)
        Me.BxPanel1.Controls.Add(Me.MainProgressbar)
        Me.BxPanel1.Controls.Add(Me.StatusDescriptionLabel)
        Me.BxPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BxPanel1.Location = New System.Drawing.Point(0, 610)
        Me.BxPanel1.Name = "BxPanel1"
        Me.BxPanel1.PaintTopBorder = True
        Me.BxPanel1.Size = New System.Drawing.Size(1211, 22)
        Me.BxPanel1.TabIndex = 0
        '
        'StatusSelectionEndNumberbox
        '
        Me.StatusSelectionEndNumberbox.AbsolutMinimum = CType(0UL, ULong)
        Me.StatusSelectionEndNumberbox.AllowedBases = CType(12, Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.StatusSelectionEndNumberbox.AllowMinus = False
        Me.StatusSelectionEndNumberbox.BackColor = System.Drawing.SystemColors.Window
        Me.StatusSelectionEndNumberbox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.StatusSelectionEndNumberbox.Location = New System.Drawing.Point(671, 2)
        Me.StatusSelectionEndNumberbox.Maximum = CType(10737418240UL, ULong)
        Me.StatusSelectionEndNumberbox.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.StatusSelectionEndNumberbox.MinimumSize = New System.Drawing.Size(100, 20)
        Me.StatusSelectionEndNumberbox.Name = "StatusSelectionEndNumberbox"
        Me.StatusSelectionEndNumberbox.NumberText = "0"
        Me.StatusSelectionEndNumberbox.SelectionLength = 0
        Me.StatusSelectionEndNumberbox.SelectionStart = 0
        Me.StatusSelectionEndNumberbox.Size = New System.Drawing.Size(130, 20)
        Me.StatusSelectionEndNumberbox.TabIndex = 5
        Me.StatusSelectionEndNumberbox.Value = CType(0UL, ULong)
        '
        'StatusToLabel
        '
        Me.StatusToLabel.AutoEllipsis = True
        Me.StatusToLabel.AutoSize = True
        Me.StatusToLabel.Location = New System.Drawing.Point(645, 4)
        Me.StatusToLabel.Name = "StatusToLabel"
        Me.StatusToLabel.Size = New System.Drawing.Size(20, 13)
        Me.StatusToLabel.SkipEvents = False
        Me.StatusToLabel.TabIndex = 4
        Me.StatusToLabel.Text = "bis"
        Me.StatusToLabel.TextStringID = 1297
        '
        'StatusSelectionStartNumberbox
        '
        Me.StatusSelectionStartNumberbox.AbsolutMinimum = CType(0UL, ULong)
        Me.StatusSelectionStartNumberbox.AllowedBases = CType(12, Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.StatusSelectionStartNumberbox.AllowMinus = False
        Me.StatusSelectionStartNumberbox.BackColor = System.Drawing.SystemColors.Window
        Me.StatusSelectionStartNumberbox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.StatusSelectionStartNumberbox.Location = New System.Drawing.Point(509, 2)
        Me.StatusSelectionStartNumberbox.Maximum = CType(10737418240UL, ULong)
        Me.StatusSelectionStartNumberbox.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.StatusSelectionStartNumberbox.MinimumSize = New System.Drawing.Size(100, 20)
        Me.StatusSelectionStartNumberbox.Name = "StatusSelectionStartNumberbox"
        Me.StatusSelectionStartNumberbox.NumberText = "0"
        Me.StatusSelectionStartNumberbox.SelectionLength = 0
        Me.StatusSelectionStartNumberbox.SelectionStart = 0
        Me.StatusSelectionStartNumberbox.Size = New System.Drawing.Size(130, 20)
        Me.StatusSelectionStartNumberbox.TabIndex = 3
        Me.StatusSelectionStartNumberbox.Value = CType(0UL, ULong)
        '
        'StatusPositionLabel
        '
        Me.StatusPositionLabel.AutoEllipsis = True
        Me.StatusPositionLabel.AutoSize = True
        Me.StatusPositionLabel.Location = New System.Drawing.Point(412, 4)
        Me.StatusPositionLabel.Name = "StatusPositionLabel"
        Me.StatusPositionLabel.Size = New System.Drawing.Size(91, 13)
        Me.StatusPositionLabel.SkipEvents = False
        Me.StatusPositionLabel.TabIndex = 2
        Me.StatusPositionLabel.Text = "Aktuelle Auswahl:"
        Me.StatusPositionLabel.TextStringID = 474
        '
        'MainProgressbar
        '
        Me.MainProgressbar.Location = New System.Drawing.Point(206, 2)
        Me.MainProgressbar.Name = "MainProgressbar"
        Me.MainProgressbar.Size = New System.Drawing.Size(200, 20)
        Me.MainProgressbar.TabIndex = 1
        Me.MainProgressbar.Value = 0
        Me.MainProgressbar.Visible = False
        '
        'StatusDescriptionLabel
        '
        Me.StatusDescriptionLabel.AutoEllipsis = True
        Me.StatusDescriptionLabel.Location = New System.Drawing.Point(0, 4)
        Me.StatusDescriptionLabel.Name = "StatusDescriptionLabel"
        Me.StatusDescriptionLabel.Size = New System.Drawing.Size(200, 14)
        Me.StatusDescriptionLabel.SkipEvents = False
        Me.StatusDescriptionLabel.TabIndex = 0
        Me.StatusDescriptionLabel.Text = "Status"
        '
        'ProgrammerToolbar
        '
        Me.ProgrammerToolbar.ContextMenuStrip = Me.BxWindowsFormsContextStrip1
        Me.ProgrammerToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChooseChipButton, Me.AutoIdentifyChipButton2, Me.ToolStripSeparator20, Me.ChipOptionsButton2, Me.SerialNumbersButton2, Me.ToolStripSeparator21, Me.ProgramProcessButton, Me.ReadProcessButton, Me.ToolStripSeparator19, Me.VerifySignatureButton2, Me.EraseButton2, Me.EmptyCheckButton2, Me.ReadButton2, Me.WriteButton2, Me.CompareButton2, Me.SetProtectionBitsButton2, Me.DeleteProtectionBitsButton2, Me.StopToolbarSeparator, Me.StopButton})
        Me.ProgrammerToolbar.Location = New System.Drawing.Point(0, 74)
        Me.ProgrammerToolbar.Name = "ProgrammerToolbar"
        Me.ProgrammerToolbar.Size = New System.Drawing.Size(1211, 25)
        Me.ProgrammerToolbar.TabIndex = 28
        Me.ProgrammerToolbar.Text = "BxWindowsFormsToolbar1"
        '
        'BxWindowsFormsContextStrip1
        '
        Me.BxWindowsFormsContextStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowDefaultToolbarButton, Me.ShowOtherToolbarButton, Me.ShowProgrammerToolbarButton})
        Me.BxWindowsFormsContextStrip1.Name = "BxWindowsFormsContextStrip1"
        Me.BxWindowsFormsContextStrip1.Size = New System.Drawing.Size(172, 70)
        '
        'ShowDefaultToolbarButton
        '
        Me.ShowDefaultToolbarButton.Checked = True
        Me.ShowDefaultToolbarButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ShowDefaultToolbarButton.Name = "ShowDefaultToolbarButton"
        Me.ShowDefaultToolbarButton.Size = New System.Drawing.Size(171, 22)
        Me.ShowDefaultToolbarButton.Text = "Standard"
        Me.ShowDefaultToolbarButton.TextStringID = 1018
        '
        'ShowOtherToolbarButton
        '
        Me.ShowOtherToolbarButton.Name = "ShowOtherToolbarButton"
        Me.ShowOtherToolbarButton.Size = New System.Drawing.Size(171, 22)
        Me.ShowOtherToolbarButton.Text = "Anderes"
        Me.ShowOtherToolbarButton.TextStringID = 1202
        '
        'ShowProgrammerToolbarButton
        '
        Me.ShowProgrammerToolbarButton.Checked = True
        Me.ShowProgrammerToolbarButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ShowProgrammerToolbarButton.Name = "ShowProgrammerToolbarButton"
        Me.ShowProgrammerToolbarButton.Size = New System.Drawing.Size(171, 22)
        Me.ShowProgrammerToolbarButton.Text = "ProgrammiergerÃ¤t"
        Me.ShowProgrammerToolbarButton.TextStringID = 329
        '
        'ChooseChipButton
        '
        Me.ChooseChipButton.Image = CType(resources.GetObject("ChooseChipButton.Image"), System.Drawing.Image)
        Me.ChooseChipButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ChooseChipButton.Name = "ChooseChipButton"
        Me.ChooseChipButton.Size = New System.Drawing.Size(64, 22)
        Me.ChooseChipButton.Text = "Chip"
        '
        'AutoIdentifyChipButton2
        '
        Me.AutoIdentifyChipButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AutoIdentifyChipButton2.Image = CType(resources.GetObject("AutoIdentifyChipButton2.Image"), System.Drawing.Image)
        Me.AutoIdentifyChipButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AutoIdentifyChipButton2.Name = "AutoIdentifyChipButton2"
        Me.AutoIdentifyChipButton2.Size = New System.Drawing.Size(23, 22)
        Me.AutoIdentifyChipButton2.Text = "Chip Autoerkennung"
        Me.AutoIdentifyChipButton2.TextStringID = 54
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(6, 25)
        '
        'ChipOptionsButton2
        '
        Me.ChipOptionsButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ChipOptionsButton2.Image = CType(resources.GetObject("ChipOptionsButton2.Image"), System.Drawing.Image)
        Me.ChipOptionsButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ChipOptionsButton2.Name = "ChipOptionsButton2"
        Me.ChipOptionsButton2.Size = New System.Drawing.Size(23, 22)
        Me.ChipOptionsButton2.Text = "Chip Optionen (optional)"
        Me.ChipOptionsButton2.TextStringID = 79
        '
        'SerialNumbersButton2
        '
        Me.SerialNumbersButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SerialNumbersButton2.Image = My.Resources.Resources.serial_number_16x16_32
        Me.SerialNumbersButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SerialNumbersButton2.Name = "SerialNumbersButton2"
        Me.SerialNumbersButton2.Size = New System.Drawing.Size(23, 22)
        Me.SerialNumbersButton2.Text = "Seriennummern (optional)"
        Me.SerialNumbersButton2.TextStringID = 1258
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(6, 25)
        '
        'ProgramProcessButton
        '
        Me.ProgramProcessButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ProgramProcessButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.WriteJobVerifySignatureButton, Me.WriteJobRemoveProtectionBitsButton, Me.WriteJobEraseButton, Me.WriteJobEmptyCheckButton, Me.WriteJobProgramButton, Me.WriteJobVerifyDataButton, Me.WriteJobSetProtectionBits, Me.WriteJobVerifyChipOptions})
        Me.ProgramProcessButton.Image = My.Resources.Resources.chip_write_mode_41x16_32
        Me.ProgramProcessButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ProgramProcessButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ProgramProcessButton.Name = "ProgramProcessButton"
        Me.ProgramProcessButton.Size = New System.Drawing.Size(57, 22)
        Me.ProgramProcessButton.Text = "ToolStripSplitButton1"
        '
        'WriteJobVerifySignatureButton
        '
        Me.WriteJobVerifySignatureButton.Checked = True
        Me.WriteJobVerifySignatureButton.CheckOnClick = True
        Me.WriteJobVerifySignatureButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.WriteJobVerifySignatureButton.Name = "WriteJobVerifySignatureButton"
        Me.WriteJobVerifySignatureButton.Size = New System.Drawing.Size(216, 22)
        Me.WriteJobVerifySignatureButton.Text = "Chip Signatur Ã¼berprÃ¼fen"
        Me.WriteJobVerifySignatureButton.TextStringID = 214
        '
        'WriteJobRemoveProtectionBitsButton
        '
        Me.WriteJobRemoveProtectionBitsButton.Checked = True
        Me.WriteJobRemoveProtectionBitsButton.CheckOnClick = True
        Me.WriteJobRemoveProtectionBitsButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.WriteJobRemoveProtectionBitsButton.Name = "WriteJobRemoveProtectionBitsButton"
        Me.WriteJobRemoveProtectionBitsButton.Size = New System.Drawing.Size(216, 22)
        Me.WriteJobRemoveProtectionBitsButton.Text = "'Protection Bits' entfernen"
        Me.WriteJobRemoveProtectionBitsButton.TextStringID = 172
        '
        'WriteJobEraseButton
        '
        Me.WriteJobEraseButton.Checked = True
        Me.WriteJobEraseButton.CheckOnClick = True
        Me.WriteJobEraseButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.WriteJobEraseButton.Name = "WriteJobEraseButton"
        Me.WriteJobEraseButton.Size = New System.Drawing.Size(216, 22)
        Me.WriteJobEraseButton.Text = "Chipdaten lÃ¶schen"
        Me.WriteJobEraseButton.TextStringID = 98
        '
        'WriteJobEmptyCheckButton
        '
        Me.WriteJobEmptyCheckButton.Checked = True
        Me.WriteJobEmptyCheckButton.CheckOnClick = True
        Me.WriteJobEmptyCheckButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.WriteJobEmptyCheckButton.Name = "WriteJobEmptyCheckButton"
        Me.WriteJobEmptyCheckButton.Size = New System.Drawing.Size(216, 22)
        Me.WriteJobEmptyCheckButton.Text = "Chip Leertest"
        Me.WriteJobEmptyCheckButton.TextStringID = 75
        '
        'WriteJobProgramButton
        '
        Me.WriteJobProgramButton.Checked = True
        Me.WriteJobProgramButton.CheckOnClick = True
        Me.WriteJobProgramButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.WriteJobProgramButton.Name = "WriteJobProgramButton"
        Me.WriteJobProgramButton.Size = New System.Drawing.Size(216, 22)
        Me.WriteJobProgramButton.Text = "Chipdaten programmieren"
        Me.WriteJobProgramButton.TextStringID = 162
        '
        'WriteJobVerifyDataButton
        '
        Me.WriteJobVerifyDataButton.Checked = True
        Me.WriteJobVerifyDataButton.CheckOnClick = True
        Me.WriteJobVerifyDataButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.WriteJobVerifyDataButton.Name = "WriteJobVerifyDataButton"
        Me.WriteJobVerifyDataButton.Size = New System.Drawing.Size(216, 22)
        Me.WriteJobVerifyDataButton.Text = "Chipdaten Ã¼berprÃ¼fen"
        Me.WriteJobVerifyDataButton.TextStringID = 213
        '
        'WriteJobSetProtectionBits
        '
        Me.WriteJobSetProtectionBits.Checked = True
        Me.WriteJobSetProtectionBits.CheckOnClick = True
        Me.WriteJobSetProtectionBits.CheckState = System.Windows.Forms.CheckState.Checked
        Me.WriteJobSetProtectionBits.Name = "WriteJobSetProtectionBits"
        Me.WriteJobSetProtectionBits.Size = New System.Drawing.Size(216, 22)
        Me.WriteJobSetProtectionBits.Text = "'Protection Bits' setzen"
        Me.WriteJobSetProtectionBits.TextStringID = 195
        '
        'WriteJobVerifyChipOptions
        '
        Me.WriteJobVerifyChipOptions.Checked = True
        Me.WriteJobVerifyChipOptions.CheckOnClick = True
        Me.WriteJobVerifyChipOptions.CheckState = System.Windows.Forms.CheckState.Checked
        Me.WriteJobVerifyChipOptions.Name = "WriteJobVerifyChipOptions"
        Me.WriteJobVerifyChipOptions.Size = New System.Drawing.Size(216, 22)
        Me.WriteJobVerifyChipOptions.Text = "Chip Optionen vergleichen"
        Me.WriteJobVerifyChipOptions.TextStringID = 1885
        '
        'ReadProcessButton
        '
        Me.ReadProcessButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ReadProcessButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReadJobVerifySignatureButton, Me.ReadJobReadChipButton, Me.ReadJobVerifyDataButton, Me.ToolStripSeparator18, Me.ReadJobReadIntoNewEditorButton, Me.ReadJobReadIntoActiveEditorButton, Me.ReadJobReadAdditionallyButton})
        Me.ReadProcessButton.Image = My.Resources.Resources.chip_read_mode_41x16_32
        Me.ReadProcessButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ReadProcessButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ReadProcessButton.Name = "ReadProcessButton"
        Me.ReadProcessButton.Size = New System.Drawing.Size(57, 22)
        Me.ReadProcessButton.Text = "ToolStripSplitButton1"
        '
        'ReadJobVerifySignatureButton
        '
        Me.ReadJobVerifySignatureButton.Checked = True
        Me.ReadJobVerifySignatureButton.CheckOnClick = True
        Me.ReadJobVerifySignatureButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ReadJobVerifySignatureButton.Name = "ReadJobVerifySignatureButton"
        Me.ReadJobVerifySignatureButton.Size = New System.Drawing.Size(333, 22)
        Me.ReadJobVerifySignatureButton.Text = "Chip Signatur Ã¼berprÃ¼fen"
        Me.ReadJobVerifySignatureButton.TextStringID = 214
        '
        'ReadJobReadChipButton
        '
        Me.ReadJobReadChipButton.Checked = True
        Me.ReadJobReadChipButton.CheckOnClick = True
        Me.ReadJobReadChipButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ReadJobReadChipButton.Name = "ReadJobReadChipButton"
        Me.ReadJobReadChipButton.Size = New System.Drawing.Size(333, 22)
        Me.ReadJobReadChipButton.Text = "Chip auslesen"
        Me.ReadJobReadChipButton.TextStringID = 168
        '
        'ReadJobVerifyDataButton
        '
        Me.ReadJobVerifyDataButton.Checked = True
        Me.ReadJobVerifyDataButton.CheckOnClick = True
        Me.ReadJobVerifyDataButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ReadJobVerifyDataButton.Name = "ReadJobVerifyDataButton"
        Me.ReadJobVerifyDataButton.Size = New System.Drawing.Size(333, 22)
        Me.ReadJobVerifyDataButton.Text = "Chipdaten Ã¼berprÃ¼fen"
        Me.ReadJobVerifyDataButton.TextStringID = 213
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(330, 6)
        '
        'ReadJobReadIntoNewEditorButton
        '
        Me.ReadJobReadIntoNewEditorButton.Checked = True
        Me.ReadJobReadIntoNewEditorButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ReadJobReadIntoNewEditorButton.Name = "ReadJobReadIntoNewEditorButton"
        Me.ReadJobReadIntoNewEditorButton.Size = New System.Drawing.Size(333, 22)
        Me.ReadJobReadIntoNewEditorButton.Text = "Daten in neuen Hex-Editor einfÃ¼gen"
        Me.ReadJobReadIntoNewEditorButton.TextStringID = 1548
        '
        'ReadJobReadIntoActiveEditorButton
        '
        Me.ReadJobReadIntoActiveEditorButton.Name = "ReadJobReadIntoActiveEditorButton"
        Me.ReadJobReadIntoActiveEditorButton.Size = New System.Drawing.Size(333, 22)
        Me.ReadJobReadIntoActiveEditorButton.Text = "Daten im aktuellen Hex-Editor ersetzen"
        Me.ReadJobReadIntoActiveEditorButton.TextStringID = 1549
        '
        'ReadJobReadAdditionallyButton
        '
        Me.ReadJobReadAdditionallyButton.Name = "ReadJobReadAdditionallyButton"
        Me.ReadJobReadAdditionallyButton.Size = New System.Drawing.Size(333, 22)
        Me.ReadJobReadAdditionallyButton.Text = "Daten mit aktuellem Hex-Editor zusammenfÃ¼gen"
        Me.ReadJobReadAdditionallyButton.TextStringID = 1550
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(6, 25)
        '
        'VerifySignatureButton2
        '
        Me.VerifySignatureButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.VerifySignatureButton2.Enabled = False
        Me.VerifySignatureButton2.Image = CType(resources.GetObject("VerifySignatureButton2.Image"), System.Drawing.Image)
        Me.VerifySignatureButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.VerifySignatureButton2.Name = "VerifySignatureButton2"
        Me.VerifySignatureButton2.Size = New System.Drawing.Size(23, 22)
        Me.VerifySignatureButton2.Text = "Chip Signatur Ã¼berprÃ¼fen"
        Me.VerifySignatureButton2.TextStringID = 214
        '
        'EraseButton2
        '
        Me.EraseButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.EraseButton2.Enabled = False
        Me.EraseButton2.Image = CType(resources.GetObject("EraseButton2.Image"), System.Drawing.Image)
        Me.EraseButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EraseButton2.Name = "EraseButton2"
        Me.EraseButton2.Size = New System.Drawing.Size(23, 22)
        Me.EraseButton2.Text = "Chipdaten lÃ¶schen"
        Me.EraseButton2.TextStringID = 98
        '
        'EmptyCheckButton2
        '
        Me.EmptyCheckButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.EmptyCheckButton2.Enabled = False
        Me.EmptyCheckButton2.Image = CType(resources.GetObject("EmptyCheckButton2.Image"), System.Drawing.Image)
        Me.EmptyCheckButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EmptyCheckButton2.Name = "EmptyCheckButton2"
        Me.EmptyCheckButton2.Size = New System.Drawing.Size(23, 22)
        Me.EmptyCheckButton2.Text = "Chip Leertest"
        Me.EmptyCheckButton2.TextStringID = 75
        '
        'ReadButton2
        '
        Me.ReadButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ReadButton2.Enabled = False
        Me.ReadButton2.Image = CType(resources.GetObject("ReadButton2.Image"), System.Drawing.Image)
        Me.ReadButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ReadButton2.Name = "ReadButton2"
        Me.ReadButton2.Size = New System.Drawing.Size(23, 22)
        Me.ReadButton2.Text = "Chip auslesen"
        Me.ReadButton2.TextStringID = 168
        '
        'WriteButton2
        '
        Me.WriteButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.WriteButton2.Enabled = False
        Me.WriteButton2.Image = CType(resources.GetObject("WriteButton2.Image"), System.Drawing.Image)
        Me.WriteButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.WriteButton2.Name = "WriteButton2"
        Me.WriteButton2.Size = New System.Drawing.Size(23, 22)
        Me.WriteButton2.Text = "Chip programmieren"
        Me.WriteButton2.TextStringID = 161
        '
        'CompareButton2
        '
        Me.CompareButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CompareButton2.Enabled = False
        Me.CompareButton2.Image = CType(resources.GetObject("CompareButton2.Image"), System.Drawing.Image)
        Me.CompareButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CompareButton2.Name = "CompareButton2"
        Me.CompareButton2.Size = New System.Drawing.Size(23, 22)
        Me.CompareButton2.Text = "Chipdaten Ã¼berprÃ¼fen"
        Me.CompareButton2.TextStringID = 213
        '
        'SetProtectionBitsButton2
        '
        Me.SetProtectionBitsButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SetProtectionBitsButton2.Enabled = False
        Me.SetProtectionBitsButton2.Image = CType(resources.GetObject("SetProtectionBitsButton2.Image"), System.Drawing.Image)
        Me.SetProtectionBitsButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SetProtectionBitsButton2.Name = "SetProtectionBitsButton2"
        Me.SetProtectionBitsButton2.Size = New System.Drawing.Size(23, 22)
        Me.SetProtectionBitsButton2.Text = "'Protection Bits' setzen"
        Me.SetProtectionBitsButton2.TextStringID = 195
        '
        'DeleteProtectionBitsButton2
        '
        Me.DeleteProtectionBitsButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteProtectionBitsButton2.Enabled = False
        Me.DeleteProtectionBitsButton2.Image = CType(resources.GetObject("DeleteProtectionBitsButton2.Image"), System.Drawing.Image)
        Me.DeleteProtectionBitsButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteProtectionBitsButton2.Name = "DeleteProtectionBitsButton2"
        Me.DeleteProtectionBitsButton2.Size = New System.Drawing.Size(23, 22)
        Me.DeleteProtectionBitsButton2.Text = "'Protection Bits' entfernen"
        Me.DeleteProtectionBitsButton2.TextStringID = 172
        '
        'StopToolbarSeparator
        '
        Me.StopToolbarSeparator.Name = "StopToolbarSeparator"
        Me.StopToolbarSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'StopButton
        '
        Me.StopButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.StopButton.Enabled = False
        Me.StopButton.Image = CType(resources.GetObject("StopButton.Image"), System.Drawing.Image)
        Me.StopButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.StopButton.Name = "StopButton"
        Me.StopButton.Size = New System.Drawing.Size(23, 22)
        Me.StopButton.Text = "Den aktuellen Vorgang stoppen"
        Me.StopButton.TextStringID = 202
        '
        'OtherFunctionsToolbar
        '
        Me.OtherFunctionsToolbar.ContextMenuStrip = Me.BxWindowsFormsContextStrip1
        Me.OtherFunctionsToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportButton2, Me.CompareFileButton2, Me.SaveAsButton2, Me.FileFormatDropDownButton2, Me.SyncScrollbarsButton2, Me.GotoFirstNotFFButton2, Me.GotoNextNotFFButton2, Me.GotoLastNotFFButton2, Me.LesserIndentButton2, Me.MoreIndentButton2, Me.LeftSideButton2, Me.RightSideButton2})
        Me.OtherFunctionsToolbar.Location = New System.Drawing.Point(0, 49)
        Me.OtherFunctionsToolbar.Name = "OtherFunctionsToolbar"
        Me.OtherFunctionsToolbar.Size = New System.Drawing.Size(1211, 25)
        Me.OtherFunctionsToolbar.TabIndex = 27
        Me.OtherFunctionsToolbar.Text = "BxWindowsFormsToolbar1"
        '
        'ImportButton2
        '
        Me.ImportButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ImportButton2.Enabled = False
        Me.ImportButton2.Image = CType(resources.GetObject("ImportButton2.Image"), System.Drawing.Image)
        Me.ImportButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ImportButton2.Name = "ImportButton2"
        Me.ImportButton2.Size = New System.Drawing.Size(23, 22)
        Me.ImportButton2.Text = "Datei importieren"
        Me.ImportButton2.TextStringID = 112
        '
        'CompareFileButton2
        '
        Me.CompareFileButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CompareFileButton2.Enabled = False
        Me.CompareFileButton2.Image = CType(resources.GetObject("CompareFileButton2.Image"), System.Drawing.Image)
        Me.CompareFileButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CompareFileButton2.Name = "CompareFileButton2"
        Me.CompareFileButton2.Size = New System.Drawing.Size(23, 22)
        Me.CompareFileButton2.Text = "Daten des Editors mit einer Datei vergleichen"
        Me.CompareFileButton2.TextStringID = 82
        '
        'SaveAsButton2
        '
        Me.SaveAsButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveAsButton2.Enabled = False
        Me.SaveAsButton2.Image = CType(resources.GetObject("SaveAsButton2.Image"), System.Drawing.Image)
        Me.SaveAsButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveAsButton2.Name = "SaveAsButton2"
        Me.SaveAsButton2.Size = New System.Drawing.Size(23, 22)
        Me.SaveAsButton2.Text = "Speichern unter..."
        Me.SaveAsButton2.TextStringID = 819
        '
        'FileFormatDropDownButton2
        '
        Me.FileFormatDropDownButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.FileFormatDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileFormatAutoIdentifyButton2, Me.FileFormatBinaryButton2, Me.FileFormatIntelHexButton2, Me.FileFormatMotorolaSRecordButton2, Me.FileFormatStraightHexButton2, Me.FileFormatTektronixButton2, Me.FileFormatTektronixExtButton2, Me.FileFormatJedecButton2, Me.FileFormatAsciiSpaceButton2, Me.FileFormatASCIIHexButton})
        Me.FileFormatDropDownButton2.Image = CType(resources.GetObject("FileFormatDropDownButton2.Image"), System.Drawing.Image)
        Me.FileFormatDropDownButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FileFormatDropDownButton2.Name = "FileFormatDropDownButton2"
        Me.FileFormatDropDownButton2.Size = New System.Drawing.Size(83, 22)
        Me.FileFormatDropDownButton2.StringID = 1208
        '
        'FileFormatAutoIdentifyButton2
        '
        Me.FileFormatAutoIdentifyButton2.Checked = True
        Me.FileFormatAutoIdentifyButton2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FileFormatAutoIdentifyButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.FileFormatAutoIdentifyButton2.Image = CType(resources.GetObject("FileFormatAutoIdentifyButton2.Image"), System.Drawing.Image)
        Me.FileFormatAutoIdentifyButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FileFormatAutoIdentifyButton2.Name = "FileFormatAutoIdentifyButton2"
        Me.FileFormatAutoIdentifyButton2.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatAutoIdentifyButton2.Text = "Autoerkennung"
        Me.FileFormatAutoIdentifyButton2.TextStringID = 1243
        '
        'FileFormatBinaryButton2
        '
        Me.FileFormatBinaryButton2.Name = "FileFormatBinaryButton2"
        Me.FileFormatBinaryButton2.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatBinaryButton2.Text = "BinÃ¤re Datei"
        Me.FileFormatBinaryButton2.TextStringID = 1205
        '
        'FileFormatIntelHexButton2
        '
        Me.FileFormatIntelHexButton2.Name = "FileFormatIntelHexButton2"
        Me.FileFormatIntelHexButton2.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatIntelHexButton2.Text = "Intel-Hex Datei"
        Me.FileFormatIntelHexButton2.TextStringID = 1206
        '
        'FileFormatMotorolaSRecordButton2
        '
        Me.FileFormatMotorolaSRecordButton2.Name = "FileFormatMotorolaSRecordButton2"
        Me.FileFormatMotorolaSRecordButton2.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatMotorolaSRecordButton2.Text = "Motorola-S-Record Datei"
        Me.FileFormatMotorolaSRecordButton2.TextStringID = 1207
        '
        'FileFormatStraightHexButton2
        '
        Me.FileFormatStraightHexButton2.Name = "FileFormatStraightHexButton2"
        Me.FileFormatStraightHexButton2.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatStraightHexButton2.Text = "Straight Hex Datei"
        Me.FileFormatStraightHexButton2.TextStringID = 1260
        '
        'FileFormatTektronixButton2
        '
        Me.FileFormatTektronixButton2.Name = "FileFormatTektronixButton2"
        Me.FileFormatTektronixButton2.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatTektronixButton2.Text = "Tektronix Datei"
        Me.FileFormatTektronixButton2.TextStringID = 1263
        '
        'FileFormatTektronixExtButton2
        '
        Me.FileFormatTektronixExtButton2.Name = "FileFormatTektronixExtButton2"
        Me.FileFormatTektronixExtButton2.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatTektronixExtButton2.Text = "Tektronix Extended Datei"
        Me.FileFormatTektronixExtButton2.TextStringID = 1264
        '
        'FileFormatJedecButton2
        '
        Me.FileFormatJedecButton2.Name = "FileFormatJedecButton2"
        Me.FileFormatJedecButton2.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatJedecButton2.Text = "Jedec Datei"
        Me.FileFormatJedecButton2.TextStringID = 1546
        '
        'FileFormatAsciiSpaceButton2
        '
        Me.FileFormatAsciiSpaceButton2.Name = "FileFormatAsciiSpaceButton2"
        Me.FileFormatAsciiSpaceButton2.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatAsciiSpaceButton2.Text = "ASCII Space Datei"
        Me.FileFormatAsciiSpaceButton2.TextStringID = 1770
        '
        'FileFormatASCIIHexButton
        '
        Me.FileFormatASCIIHexButton.Name = "FileFormatASCIIHexButton"
        Me.FileFormatASCIIHexButton.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatASCIIHexButton.Text = "ASCII Hex Datei"
        Me.FileFormatASCIIHexButton.TextStringID = 1934
        '
        'SyncScrollbarsButton2
        '
        Me.SyncScrollbarsButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SyncScrollbarsButton2.Enabled = False
        Me.SyncScrollbarsButton2.Image = CType(resources.GetObject("SyncScrollbarsButton2.Image"), System.Drawing.Image)
        Me.SyncScrollbarsButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SyncScrollbarsButton2.Name = "SyncScrollbarsButton2"
        Me.SyncScrollbarsButton2.Size = New System.Drawing.Size(23, 22)
        Me.SyncScrollbarsButton2.Text = "Bildlauf aller sichtbarer Editoren synchronisieren"
        Me.SyncScrollbarsButton2.TextStringID = 1296
        '
        'GotoFirstNotFFButton2
        '
        Me.GotoFirstNotFFButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.GotoFirstNotFFButton2.Enabled = False
        Me.GotoFirstNotFFButton2.Image = CType(resources.GetObject("GotoFirstNotFFButton2.Image"), System.Drawing.Image)
        Me.GotoFirstNotFFButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.GotoFirstNotFFButton2.Name = "GotoFirstNotFFButton2"
        Me.GotoFirstNotFFButton2.Size = New System.Drawing.Size(23, 22)
        Me.GotoFirstNotFFButton2.Text = "Caret auf das erste Byte ungleich 0FFh setzen"
        Me.GotoFirstNotFFButton2.TextStringID = 140
        '
        'GotoNextNotFFButton2
        '
        Me.GotoNextNotFFButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.GotoNextNotFFButton2.Enabled = False
        Me.GotoNextNotFFButton2.Image = CType(resources.GetObject("GotoNextNotFFButton2.Image"), System.Drawing.Image)
        Me.GotoNextNotFFButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.GotoNextNotFFButton2.Name = "GotoNextNotFFButton2"
        Me.GotoNextNotFFButton2.Size = New System.Drawing.Size(23, 22)
        Me.GotoNextNotFFButton2.Text = "Caret auf das nÃ¤chste Byte ungleich 0FFh setzen"
        Me.GotoNextNotFFButton2.TextStringID = 142
        '
        'GotoLastNotFFButton2
        '
        Me.GotoLastNotFFButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.GotoLastNotFFButton2.Enabled = False
        Me.GotoLastNotFFButton2.Image = CType(resources.GetObject("GotoLastNotFFButton2.Image"), System.Drawing.Image)
        Me.GotoLastNotFFButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.GotoLastNotFFButton2.Name = "GotoLastNotFFButton2"
        Me.GotoLastNotFFButton2.Size = New System.Drawing.Size(23, 22)
        Me.GotoLastNotFFButton2.Text = "Caret auf das letzte Byte ungleich 0FFh setzen"
        Me.GotoLastNotFFButton2.TextStringID = 141
        '
        'LesserIndentButton2
        '
        Me.LesserIndentButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.LesserIndentButton2.Enabled = False
        Me.LesserIndentButton2.Image = CType(resources.GetObject("LesserIndentButton2.Image"), System.Drawing.Image)
        Me.LesserIndentButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LesserIndentButton2.Name = "LesserIndentButton2"
        Me.LesserIndentButton2.Size = New System.Drawing.Size(23, 22)
        Me.LesserIndentButton2.Text = "Einzug verkleinern"
        Me.LesserIndentButton2.TextStringID = 1155
        '
        'MoreIndentButton2
        '
        Me.MoreIndentButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MoreIndentButton2.Enabled = False
        Me.MoreIndentButton2.Image = CType(resources.GetObject("MoreIndentButton2.Image"), System.Drawing.Image)
        Me.MoreIndentButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MoreIndentButton2.Name = "MoreIndentButton2"
        Me.MoreIndentButton2.Size = New System.Drawing.Size(23, 22)
        Me.MoreIndentButton2.Text = "Einzug vergrÃ¶ÃŸern"
        Me.MoreIndentButton2.TextStringID = 1154
        '
        'LeftSideButton2
        '
        Me.LeftSideButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LeftHexNumbersButton2, Me.LeftDecimalNumbersButton2, Me.LeftBitNumbersButton2, Me.LeftTextButton2, Me.LeftTextWord2Button, Me.LeftBarsButton2, Me.LeftDeltaPercentButton2, Me.LeftDeltaButton2, Me.ToolStripSeparator16, Me.LeftActualValuesButton2, Me.LeftOriginalValuesButton2})
        Me.LeftSideButton2.Enabled = False
        Me.LeftSideButton2.Image = CType(resources.GetObject("LeftSideButton2.Image"), System.Drawing.Image)
        Me.LeftSideButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LeftSideButton2.Name = "LeftSideButton2"
        Me.LeftSideButton2.Size = New System.Drawing.Size(92, 22)
        Me.LeftSideButton2.StringID = 1308
        '
        'LeftHexNumbersButton2
        '
        Me.LeftHexNumbersButton2.Checked = True
        Me.LeftHexNumbersButton2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.LeftHexNumbersButton2.Image = CType(resources.GetObject("LeftHexNumbersButton2.Image"), System.Drawing.Image)
        Me.LeftHexNumbersButton2.Name = "LeftHexNumbersButton2"
        Me.LeftHexNumbersButton2.Size = New System.Drawing.Size(196, 22)
        Me.LeftHexNumbersButton2.Text = "Hexadezimal"
        Me.LeftHexNumbersButton2.TextStringID = 108
        '
        'LeftDecimalNumbersButton2
        '
        Me.LeftDecimalNumbersButton2.Image = CType(resources.GetObject("LeftDecimalNumbersButton2.Image"), System.Drawing.Image)
        Me.LeftDecimalNumbersButton2.Name = "LeftDecimalNumbersButton2"
        Me.LeftDecimalNumbersButton2.Size = New System.Drawing.Size(196, 22)
        Me.LeftDecimalNumbersButton2.Text = "Dezimal"
        Me.LeftDecimalNumbersButton2.TextStringID = 91
        '
        'LeftBitNumbersButton2
        '
        Me.LeftBitNumbersButton2.Image = CType(resources.GetObject("LeftBitNumbersButton2.Image"), System.Drawing.Image)
        Me.LeftBitNumbersButton2.Name = "LeftBitNumbersButton2"
        Me.LeftBitNumbersButton2.Size = New System.Drawing.Size(196, 22)
        Me.LeftBitNumbersButton2.Text = "Bit"
        Me.LeftBitNumbersButton2.TextStringID = 1733
        '
        'LeftTextButton2
        '
        Me.LeftTextButton2.Image = CType(resources.GetObject("LeftTextButton2.Image"), System.Drawing.Image)
        Me.LeftTextButton2.Name = "LeftTextButton2"
        Me.LeftTextButton2.Size = New System.Drawing.Size(196, 22)
        Me.LeftTextButton2.Text = "Text in Byte Codierung"
        Me.LeftTextButton2.TextStringID = 1688
        '
        'LeftTextWord2Button
        '
        Me.LeftTextWord2Button.Image = My.Resources.Resources.text_16x16
        Me.LeftTextWord2Button.Name = "LeftTextWord2Button"
        Me.LeftTextWord2Button.Size = New System.Drawing.Size(196, 22)
        Me.LeftTextWord2Button.Text = "Text in Wort Codierung"
        Me.LeftTextWord2Button.TextStringID = 1689
        '
        'LeftBarsButton2
        '
        Me.LeftBarsButton2.Image = CType(resources.GetObject("LeftBarsButton2.Image"), System.Drawing.Image)
        Me.LeftBarsButton2.Name = "LeftBarsButton2"
        Me.LeftBarsButton2.Size = New System.Drawing.Size(196, 22)
        Me.LeftBarsButton2.Text = "Balken"
        Me.LeftBarsButton2.TextStringID = 1184
        '
        'LeftDeltaPercentButton2
        '
        Me.LeftDeltaPercentButton2.Image = CType(resources.GetObject("LeftDeltaPercentButton2.Image"), System.Drawing.Image)
        Me.LeftDeltaPercentButton2.Name = "LeftDeltaPercentButton2"
        Me.LeftDeltaPercentButton2.Size = New System.Drawing.Size(196, 22)
        Me.LeftDeltaPercentButton2.Text = "Abweichung (Prozent)"
        Me.LeftDeltaPercentButton2.TextStringID = 1325
        '
        'LeftDeltaButton2
        '
        Me.LeftDeltaButton2.Image = CType(resources.GetObject("LeftDeltaButton2.Image"), System.Drawing.Image)
        Me.LeftDeltaButton2.Name = "LeftDeltaButton2"
        Me.LeftDeltaButton2.Size = New System.Drawing.Size(196, 22)
        Me.LeftDeltaButton2.Text = "Abweichung (Wert)"
        Me.LeftDeltaButton2.TextStringID = 1324
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(193, 6)
        '
        'LeftActualValuesButton2
        '
        Me.LeftActualValuesButton2.Checked = True
        Me.LeftActualValuesButton2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.LeftActualValuesButton2.Name = "LeftActualValuesButton2"
        Me.LeftActualValuesButton2.Size = New System.Drawing.Size(196, 22)
        Me.LeftActualValuesButton2.Text = "Aktuelle Werte"
        Me.LeftActualValuesButton2.TextStringID = 1638
        '
        'LeftOriginalValuesButton2
        '
        Me.LeftOriginalValuesButton2.Name = "LeftOriginalValuesButton2"
        Me.LeftOriginalValuesButton2.Size = New System.Drawing.Size(196, 22)
        Me.LeftOriginalValuesButton2.Text = "Originalwerte"
        Me.LeftOriginalValuesButton2.TextStringID = 1637
        '
        'RightSideButton2
        '
        Me.RightSideButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RightHexNumbersButton2, Me.RightDecimalNumbersButton2, Me.RightBitNumbersButton2, Me.RightTextButton2, Me.RightTextWord2Button, Me.RightBarsButton2, Me.RightDeltaPercentButton2, Me.RightDeltaButton2, Me.ToolStripSeparator17, Me.RightActualValuesButton2, Me.RightOriginalValuesButton2})
        Me.RightSideButton2.Enabled = False
        Me.RightSideButton2.Image = CType(resources.GetObject("RightSideButton2.Image"), System.Drawing.Image)
        Me.RightSideButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RightSideButton2.Name = "RightSideButton2"
        Me.RightSideButton2.Size = New System.Drawing.Size(100, 22)
        Me.RightSideButton2.StringID = 1311
        '
        'RightHexNumbersButton2
        '
        Me.RightHexNumbersButton2.Image = CType(resources.GetObject("RightHexNumbersButton2.Image"), System.Drawing.Image)
        Me.RightHexNumbersButton2.Name = "RightHexNumbersButton2"
        Me.RightHexNumbersButton2.Size = New System.Drawing.Size(196, 22)
        Me.RightHexNumbersButton2.Text = "Hexadezimal"
        Me.RightHexNumbersButton2.TextStringID = 108
        '
        'RightDecimalNumbersButton2
        '
        Me.RightDecimalNumbersButton2.Image = CType(resources.GetObject("RightDecimalNumbersButton2.Image"), System.Drawing.Image)
        Me.RightDecimalNumbersButton2.Name = "RightDecimalNumbersButton2"
        Me.RightDecimalNumbersButton2.Size = New System.Drawing.Size(196, 22)
        Me.RightDecimalNumbersButton2.Text = "Dezimal"
        Me.RightDecimalNumbersButton2.TextStringID = 91
        '
        'RightBitNumbersButton2
        '
        Me.RightBitNumbersButton2.Image = CType(resources.GetObject("RightBitNumbersButton2.Image"), System.Drawing.Image)
        Me.RightBitNumbersButton2.Name = "RightBitNumbersButton2"
        Me.RightBitNumbersButton2.Size = New System.Drawing.Size(196, 22)
        Me.RightBitNumbersButton2.Text = "Bit"
        Me.RightBitNumbersButton2.TextStringID = 1733
        '
        'RightTextButton2
        '
        Me.RightTextButton2.Checked = True
        Me.RightTextButton2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RightTextButton2.Image = CType(resources.GetObject("RightTextButton2.Image"), System.Drawing.Image)
        Me.RightTextButton2.Name = "RightTextButton2"
        Me.RightTextButton2.Size = New System.Drawing.Size(196, 22)
        Me.RightTextButton2.Text = "Text in Byte Codierung"
        Me.RightTextButton2.TextStringID = 1688
        '
        'RightTextWord2Button
        '
        Me.RightTextWord2Button.Image = My.Resources.Resources.text_16x16
        Me.RightTextWord2Button.Name = "RightTextWord2Button"
        Me.RightTextWord2Button.Size = New System.Drawing.Size(196, 22)
        Me.RightTextWord2Button.Text = "Text in Wort Codierung"
        Me.RightTextWord2Button.TextStringID = 1689
        '
        'RightBarsButton2
        '
        Me.RightBarsButton2.Image = CType(resources.GetObject("RightBarsButton2.Image"), System.Drawing.Image)
        Me.RightBarsButton2.Name = "RightBarsButton2"
        Me.RightBarsButton2.Size = New System.Drawing.Size(196, 22)
        Me.RightBarsButton2.Text = "Balken"
        Me.RightBarsButton2.TextStringID = 1184
        '
        'RightDeltaPercentButton2
        '
        Me.RightDeltaPercentButton2.Image = CType(resources.GetObject("RightDeltaPercentButton2.Image"), System.Drawing.Image)
        Me.RightDeltaPercentButton2.Name = "RightDeltaPercentButton2"
        Me.RightDeltaPercentButton2.Size = New System.Drawing.Size(196, 22)
        Me.RightDeltaPercentButton2.Text = "Abweichung (Prozent)"
        Me.RightDeltaPercentButton2.TextStringID = 1325
        '
        'RightDeltaButton2
        '
        Me.RightDeltaButton2.Image = CType(resources.GetObject("RightDeltaButton2.Image"), System.Drawing.Image)
        Me.RightDeltaButton2.Name = "RightDeltaButton2"
        Me.RightDeltaButton2.Size = New System.Drawing.Size(196, 22)
        Me.RightDeltaButton2.Text = "Abweichung (Wert)"
        Me.RightDeltaButton2.TextStringID = 1324
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(193, 6)
        '
        'RightActualValuesButton2
        '
        Me.RightActualValuesButton2.Checked = True
        Me.RightActualValuesButton2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RightActualValuesButton2.Name = "RightActualValuesButton2"
        Me.RightActualValuesButton2.Size = New System.Drawing.Size(196, 22)
        Me.RightActualValuesButton2.Text = "Aktuelle Werte"
        Me.RightActualValuesButton2.TextStringID = 1638
        '
        'RightOriginalValuesButton2
        '
        Me.RightOriginalValuesButton2.Name = "RightOriginalValuesButton2"
        Me.RightOriginalValuesButton2.Size = New System.Drawing.Size(196, 22)
        Me.RightOriginalValuesButton2.Text = "Originalwerte"
        Me.RightOriginalValuesButton2.TextStringID = 1637
        '
        'DefaultToolbar
        '
        Me.DefaultToolbar.ContextMenuStrip = Me.BxWindowsFormsContextStrip1
        Me.DefaultToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewButton2, Me.OpenButton2, Me.SaveButton3, Me.DefaultToolbarSeparator2, Me.CutButton2, Me.CopyButton2, Me.PasteButton2, Me.DeleteButton2, Me.DefaultToolbarSeparator3, Me.UndoButton2, Me.RedoButton2, Me.ToolStripSeparator6, Me.FindReplaceButton2, Me.DefaultToolbarModeButtonSeparator, Me.ModeHexButton2, Me.Mode2DButton2, Me.Mode3DButton2, Me.DefaultToolbarSeparator1, Me.WordLen8BitButton2, Me.WordLen16BitButton2, Me.WordLen24BitButton2, Me.WordLen32BitButton2, Me.WordLen64BitButton2, Me.ToggleEndinessButton, Me.LesserWordsPerLineButton2, Me.MoreWordsPerLineButton2, Me.DefaultToolbarSeparator4, Me.ZoomInButton2, Me.ZoomOutButton2, Me.ChartAutoHeightButton2, Me.DefaultToolbarSeparator5, Me.ChartModeMoveButton2, Me.ChartModeRotateButton2, Me.ChartModeZoomButton2, Me.Chart3DXLabel, Me.Chart3DDimensionX, Me.Chart3DYLabel, Me.Chart3DDimensionY, Me.ActualValuesButton2, Me.OriginalValuesButton2})
        Me.DefaultToolbar.Location = New System.Drawing.Point(0, 24)
        Me.DefaultToolbar.Name = "DefaultToolbar"
        Me.DefaultToolbar.Size = New System.Drawing.Size(1211, 25)
        Me.DefaultToolbar.TabIndex = 26
        Me.DefaultToolbar.Text = "BxWindowsFormsToolbar1"
        '
        'NewButton2
        '
        Me.NewButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewButton2.Image = CType(resources.GetObject("NewButton2.Image"), System.Drawing.Image)
        Me.NewButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewButton2.Name = "NewButton2"
        Me.NewButton2.Size = New System.Drawing.Size(23, 22)
        Me.NewButton2.Text = "New"
        '
        'OpenButton2
        '
        Me.OpenButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenButton2.Image = CType(resources.GetObject("OpenButton2.Image"), System.Drawing.Image)
        Me.OpenButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenButton2.Name = "OpenButton2"
        Me.OpenButton2.Size = New System.Drawing.Size(32, 22)
        '
        'SaveButton3
        '
        Me.SaveButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveButton3.Enabled = False
        Me.SaveButton3.Image = CType(resources.GetObject("SaveButton3.Image"), System.Drawing.Image)
        Me.SaveButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveButton3.Name = "SaveButton3"
        Me.SaveButton3.Size = New System.Drawing.Size(23, 22)
        '
        'DefaultToolbarSeparator2
        '
        Me.DefaultToolbarSeparator2.Name = "DefaultToolbarSeparator2"
        Me.DefaultToolbarSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'CutButton2
        '
        Me.CutButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CutButton2.Enabled = False
        Me.CutButton2.Image = CType(resources.GetObject("CutButton2.Image"), System.Drawing.Image)
        Me.CutButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutButton2.Name = "CutButton2"
        Me.CutButton2.Size = New System.Drawing.Size(23, 22)
        '
        'CopyButton2
        '
        Me.CopyButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyButton2.Enabled = False
        Me.CopyButton2.Image = CType(resources.GetObject("CopyButton2.Image"), System.Drawing.Image)
        Me.CopyButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyButton2.Name = "CopyButton2"
        Me.CopyButton2.Size = New System.Drawing.Size(23, 22)
        '
        'PasteButton2
        '
        Me.PasteButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PasteButton2.Enabled = False
        Me.PasteButton2.Image = CType(resources.GetObject("PasteButton2.Image"), System.Drawing.Image)
        Me.PasteButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PasteButton2.Name = "PasteButton2"
        Me.PasteButton2.Size = New System.Drawing.Size(23, 22)
        '
        'DeleteButton2
        '
        Me.DeleteButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteButton2.Enabled = False
        Me.DeleteButton2.Image = CType(resources.GetObject("DeleteButton2.Image"), System.Drawing.Image)
        Me.DeleteButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteButton2.Name = "DeleteButton2"
        Me.DeleteButton2.Size = New System.Drawing.Size(23, 22)
        '
        'DefaultToolbarSeparator3
        '
        Me.DefaultToolbarSeparator3.Name = "DefaultToolbarSeparator3"
        Me.DefaultToolbarSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'UndoButton2
        '
        Me.UndoButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UndoButton2.Enabled = False
        Me.UndoButton2.Image = CType(resources.GetObject("UndoButton2.Image"), System.Drawing.Image)
        Me.UndoButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UndoButton2.Name = "UndoButton2"
        Me.UndoButton2.Size = New System.Drawing.Size(23, 22)
        '
        'RedoButton2
        '
        Me.RedoButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RedoButton2.Enabled = False
        Me.RedoButton2.Image = CType(resources.GetObject("RedoButton2.Image"), System.Drawing.Image)
        Me.RedoButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RedoButton2.Name = "RedoButton2"
        Me.RedoButton2.Size = New System.Drawing.Size(23, 22)
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'FindReplaceButton2
        '
        Me.FindReplaceButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FindReplaceButton2.Enabled = False
        Me.FindReplaceButton2.Image = CType(resources.GetObject("FindReplaceButton2.Image"), System.Drawing.Image)
        Me.FindReplaceButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FindReplaceButton2.Name = "FindReplaceButton2"
        Me.FindReplaceButton2.Size = New System.Drawing.Size(23, 22)
        Me.FindReplaceButton2.Text = "Suchen und ersetzen"
        Me.FindReplaceButton2.TextStringID = 180
        '
        'DefaultToolbarModeButtonSeparator
        '
        Me.DefaultToolbarModeButtonSeparator.Name = "DefaultToolbarModeButtonSeparator"
        Me.DefaultToolbarModeButtonSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'ModeHexButton2
        '
        Me.ModeHexButton2.Enabled = False
        Me.ModeHexButton2.Image = My.Resources.Resources.hex_editor_view_2_16x16
        Me.ModeHexButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ModeHexButton2.Name = "ModeHexButton2"
        Me.ModeHexButton2.Size = New System.Drawing.Size(48, 22)
        Me.ModeHexButton2.Text = "Hex"
        '
        'Mode2DButton2
        '
        Me.Mode2DButton2.Enabled = False
        Me.Mode2DButton2.Image = My.Resources.Resources.bitmap
        Me.Mode2DButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Mode2DButton2.Name = "Mode2DButton2"
        Me.Mode2DButton2.Size = New System.Drawing.Size(41, 22)
        Me.Mode2DButton2.Text = "2D"
        '
        'Mode3DButton2
        '
        Me.Mode3DButton2.Enabled = False
        Me.Mode3DButton2.Image = My.Resources.Resources.bitmap3d1
        Me.Mode3DButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Mode3DButton2.Name = "Mode3DButton2"
        Me.Mode3DButton2.Size = New System.Drawing.Size(41, 22)
        Me.Mode3DButton2.Text = "3D"
        '
        'DefaultToolbarSeparator1
        '
        Me.DefaultToolbarSeparator1.Name = "DefaultToolbarSeparator1"
        Me.DefaultToolbarSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'WordLen8BitButton2
        '
        Me.WordLen8BitButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.WordLen8BitButton2.Enabled = False
        Me.WordLen8BitButton2.Image = CType(resources.GetObject("WordLen8BitButton2.Image"), System.Drawing.Image)
        Me.WordLen8BitButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.WordLen8BitButton2.Name = "WordLen8BitButton2"
        Me.WordLen8BitButton2.Size = New System.Drawing.Size(23, 22)
        Me.WordLen8BitButton2.Text = "WortlÃ¤nge 1 Byte (8Bit)"
        Me.WordLen8BitButton2.TextStringID = 222
        '
        'WordLen16BitButton2
        '
        Me.WordLen16BitButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.WordLen16BitButton2.Enabled = False
        Me.WordLen16BitButton2.Image = CType(resources.GetObject("WordLen16BitButton2.Image"), System.Drawing.Image)
        Me.WordLen16BitButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.WordLen16BitButton2.Name = "WordLen16BitButton2"
        Me.WordLen16BitButton2.Size = New System.Drawing.Size(23, 22)
        Me.WordLen16BitButton2.Text = "WortlÃ¤nge 2 Byte (16 Bit)"
        Me.WordLen16BitButton2.TextStringID = 223
        '
        'WordLen24BitButton2
        '
        Me.WordLen24BitButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.WordLen24BitButton2.Enabled = False
        Me.WordLen24BitButton2.Image = My.Resources.Resources.Block_Byte242
        Me.WordLen24BitButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.WordLen24BitButton2.Name = "WordLen24BitButton2"
        Me.WordLen24BitButton2.Size = New System.Drawing.Size(23, 22)
        Me.WordLen24BitButton2.Text = "WortlÃ¤nge 3 Byte (24 Bit)"
        Me.WordLen24BitButton2.TextStringID = 1843
        '
        'WordLen32BitButton2
        '
        Me.WordLen32BitButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.WordLen32BitButton2.Enabled = False
        Me.WordLen32BitButton2.Image = CType(resources.GetObject("WordLen32BitButton2.Image"), System.Drawing.Image)
        Me.WordLen32BitButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.WordLen32BitButton2.Name = "WordLen32BitButton2"
        Me.WordLen32BitButton2.Size = New System.Drawing.Size(23, 22)
        Me.WordLen32BitButton2.Text = "WortlÃ¤nge 4 Byte (32 Bit)"
        Me.WordLen32BitButton2.TextStringID = 224
        '
        'WordLen64BitButton2
        '
        Me.WordLen64BitButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.WordLen64BitButton2.Enabled = False
        Me.WordLen64BitButton2.Image = CType(resources.GetObject("WordLen64BitButton2.Image"), System.Drawing.Image)
        Me.WordLen64BitButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.WordLen64BitButton2.Name = "WordLen64BitButton2"
        Me.WordLen64BitButton2.Size = New System.Drawing.Size(23, 22)
        Me.WordLen64BitButton2.Text = "WortlÃ¤nge 8 Byte (64 Bit)"
        Me.WordLen64BitButton2.TextStringID = 225
        '
        'ToggleEndinessButton
        '
        Me.ToggleEndinessButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToggleEndinessButton.Enabled = False
        Me.ToggleEndinessButton.Image = CType(resources.GetObject("ToggleEndinessButton.Image"), System.Drawing.Image)
        Me.ToggleEndinessButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToggleEndinessButton.Name = "ToggleEndinessButton"
        Me.ToggleEndinessButton.Size = New System.Drawing.Size(23, 22)
        Me.ToggleEndinessButton.Text = "EndianButton"
        '
        'LesserWordsPerLineButton2
        '
        Me.LesserWordsPerLineButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.LesserWordsPerLineButton2.Enabled = False
        Me.LesserWordsPerLineButton2.Image = My.Resources.Resources.JR_less_width_3_16x16
        Me.LesserWordsPerLineButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LesserWordsPerLineButton2.Name = "LesserWordsPerLineButton2"
        Me.LesserWordsPerLineButton2.Size = New System.Drawing.Size(23, 22)
        Me.LesserWordsPerLineButton2.Text = "BxToolStripButton1"
        '
        'MoreWordsPerLineButton2
        '
        Me.MoreWordsPerLineButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MoreWordsPerLineButton2.Enabled = False
        Me.MoreWordsPerLineButton2.Image = My.Resources.Resources.JR_more_width_3_16x16
        Me.MoreWordsPerLineButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MoreWordsPerLineButton2.Name = "MoreWordsPerLineButton2"
        Me.MoreWordsPerLineButton2.Size = New System.Drawing.Size(23, 22)
        Me.MoreWordsPerLineButton2.Text = "BxToolStripButton2"
        '
        'DefaultToolbarSeparator4
        '
        Me.DefaultToolbarSeparator4.Name = "DefaultToolbarSeparator4"
        Me.DefaultToolbarSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ZoomInButton2
        '
        Me.ZoomInButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ZoomInButton2.Enabled = False
        Me.ZoomInButton2.Image = CType(resources.GetObject("ZoomInButton2.Image"), System.Drawing.Image)
        Me.ZoomInButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ZoomInButton2.Name = "ZoomInButton2"
        Me.ZoomInButton2.Size = New System.Drawing.Size(23, 22)
        Me.ZoomInButton2.Text = "Reinzoomen"
        Me.ZoomInButton2.TextStringID = 1612
        '
        'ZoomOutButton2
        '
        Me.ZoomOutButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ZoomOutButton2.Enabled = False
        Me.ZoomOutButton2.Image = CType(resources.GetObject("ZoomOutButton2.Image"), System.Drawing.Image)
        Me.ZoomOutButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ZoomOutButton2.Name = "ZoomOutButton2"
        Me.ZoomOutButton2.Size = New System.Drawing.Size(23, 22)
        Me.ZoomOutButton2.Text = "Rauszoomen"
        Me.ZoomOutButton2.TextStringID = 1613
        '
        'ChartAutoHeightButton2
        '
        Me.ChartAutoHeightButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ChartAutoHeightButton2.Enabled = False
        Me.ChartAutoHeightButton2.Image = CType(resources.GetObject("ChartAutoHeightButton2.Image"), System.Drawing.Image)
        Me.ChartAutoHeightButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ChartAutoHeightButton2.Name = "ChartAutoHeightButton2"
        Me.ChartAutoHeightButton2.Size = New System.Drawing.Size(23, 22)
        Me.ChartAutoHeightButton2.Text = "ToolStripButton1"
        '
        'DefaultToolbarSeparator5
        '
        Me.DefaultToolbarSeparator5.Name = "DefaultToolbarSeparator5"
        Me.DefaultToolbarSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'ChartModeMoveButton2
        '
        Me.ChartModeMoveButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ChartModeMoveButton2.Enabled = False
        Me.ChartModeMoveButton2.Image = CType(resources.GetObject("ChartModeMoveButton2.Image"), System.Drawing.Image)
        Me.ChartModeMoveButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ChartModeMoveButton2.Name = "ChartModeMoveButton2"
        Me.ChartModeMoveButton2.Size = New System.Drawing.Size(23, 22)
        Me.ChartModeMoveButton2.Text = "BxToolStripButton1"
        '
        'ChartModeRotateButton2
        '
        Me.ChartModeRotateButton2.Checked = True
        Me.ChartModeRotateButton2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChartModeRotateButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ChartModeRotateButton2.Enabled = False
        Me.ChartModeRotateButton2.Image = CType(resources.GetObject("ChartModeRotateButton2.Image"), System.Drawing.Image)
        Me.ChartModeRotateButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ChartModeRotateButton2.Name = "ChartModeRotateButton2"
        Me.ChartModeRotateButton2.Size = New System.Drawing.Size(23, 22)
        Me.ChartModeRotateButton2.Text = "BxToolStripButton1"
        '
        'ChartModeZoomButton2
        '
        Me.ChartModeZoomButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ChartModeZoomButton2.Enabled = False
        Me.ChartModeZoomButton2.Image = CType(resources.GetObject("ChartModeZoomButton2.Image"), System.Drawing.Image)
        Me.ChartModeZoomButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ChartModeZoomButton2.Name = "ChartModeZoomButton2"
        Me.ChartModeZoomButton2.Size = New System.Drawing.Size(23, 22)
        Me.ChartModeZoomButton2.Text = "BxToolStripButton1"
        '
        'Chart3DXLabel
        '
        Me.Chart3DXLabel.Name = "Chart3DXLabel"
        Me.Chart3DXLabel.Size = New System.Drawing.Size(22, 22)
        Me.Chart3DXLabel.Text = "X="
        '
        'Chart3DDimensionX
        '
        Me.Chart3DDimensionX.AllowdBases = CType(12, Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.Chart3DDimensionX.BackColor = System.Drawing.SystemColors.Window
        Me.Chart3DDimensionX.Enabled = False
        Me.Chart3DDimensionX.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Chart3DDimensionX.Name = "NumberBox"
        Me.Chart3DDimensionX.NumberBase = CType(4, Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.Chart3DDimensionX.Size = New System.Drawing.Size(100, 22)
        Me.Chart3DDimensionX.Text = "BxNumberBoxItem1"
        Me.Chart3DDimensionX.Value = CType(0, Long)
        '
        'Chart3DYLabel
        '
        Me.Chart3DYLabel.Name = "Chart3DYLabel"
        Me.Chart3DYLabel.Size = New System.Drawing.Size(22, 22)
        Me.Chart3DYLabel.Text = "Y="
        '
        'Chart3DDimensionY
        '
        Me.Chart3DDimensionY.BackColor = System.Drawing.SystemColors.Window
        Me.Chart3DDimensionY.Enabled = False
        Me.Chart3DDimensionY.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Chart3DDimensionY.Name = "NumberBox"
        Me.Chart3DDimensionY.NumberBase = CType(4, Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.Chart3DDimensionY.Size = New System.Drawing.Size(100, 22)
        Me.Chart3DDimensionY.Text = "BxNumberBoxItem2"
        Me.Chart3DDimensionY.Value = CType(0, Long)
        '
        'ActualValuesButton2
        '
        Me.ActualValuesButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ActualValuesButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChartActualValueOffButton2, Me.ChartActualValueNormalButton2, Me.ChartActualValueTransparentButton2, Me.ChartActualValueContourButton2, Me.ChartActualValueWireframeButton2, Me.ChartActualValueFlatButton2})
        Me.ActualValuesButton2.Enabled = False
        Me.ActualValuesButton2.Image = CType(resources.GetObject("ActualValuesButton2.Image"), System.Drawing.Image)
        Me.ActualValuesButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ActualValuesButton2.Name = "ActualValuesButton2"
        Me.ActualValuesButton2.Size = New System.Drawing.Size(54, 22)
        Me.ActualValuesButton2.Text = "Actual"
        '
        'ChartActualValueOffButton2
        '
        Me.ChartActualValueOffButton2.Name = "ChartActualValueOffButton2"
        Me.ChartActualValueOffButton2.Size = New System.Drawing.Size(135, 22)
        Me.ChartActualValueOffButton2.Text = "Off"
        '
        'ChartActualValueNormalButton2
        '
        Me.ChartActualValueNormalButton2.Name = "ChartActualValueNormalButton2"
        Me.ChartActualValueNormalButton2.Size = New System.Drawing.Size(135, 22)
        Me.ChartActualValueNormalButton2.Text = "Normal"
        '
        'ChartActualValueTransparentButton2
        '
        Me.ChartActualValueTransparentButton2.Name = "ChartActualValueTransparentButton2"
        Me.ChartActualValueTransparentButton2.Size = New System.Drawing.Size(135, 22)
        Me.ChartActualValueTransparentButton2.Text = "Transparent"
        '
        'ChartActualValueContourButton2
        '
        Me.ChartActualValueContourButton2.Name = "ChartActualValueContourButton2"
        Me.ChartActualValueContourButton2.Size = New System.Drawing.Size(135, 22)
        Me.ChartActualValueContourButton2.Text = "Contour"
        '
        'ChartActualValueWireframeButton2
        '
        Me.ChartActualValueWireframeButton2.Name = "ChartActualValueWireframeButton2"
        Me.ChartActualValueWireframeButton2.Size = New System.Drawing.Size(135, 22)
        Me.ChartActualValueWireframeButton2.Text = "Wireframe"
        '
        'ChartActualValueFlatButton2
        '
        Me.ChartActualValueFlatButton2.Name = "ChartActualValueFlatButton2"
        Me.ChartActualValueFlatButton2.Size = New System.Drawing.Size(135, 22)
        Me.ChartActualValueFlatButton2.Text = "Flat"
        '
        'OriginalValuesButton2
        '
        Me.OriginalValuesButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.OriginalValuesButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChartOriginalValueOffButton2, Me.ChartOriginalValueNormalButton2, Me.ChartOriginalValueTransparentButton2, Me.ChartOriginalValueContourButton2, Me.ChartOriginalValueWireframeButton2, Me.ChartOriginalValueFlatButton2})
        Me.OriginalValuesButton2.Enabled = False
        Me.OriginalValuesButton2.Image = CType(resources.GetObject("OriginalValuesButton2.Image"), System.Drawing.Image)
        Me.OriginalValuesButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OriginalValuesButton2.Name = "OriginalValuesButton2"
        Me.OriginalValuesButton2.Size = New System.Drawing.Size(62, 22)
        Me.OriginalValuesButton2.Text = "Original"
        '
        'ChartOriginalValueOffButton2
        '
        Me.ChartOriginalValueOffButton2.Name = "ChartOriginalValueOffButton2"
        Me.ChartOriginalValueOffButton2.Size = New System.Drawing.Size(135, 22)
        Me.ChartOriginalValueOffButton2.Text = "Off"
        '
        'ChartOriginalValueNormalButton2
        '
        Me.ChartOriginalValueNormalButton2.Name = "ChartOriginalValueNormalButton2"
        Me.ChartOriginalValueNormalButton2.Size = New System.Drawing.Size(135, 22)
        Me.ChartOriginalValueNormalButton2.Text = "Normal"
        '
        'ChartOriginalValueTransparentButton2
        '
        Me.ChartOriginalValueTransparentButton2.Checked = True
        Me.ChartOriginalValueTransparentButton2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChartOriginalValueTransparentButton2.Name = "ChartOriginalValueTransparentButton2"
        Me.ChartOriginalValueTransparentButton2.Size = New System.Drawing.Size(135, 22)
        Me.ChartOriginalValueTransparentButton2.Text = "Transparent"
        '
        'ChartOriginalValueContourButton2
        '
        Me.ChartOriginalValueContourButton2.Name = "ChartOriginalValueContourButton2"
        Me.ChartOriginalValueContourButton2.Size = New System.Drawing.Size(135, 22)
        Me.ChartOriginalValueContourButton2.Text = "Contour"
        '
        'ChartOriginalValueWireframeButton2
        '
        Me.ChartOriginalValueWireframeButton2.Name = "ChartOriginalValueWireframeButton2"
        Me.ChartOriginalValueWireframeButton2.Size = New System.Drawing.Size(135, 22)
        Me.ChartOriginalValueWireframeButton2.Text = "Wireframe"
        '
        'ChartOriginalValueFlatButton2
        '
        Me.ChartOriginalValueFlatButton2.Name = "ChartOriginalValueFlatButton2"
        Me.ChartOriginalValueFlatButton2.Size = New System.Drawing.Size(135, 22)
        Me.ChartOriginalValueFlatButton2.Text = "Flat"
        '
        'TopMenu
        '
        Me.TopMenu.ContextMenuStrip = Me.BxWindowsFormsContextStrip1
        Me.TopMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.EditMenu, Me.ViewMenu, Me.ProgrammerMenu, Me.ChecksumMenu, Me.TestAndDebugMenu, Me.ProgrammerInformationToolStripMenuItem})
        Me.TopMenu.Location = New System.Drawing.Point(0, 0)
        Me.TopMenu.Name = "TopMenu"
        Me.TopMenu.Size = New System.Drawing.Size(1211, 24)
        Me.TopMenu.TabIndex = 25
        Me.TopMenu.Text = "BxWindowsFormsMenubar1"
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewMenuButton, Me.OpenMenuButton, Me.ToolStripSeparator9, Me.CloseButton, Me.CloseAllDocumentsButton, Me.CloseAllOtherDocumentsButton, Me.ToolStripSeparator10, Me.SaveMenuButton, Me.SaveAsMenuButton, Me.FileMenuSeperator1, Me.PrintBtn, Me.ToolStripMenuItem2, Me.ImportFileMenuButton, Me.CompareFileMenuButton, Me.FileFormatMenuButton, Me.FileMenuSeparator2, Me.RecentFilesMenuButton})
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Size = New System.Drawing.Size(46, 20)
        Me.FileMenu.Text = "&Datei"
        Me.FileMenu.TextStringID = 871
        '
        'NewMenuButton
        '
        Me.NewMenuButton.Image = CType(resources.GetObject("NewMenuButton.Image"), System.Drawing.Image)
        Me.NewMenuButton.Name = "NewMenuButton"
        Me.NewMenuButton.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewMenuButton.Size = New System.Drawing.Size(217, 22)
        Me.NewMenuButton.Text = "&New"
        '
        'OpenMenuButton
        '
        Me.OpenMenuButton.Image = CType(resources.GetObject("OpenMenuButton.Image"), System.Drawing.Image)
        Me.OpenMenuButton.Name = "OpenMenuButton"
        Me.OpenMenuButton.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenMenuButton.Size = New System.Drawing.Size(217, 22)
        Me.OpenMenuButton.Text = "&Open"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(214, 6)
        '
        'CloseButton
        '
        Me.CloseButton.Enabled = False
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(217, 22)
        Me.CloseButton.Text = "Close"
        '
        'CloseAllDocumentsButton
        '
        Me.CloseAllDocumentsButton.Enabled = False
        Me.CloseAllDocumentsButton.Name = "CloseAllDocumentsButton"
        Me.CloseAllDocumentsButton.Size = New System.Drawing.Size(217, 22)
        Me.CloseAllDocumentsButton.Text = "Close All Documents"
        '
        'CloseAllOtherDocumentsButton
        '
        Me.CloseAllOtherDocumentsButton.Enabled = False
        Me.CloseAllOtherDocumentsButton.Name = "CloseAllOtherDocumentsButton"
        Me.CloseAllOtherDocumentsButton.Size = New System.Drawing.Size(217, 22)
        Me.CloseAllOtherDocumentsButton.Text = "Close All Other Documents"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(214, 6)
        '
        'SaveMenuButton
        '
        Me.SaveMenuButton.Enabled = False
        Me.SaveMenuButton.Image = CType(resources.GetObject("SaveMenuButton.Image"), System.Drawing.Image)
        Me.SaveMenuButton.Name = "SaveMenuButton"
        Me.SaveMenuButton.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveMenuButton.Size = New System.Drawing.Size(217, 22)
        Me.SaveMenuButton.Text = "&Save"
        '
        'SaveAsMenuButton
        '
        Me.SaveAsMenuButton.Enabled = False
        Me.SaveAsMenuButton.Image = CType(resources.GetObject("SaveAsMenuButton.Image"), System.Drawing.Image)
        Me.SaveAsMenuButton.Name = "SaveAsMenuButton"
        Me.SaveAsMenuButton.Size = New System.Drawing.Size(217, 22)
        Me.SaveAsMenuButton.Text = "Save As ..."
        '
        'FileMenuSeperator1
        '
        Me.FileMenuSeperator1.Name = "FileMenuSeperator1"
        Me.FileMenuSeperator1.Size = New System.Drawing.Size(214, 6)
        '
        'PrintBtn
        '
        Me.PrintBtn.Enabled = False
        Me.PrintBtn.Name = "PrintBtn"
        Me.PrintBtn.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.PrintBtn.Size = New System.Drawing.Size(217, 22)
        Me.PrintBtn.Text = "Drucken"
        Me.PrintBtn.TextStringID = 803
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(214, 6)
        '
        'ImportFileMenuButton
        '
        Me.ImportFileMenuButton.Image = CType(resources.GetObject("ImportFileMenuButton.Image"), System.Drawing.Image)
        Me.ImportFileMenuButton.Name = "ImportFileMenuButton"
        Me.ImportFileMenuButton.Size = New System.Drawing.Size(217, 22)
        Me.ImportFileMenuButton.Text = "&Import File"
        '
        'CompareFileMenuButton
        '
        Me.CompareFileMenuButton.Enabled = False
        Me.CompareFileMenuButton.Image = CType(resources.GetObject("CompareFileMenuButton.Image"), System.Drawing.Image)
        Me.CompareFileMenuButton.Name = "CompareFileMenuButton"
        Me.CompareFileMenuButton.Size = New System.Drawing.Size(217, 22)
        Me.CompareFileMenuButton.Text = "&Compare File"
        '
        'FileFormatMenuButton
        '
        Me.FileFormatMenuButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileFormatAutoIdentifyButton, Me.FileFormatBinaryButton, Me.FileFormatIntelHexButton, Me.FileFormatMotorolaSRecordButton, Me.FileFormatStraightHexButton, Me.FileFormatTektronixButton, Me.FileFormatTektronixExtButton, Me.FileFormatJedecButton, Me.FileFormatASCIISpaceButton, Me.FileFormatASCIIHexMenuButton})
        Me.FileFormatMenuButton.Name = "FileFormatMenuButton"
        Me.FileFormatMenuButton.Size = New System.Drawing.Size(217, 22)
        Me.FileFormatMenuButton.Text = "Dateiformat"
        Me.FileFormatMenuButton.TextStringID = 1208
        '
        'FileFormatAutoIdentifyButton
        '
        Me.FileFormatAutoIdentifyButton.Checked = True
        Me.FileFormatAutoIdentifyButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FileFormatAutoIdentifyButton.Name = "FileFormatAutoIdentifyButton"
        Me.FileFormatAutoIdentifyButton.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatAutoIdentifyButton.Text = "Autoerkennung"
        Me.FileFormatAutoIdentifyButton.TextStringID = 1243
        '
        'FileFormatBinaryButton
        '
        Me.FileFormatBinaryButton.Name = "FileFormatBinaryButton"
        Me.FileFormatBinaryButton.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatBinaryButton.Text = "BinÃ¤re Datei"
        Me.FileFormatBinaryButton.TextStringID = 1205
        '
        'FileFormatIntelHexButton
        '
        Me.FileFormatIntelHexButton.Name = "FileFormatIntelHexButton"
        Me.FileFormatIntelHexButton.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatIntelHexButton.Text = "Intel-Hex Datei"
        Me.FileFormatIntelHexButton.TextStringID = 1206
        '
        'FileFormatMotorolaSRecordButton
        '
        Me.FileFormatMotorolaSRecordButton.Name = "FileFormatMotorolaSRecordButton"
        Me.FileFormatMotorolaSRecordButton.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatMotorolaSRecordButton.Text = "Motorola-S-Record Datei"
        Me.FileFormatMotorolaSRecordButton.TextStringID = 1207
        '
        'FileFormatStraightHexButton
        '
        Me.FileFormatStraightHexButton.Name = "FileFormatStraightHexButton"
        Me.FileFormatStraightHexButton.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatStraightHexButton.Text = "Straight Hex Datei"
        Me.FileFormatStraightHexButton.TextStringID = 1260
        '
        'FileFormatTektronixButton
        '
        Me.FileFormatTektronixButton.Name = "FileFormatTektronixButton"
        Me.FileFormatTektronixButton.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatTektronixButton.Text = "Tektronix Datei"
        Me.FileFormatTektronixButton.TextStringID = 1263
        '
        'FileFormatTektronixExtButton
        '
        Me.FileFormatTektronixExtButton.Name = "FileFormatTektronixExtButton"
        Me.FileFormatTektronixExtButton.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatTektronixExtButton.Text = "Tektronix Extended Datei"
        Me.FileFormatTektronixExtButton.TextStringID = 1264
        '
        'FileFormatJedecButton
        '
        Me.FileFormatJedecButton.Name = "FileFormatJedecButton"
        Me.FileFormatJedecButton.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatJedecButton.Text = "Jedec Datei"
        Me.FileFormatJedecButton.TextStringID = 1546
        '
        'FileFormatASCIISpaceButton
        '
        Me.FileFormatASCIISpaceButton.Name = "FileFormatASCIISpaceButton"
        Me.FileFormatASCIISpaceButton.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatASCIISpaceButton.Text = "ASCII Space Datei"
        Me.FileFormatASCIISpaceButton.TextStringID = 1770
        '
        'FileFormatASCIIHexMenuButton
        '
        Me.FileFormatASCIIHexMenuButton.Name = "FileFormatASCIIHexMenuButton"
        Me.FileFormatASCIIHexMenuButton.Size = New System.Drawing.Size(206, 22)
        Me.FileFormatASCIIHexMenuButton.Text = "ASCII Hex Datei"
        Me.FileFormatASCIIHexMenuButton.TextStringID = 1934
        '
        'FileMenuSeparator2
        '
        Me.FileMenuSeparator2.Name = "FileMenuSeparator2"
        Me.FileMenuSeparator2.Size = New System.Drawing.Size(214, 6)
        '
        'RecentFilesMenuButton
        '
        Me.RecentFilesMenuButton.Image = CType(resources.GetObject("RecentFilesMenuButton.Image"), System.Drawing.Image)
        Me.RecentFilesMenuButton.Name = "RecentFilesMenuButton"
        Me.RecentFilesMenuButton.Size = New System.Drawing.Size(217, 22)
        Me.RecentFilesMenuButton.Text = "Recent Files"
        '
        'EditMenu
        '
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoButton, Me.RedoButton, Me.ToolStripSeparator1, Me.CutButton, Me.CopyButton, Me.CopyFormatedButton, Me.PasteButton, Me.DeleteButton, Me.ToolStripSeparator2, Me.SelectAllButton, Me.ManualSelectButton, Me.ToolStripSeparator3, Me.FindReplaceButton, Me.GotoFirstNotFFButton, Me.GotoNextNotFFButton, Me.GotoLastNotFFButton, Me.ToolStripSeparator5, Me.CalculateChecksumButton, Me.InsertIntoButton, Me.FillSelectionButton, Me.ToolStripSeparator4, Me.IncreaseDecreaseButton, Me.CopySelectionButton, Me.SwapDataButton, Me.SwapBlocksButton})
        Me.EditMenu.Name = "EditMenu"
        Me.EditMenu.Size = New System.Drawing.Size(75, 20)
        Me.EditMenu.Text = "&Bearbeiten"
        Me.EditMenu.TextStringID = 869
        '
        'UndoButton
        '
        Me.UndoButton.Enabled = False
        Me.UndoButton.Image = CType(resources.GetObject("UndoButton.Image"), System.Drawing.Image)
        Me.UndoButton.Name = "UndoButton"
        Me.UndoButton.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.UndoButton.Size = New System.Drawing.Size(326, 22)
        Me.UndoButton.Text = "&Undo"
        '
        'RedoButton
        '
        Me.RedoButton.Enabled = False
        Me.RedoButton.Image = CType(resources.GetObject("RedoButton.Image"), System.Drawing.Image)
        Me.RedoButton.Name = "RedoButton"
        Me.RedoButton.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.RedoButton.Size = New System.Drawing.Size(326, 22)
        Me.RedoButton.Text = "&Redo"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(323, 6)
        '
        'CutButton
        '
        Me.CutButton.Enabled = False
        Me.CutButton.Image = CType(resources.GetObject("CutButton.Image"), System.Drawing.Image)
        Me.CutButton.Name = "CutButton"
        Me.CutButton.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.CutButton.Size = New System.Drawing.Size(326, 22)
        Me.CutButton.Text = "Cut"
        '
        'CopyButton
        '
        Me.CopyButton.Enabled = False
        Me.CopyButton.Image = CType(resources.GetObject("CopyButton.Image"), System.Drawing.Image)
        Me.CopyButton.Name = "CopyButton"
        Me.CopyButton.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyButton.Size = New System.Drawing.Size(326, 22)
        Me.CopyButton.Text = "Copy"
        '
        'CopyFormatedButton
        '
        Me.CopyFormatedButton.Enabled = False
        Me.CopyFormatedButton.Image = CType(resources.GetObject("CopyFormatedButton.Image"), System.Drawing.Image)
        Me.CopyFormatedButton.Name = "CopyFormatedButton"
        Me.CopyFormatedButton.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
            Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyFormatedButton.Size = New System.Drawing.Size(326, 22)
        Me.CopyFormatedButton.Text = "Formatiert Kopieren"
        Me.CopyFormatedButton.TextStringID = 1784
        '
        'PasteButton
        '
        Me.PasteButton.Enabled = False
        Me.PasteButton.Image = CType(resources.GetObject("PasteButton.Image"), System.Drawing.Image)
        Me.PasteButton.Name = "PasteButton"
        Me.PasteButton.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteButton.Size = New System.Drawing.Size(326, 22)
        Me.PasteButton.Text = "Paste"
        '
        'DeleteButton
        '
        Me.DeleteButton.Enabled = False
        Me.DeleteButton.Image = CType(resources.GetObject("DeleteButton.Image"), System.Drawing.Image)
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.DeleteButton.Size = New System.Drawing.Size(326, 22)
        Me.DeleteButton.Text = "Delete"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(323, 6)
        '
        'SelectAllButton
        '
        Me.SelectAllButton.Enabled = False
        Me.SelectAllButton.Name = "SelectAllButton"
        Me.SelectAllButton.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.SelectAllButton.Size = New System.Drawing.Size(326, 22)
        Me.SelectAllButton.Text = "Alles auswÃ¤hlen"
        Me.SelectAllButton.TextStringID = 187
        '
        'ManualSelectButton
        '
        Me.ManualSelectButton.Enabled = False
        Me.ManualSelectButton.Name = "ManualSelectButton"
        Me.ManualSelectButton.Size = New System.Drawing.Size(326, 22)
        Me.ManualSelectButton.Text = "Manuelle Auswahl"
        Me.ManualSelectButton.TextStringID = 127
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(323, 6)
        '
        'FindReplaceButton
        '
        Me.FindReplaceButton.Enabled = False
        Me.FindReplaceButton.Image = CType(resources.GetObject("FindReplaceButton.Image"), System.Drawing.Image)
        Me.FindReplaceButton.Name = "FindReplaceButton"
        Me.FindReplaceButton.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.FindReplaceButton.Size = New System.Drawing.Size(326, 22)
        Me.FindReplaceButton.Text = "Suchen und ersetzen"
        Me.FindReplaceButton.TextStringID = 180
        '
        'GotoFirstNotFFButton
        '
        Me.GotoFirstNotFFButton.Enabled = False
        Me.GotoFirstNotFFButton.Image = CType(resources.GetObject("GotoFirstNotFFButton.Image"), System.Drawing.Image)
        Me.GotoFirstNotFFButton.Name = "GotoFirstNotFFButton"
        Me.GotoFirstNotFFButton.Size = New System.Drawing.Size(326, 22)
        Me.GotoFirstNotFFButton.Text = "Caret auf das erste Byte ungleich 0FFh setzen"
        Me.GotoFirstNotFFButton.TextStringID = 140
        '
        'GotoNextNotFFButton
        '
        Me.GotoNextNotFFButton.Enabled = False
        Me.GotoNextNotFFButton.Image = CType(resources.GetObject("GotoNextNotFFButton.Image"), System.Drawing.Image)
        Me.GotoNextNotFFButton.Name = "GotoNextNotFFButton"
        Me.GotoNextNotFFButton.Size = New System.Drawing.Size(326, 22)
        Me.GotoNextNotFFButton.Text = "Caret auf das nÃ¤chste Byte ungleich 0FFh setzen"
        Me.GotoNextNotFFButton.TextStringID = 142
        '
        'GotoLastNotFFButton
        '
        Me.GotoLastNotFFButton.Enabled = False
        Me.GotoLastNotFFButton.Image = CType(resources.GetObject("GotoLastNotFFButton.Image"), System.Drawing.Image)
        Me.GotoLastNotFFButton.Name = "GotoLastNotFFButton"
        Me.GotoLastNotFFButton.Size = New System.Drawing.Size(326, 22)
        Me.GotoLastNotFFButton.Text = "Caret auf das letzte Byte ungleich 0FFh setzen"
        Me.GotoLastNotFFButton.TextStringID = 141
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(323, 6)
        '
        'CalculateChecksumButton
        '
        Me.CalculateChecksumButton.Enabled = False
        Me.CalculateChecksumButton.Image = CType(resources.GetObject("CalculateChecksumButton.Image"), System.Drawing.Image)
        Me.CalculateChecksumButton.Name = "CalculateChecksumButton"
        Me.CalculateChecksumButton.Size = New System.Drawing.Size(326, 22)
        Me.CalculateChecksumButton.Text = "Checksumme berechnen"
        Me.CalculateChecksumButton.TextStringID = 69
        '
        'InsertIntoButton
        '
        Me.InsertIntoButton.Enabled = False
        Me.InsertIntoButton.Name = "InsertIntoButton"
        Me.InsertIntoButton.Size = New System.Drawing.Size(326, 22)
        Me.InsertIntoButton.Text = "EinfÃ¼llen"
        Me.InsertIntoButton.TextStringID = 1544
        '
        'FillSelectionButton
        '
        Me.FillSelectionButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FillConstantButton, Me.FillRandomButton, Me.FillSequenceButton})
        Me.FillSelectionButton.Enabled = False
        Me.FillSelectionButton.Image = CType(resources.GetObject("FillSelectionButton.Image"), System.Drawing.Image)
        Me.FillSelectionButton.Name = "FillSelectionButton"
        Me.FillSelectionButton.Size = New System.Drawing.Size(326, 22)
        Me.FillSelectionButton.Text = "Auswahl fÃ¼llen"
        Me.FillSelectionButton.TextStringID = 101
        '
        'FillConstantButton
        '
        Me.FillConstantButton.Image = CType(resources.GetObject("FillConstantButton.Image"), System.Drawing.Image)
        Me.FillConstantButton.Name = "FillConstantButton"
        Me.FillConstantButton.Size = New System.Drawing.Size(232, 22)
        Me.FillConstantButton.Text = "... mit einem Wert"
        Me.FillConstantButton.TextStringID = 196
        '
        'FillRandomButton
        '
        Me.FillRandomButton.Image = CType(resources.GetObject("FillRandomButton.Image"), System.Drawing.Image)
        Me.FillRandomButton.Name = "FillRandomButton"
        Me.FillRandomButton.Size = New System.Drawing.Size(232, 22)
        Me.FillRandomButton.Text = "...mit Zufallszahlen"
        Me.FillRandomButton.TextStringID = 86
        '
        'FillSequenceButton
        '
        Me.FillSequenceButton.Image = CType(resources.GetObject("FillSequenceButton.Image"), System.Drawing.Image)
        Me.FillSequenceButton.Name = "FillSequenceButton"
        Me.FillSequenceButton.Size = New System.Drawing.Size(232, 22)
        Me.FillSequenceButton.Text = "...mit dem Sequenz-Generator"
        Me.FillSequenceButton.TextStringID = 190
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(323, 6)
        '
        'IncreaseDecreaseButton
        '
        Me.IncreaseDecreaseButton.Enabled = False
        Me.IncreaseDecreaseButton.Image = CType(resources.GetObject("IncreaseDecreaseButton.Image"), System.Drawing.Image)
        Me.IncreaseDecreaseButton.Name = "IncreaseDecreaseButton"
        Me.IncreaseDecreaseButton.Size = New System.Drawing.Size(326, 22)
        Me.IncreaseDecreaseButton.Text = "Werte der Auswahl vergrÃ¶ÃŸern/verkleinern"
        Me.IncreaseDecreaseButton.TextStringID = 114
        '
        'CopySelectionButton
        '
        Me.CopySelectionButton.Enabled = False
        Me.CopySelectionButton.Name = "CopySelectionButton"
        Me.CopySelectionButton.Size = New System.Drawing.Size(326, 22)
        Me.CopySelectionButton.Text = "Auswahl kopieren/einfÃ¼gen"
        Me.CopySelectionButton.TextStringID = 85
        '
        'SwapDataButton
        '
        Me.SwapDataButton.Enabled = False
        Me.SwapDataButton.Image = CType(resources.GetObject("SwapDataButton.Image"), System.Drawing.Image)
        Me.SwapDataButton.Name = "SwapDataButton"
        Me.SwapDataButton.Size = New System.Drawing.Size(326, 22)
        Me.SwapDataButton.Text = "Bytes vertauschen"
        Me.SwapDataButton.TextStringID = 203
        '
        'SwapBlocksButton
        '
        Me.SwapBlocksButton.Enabled = False
        Me.SwapBlocksButton.Image = CType(resources.GetObject("SwapBlocksButton.Image"), System.Drawing.Image)
        Me.SwapBlocksButton.Name = "SwapBlocksButton"
        Me.SwapBlocksButton.Size = New System.Drawing.Size(326, 22)
        Me.SwapBlocksButton.Text = "Auswahl tauschen mit..."
        Me.SwapBlocksButton.TextStringID = 204
        '
        'ViewMenu
        '
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ModeHexButton, Me.Mode2DButton, Me.Mode3DButton, Me.ViewSeparator1, Me.WordLenButton, Me.ByteOrderButton, Me.WordsPerLineButton, Me.IndentButton, Me.ToolStripSeparator7, Me.LeftSideButton, Me.RightSideButton, Me.SyncScrollbarsButton, Me.ViewSeparator3, Me.ChartZoomButton, Me.ChartAutoHeightButton, Me.ViewSeparator4, Me.ChartModeMoveButton, Me.ChartModeRotateButton, Me.ChartModeZoomButton, Me.ViewSeparator5, Me.ActualValuesButton, Me.OriginalValuesButton})
        Me.ViewMenu.Name = "ViewMenu"
        Me.ViewMenu.Size = New System.Drawing.Size(59, 20)
        Me.ViewMenu.Text = "&Ansicht"
        Me.ViewMenu.TextStringID = 874
        '
        'ModeHexButton
        '
        Me.ModeHexButton.Enabled = False
        Me.ModeHexButton.Image = My.Resources.Resources.hex_editor_view_2_16x16
        Me.ModeHexButton.Name = "ModeHexButton"
        Me.ModeHexButton.Size = New System.Drawing.Size(188, 22)
        Me.ModeHexButton.Text = "Editor Ansicht"
        Me.ModeHexButton.TextStringID = 1786
        '
        'Mode2DButton
        '
        Me.Mode2DButton.Enabled = False
        Me.Mode2DButton.Image = My.Resources.Resources.bitmap
        Me.Mode2DButton.Name = "Mode2DButton"
        Me.Mode2DButton.Size = New System.Drawing.Size(188, 22)
        Me.Mode2DButton.Text = "2D Ansicht"
        Me.Mode2DButton.TextStringID = 1609
        '
        'Mode3DButton
        '
        Me.Mode3DButton.Enabled = False
        Me.Mode3DButton.Image = My.Resources.Resources.bitmap3d1
        Me.Mode3DButton.Name = "Mode3DButton"
        Me.Mode3DButton.Size = New System.Drawing.Size(188, 22)
        Me.Mode3DButton.Text = "3D Ansicht"
        Me.Mode3DButton.TextStringID = 1610
        '
        'ViewSeparator1
        '
        Me.ViewSeparator1.Name = "ViewSeparator1"
        Me.ViewSeparator1.Size = New System.Drawing.Size(185, 6)
        '
        'WordLenButton
        '
        Me.WordLenButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Wordlen8BitButton, Me.Wordlen16BitButton, Me.Wordlen24BitButton, Me.Wordlen32BitButton, Me.Wordlen64BitButton})
        Me.WordLenButton.Enabled = False
        Me.WordLenButton.Name = "WordLenButton"
        Me.WordLenButton.Size = New System.Drawing.Size(188, 22)
        Me.WordLenButton.Text = "Data Width"
        '
        'Wordlen8BitButton
        '
        Me.Wordlen8BitButton.Image = CType(resources.GetObject("Wordlen8BitButton.Image"), System.Drawing.Image)
        Me.Wordlen8BitButton.Name = "Wordlen8BitButton"
        Me.Wordlen8BitButton.Size = New System.Drawing.Size(204, 22)
        Me.Wordlen8BitButton.Text = "Byte (8 Bit)"
        '
        'Wordlen16BitButton
        '
        Me.Wordlen16BitButton.Image = CType(resources.GetObject("Wordlen16BitButton.Image"), System.Drawing.Image)
        Me.Wordlen16BitButton.Name = "Wordlen16BitButton"
        Me.Wordlen16BitButton.Size = New System.Drawing.Size(204, 22)
        Me.Wordlen16BitButton.Text = "Word (16 Bit)"
        '
        'Wordlen24BitButton
        '
        Me.Wordlen24BitButton.Image = My.Resources.Resources.Block_Byte242
        Me.Wordlen24BitButton.Name = "Wordlen24BitButton"
        Me.Wordlen24BitButton.Size = New System.Drawing.Size(204, 22)
        Me.Wordlen24BitButton.Text = "WortlÃ¤nge 3 Byte (24 Bit)"
        Me.Wordlen24BitButton.TextStringID = 1843
        '
        'Wordlen32BitButton
        '
        Me.Wordlen32BitButton.Image = CType(resources.GetObject("Wordlen32BitButton.Image"), System.Drawing.Image)
        Me.Wordlen32BitButton.Name = "Wordlen32BitButton"
        Me.Wordlen32BitButton.Size = New System.Drawing.Size(204, 22)
        Me.Wordlen32BitButton.Text = "Double Word (32 Bit)"
        '
        'Wordlen64BitButton
        '
        Me.Wordlen64BitButton.Image = CType(resources.GetObject("Wordlen64BitButton.Image"), System.Drawing.Image)
        Me.Wordlen64BitButton.Name = "Wordlen64BitButton"
        Me.Wordlen64BitButton.Size = New System.Drawing.Size(204, 22)
        Me.Wordlen64BitButton.Text = "Quad Word (64 Bit)"
        '
        'ByteOrderButton
        '
        Me.ByteOrderButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LittleEndianButton, Me.BigEndianButton})
        Me.ByteOrderButton.Enabled = False
        Me.ByteOrderButton.Name = "ByteOrderButton"
        Me.ByteOrderButton.Size = New System.Drawing.Size(188, 22)
        Me.ByteOrderButton.Text = "Byte Order"
        '
        'LittleEndianButton
        '
        Me.LittleEndianButton.Image = CType(resources.GetObject("LittleEndianButton.Image"), System.Drawing.Image)
        Me.LittleEndianButton.Name = "LittleEndianButton"
        Me.LittleEndianButton.Size = New System.Drawing.Size(177, 22)
        Me.LittleEndianButton.Text = "Little-Endian (Lâ†’H)"
        Me.LittleEndianButton.TextStringID = 120
        '
        'BigEndianButton
        '
        Me.BigEndianButton.Image = CType(resources.GetObject("BigEndianButton.Image"), System.Drawing.Image)
        Me.BigEndianButton.Name = "BigEndianButton"
        Me.BigEndianButton.Size = New System.Drawing.Size(177, 22)
        Me.BigEndianButton.Text = "Big-Endian (Hâ†’L)"
        Me.BigEndianButton.TextStringID = 59
        '
        'WordsPerLineButton
        '
        Me.WordsPerLineButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MoreWordsPerLineButton, Me.LesserWordsPerLineButton})
        Me.WordsPerLineButton.Enabled = False
        Me.WordsPerLineButton.Name = "WordsPerLineButton"
        Me.WordsPerLineButton.Size = New System.Drawing.Size(188, 22)
        Me.WordsPerLineButton.Text = "Words Per Line (WPL)"
        '
        'MoreWordsPerLineButton
        '
        Me.MoreWordsPerLineButton.Image = My.Resources.Resources.JR_more_width_3_16x16
        Me.MoreWordsPerLineButton.Name = "MoreWordsPerLineButton"
        Me.MoreWordsPerLineButton.Size = New System.Drawing.Size(102, 22)
        Me.MoreWordsPerLineButton.Text = "More"
        '
        'LesserWordsPerLineButton
        '
        Me.LesserWordsPerLineButton.Image = My.Resources.Resources.JR_less_width_3_16x16
        Me.LesserWordsPerLineButton.Name = "LesserWordsPerLineButton"
        Me.LesserWordsPerLineButton.Size = New System.Drawing.Size(102, 22)
        Me.LesserWordsPerLineButton.Text = "Less"
        '
        'IndentButton
        '
        Me.IndentButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MoreIndentButton, Me.LesserIndentButton})
        Me.IndentButton.Enabled = False
        Me.IndentButton.Name = "IndentButton"
        Me.IndentButton.Size = New System.Drawing.Size(188, 22)
        Me.IndentButton.Text = "Indent"
        '
        'MoreIndentButton
        '
        Me.MoreIndentButton.Image = CType(resources.GetObject("MoreIndentButton.Image"), System.Drawing.Image)
        Me.MoreIndentButton.Name = "MoreIndentButton"
        Me.MoreIndentButton.Size = New System.Drawing.Size(102, 22)
        Me.MoreIndentButton.Text = "More"
        '
        'LesserIndentButton
        '
        Me.LesserIndentButton.Image = CType(resources.GetObject("LesserIndentButton.Image"), System.Drawing.Image)
        Me.LesserIndentButton.Name = "LesserIndentButton"
        Me.LesserIndentButton.Size = New System.Drawing.Size(102, 22)
        Me.LesserIndentButton.Text = "Less"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(185, 6)
        '
        'LeftSideButton
        '
        Me.LeftSideButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LeftHexNumbersButton, Me.LeftDecimalNumbersButton, Me.LeftBitNumbersButton, Me.LeftTextButton, Me.LeftTextWordButton2, Me.LeftBarsButton, Me.LeftDeltaPercentButton, Me.LeftDeltaButton, Me.ToolStripSeparator11, Me.LeftCurrentValuesButton, Me.LeftOriginalValuesButton})
        Me.LeftSideButton.Enabled = False
        Me.LeftSideButton.Image = CType(resources.GetObject("LeftSideButton.Image"), System.Drawing.Image)
        Me.LeftSideButton.Name = "LeftSideButton"
        Me.LeftSideButton.Size = New System.Drawing.Size(188, 22)
        Me.LeftSideButton.Text = "Linke Seite"
        Me.LeftSideButton.TextStringID = 1308
        '
        'LeftHexNumbersButton
        '
        Me.LeftHexNumbersButton.Image = CType(resources.GetObject("LeftHexNumbersButton.Image"), System.Drawing.Image)
        Me.LeftHexNumbersButton.Name = "LeftHexNumbersButton"
        Me.LeftHexNumbersButton.Size = New System.Drawing.Size(196, 22)
        Me.LeftHexNumbersButton.Text = "Hexadezimal"
        Me.LeftHexNumbersButton.TextStringID = 108
        '
        'LeftDecimalNumbersButton
        '
        Me.LeftDecimalNumbersButton.Image = CType(resources.GetObject("LeftDecimalNumbersButton.Image"), System.Drawing.Image)
        Me.LeftDecimalNumbersButton.Name = "LeftDecimalNumbersButton"
        Me.LeftDecimalNumbersButton.Size = New System.Drawing.Size(196, 22)
        Me.LeftDecimalNumbersButton.Text = "Dezimal"
        Me.LeftDecimalNumbersButton.TextStringID = 91
        '
        'LeftBitNumbersButton
        '
        Me.LeftBitNumbersButton.Image = CType(resources.GetObject("LeftBitNumbersButton.Image"), System.Drawing.Image)
        Me.LeftBitNumbersButton.Name = "LeftBitNumbersButton"
        Me.LeftBitNumbersButton.Size = New System.Drawing.Size(196, 22)
        Me.LeftBitNumbersButton.Text = "Bit"
        Me.LeftBitNumbersButton.TextStringID = 1733
        '
        'LeftTextButton
        '
        Me.LeftTextButton.Image = CType(resources.GetObject("LeftTextButton.Image"), System.Drawing.Image)
        Me.LeftTextButton.Name = "LeftTextButton"
        Me.LeftTextButton.Size = New System.Drawing.Size(196, 22)
        Me.LeftTextButton.Text = "Text in Byte Codierung"
        Me.LeftTextButton.TextStringID = 1688
        '
        'LeftTextWordButton2
        '
        Me.LeftTextWordButton2.Image = My.Resources.Resources.text_16x16
        Me.LeftTextWordButton2.Name = "LeftTextWordButton2"
        Me.LeftTextWordButton2.Size = New System.Drawing.Size(196, 22)
        Me.LeftTextWordButton2.Text = "Text in Wort Codierung"
        Me.LeftTextWordButton2.TextStringID = 1689
        '
        'LeftBarsButton
        '
        Me.LeftBarsButton.Image = CType(resources.GetObject("LeftBarsButton.Image"), System.Drawing.Image)
        Me.LeftBarsButton.Name = "LeftBarsButton"
        Me.LeftBarsButton.Size = New System.Drawing.Size(196, 22)
        Me.LeftBarsButton.Text = "Balken"
        Me.LeftBarsButton.TextStringID = 1184
        '
        'LeftDeltaPercentButton
        '
        Me.LeftDeltaPercentButton.Image = CType(resources.GetObject("LeftDeltaPercentButton.Image"), System.Drawing.Image)
        Me.LeftDeltaPercentButton.Name = "LeftDeltaPercentButton"
        Me.LeftDeltaPercentButton.Size = New System.Drawing.Size(196, 22)
        Me.LeftDeltaPercentButton.Text = "Abweichung (Prozent)"
        Me.LeftDeltaPercentButton.TextStringID = 1325
        '
        'LeftDeltaButton
        '
        Me.LeftDeltaButton.Image = CType(resources.GetObject("LeftDeltaButton.Image"), System.Drawing.Image)
        Me.LeftDeltaButton.Name = "LeftDeltaButton"
        Me.LeftDeltaButton.Size = New System.Drawing.Size(196, 22)
        Me.LeftDeltaButton.Text = "Abweichung (Wert)"
        Me.LeftDeltaButton.TextStringID = 1324
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(193, 6)
        '
        'LeftCurrentValuesButton
        '
        Me.LeftCurrentValuesButton.Checked = True
        Me.LeftCurrentValuesButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.LeftCurrentValuesButton.Name = "LeftCurrentValuesButton"
        Me.LeftCurrentValuesButton.Size = New System.Drawing.Size(196, 22)
        Me.LeftCurrentValuesButton.Text = "Aktuelle Werte"
        Me.LeftCurrentValuesButton.TextStringID = 1638
        '
        'LeftOriginalValuesButton
        '
        Me.LeftOriginalValuesButton.Name = "LeftOriginalValuesButton"
        Me.LeftOriginalValuesButton.Size = New System.Drawing.Size(196, 22)
        Me.LeftOriginalValuesButton.Text = "Originalwerte"
        Me.LeftOriginalValuesButton.TextStringID = 1637
        '
        'RightSideButton
        '
        Me.RightSideButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RightHexNumbersButton, Me.RightDecimalNumbersButton, Me.RightBitNumbersButton, Me.RightTextButton, Me.RightTextWordButton2, Me.RightBarsButton, Me.RightDeltaPercentButton, Me.RightDeltaButton, Me.ToolStripMenuItem1, Me.RightCurrentValuesButton, Me.RightOriginalValuesButton})
        Me.RightSideButton.Enabled = False
        Me.RightSideButton.Image = CType(resources.GetObject("RightSideButton.Image"), System.Drawing.Image)
        Me.RightSideButton.Name = "RightSideButton"
        Me.RightSideButton.Size = New System.Drawing.Size(188, 22)
        Me.RightSideButton.Text = "Rechte Seite"
        Me.RightSideButton.TextStringID = 1311
        '
        'RightHexNumbersButton
        '
        Me.RightHexNumbersButton.Image = CType(resources.GetObject("RightHexNumbersButton.Image"), System.Drawing.Image)
        Me.RightHexNumbersButton.Name = "RightHexNumbersButton"
        Me.RightHexNumbersButton.Size = New System.Drawing.Size(196, 22)
        Me.RightHexNumbersButton.Text = "Hexadezimal"
        Me.RightHexNumbersButton.TextStringID = 108
        '
        'RightDecimalNumbersButton
        '
        Me.RightDecimalNumbersButton.Image = CType(resources.GetObject("RightDecimalNumbersButton.Image"), System.Drawing.Image)
        Me.RightDecimalNumbersButton.Name = "RightDecimalNumbersButton"
        Me.RightDecimalNumbersButton.Size = New System.Drawing.Size(196, 22)
        Me.RightDecimalNumbersButton.Text = "Dezimal"
        Me.RightDecimalNumbersButton.TextStringID = 91
        '
        'RightBitNumbersButton
        '
        Me.RightBitNumbersButton.Image = CType(resources.GetObject("RightBitNumbersButton.Image"), System.Drawing.Image)
        Me.RightBitNumbersButton.Name = "RightBitNumbersButton"
        Me.RightBitNumbersButton.Size = New System.Drawing.Size(196, 22)
        Me.RightBitNumbersButton.Text = "Bit"
        Me.RightBitNumbersButton.TextStringID = 1733
        '
        'RightTextButton
        '
        Me.RightTextButton.Image = CType(resources.GetObject("RightTextButton.Image"), System.Drawing.Image)
        Me.RightTextButton.Name = "RightTextButton"
        Me.RightTextButton.Size = New System.Drawing.Size(196, 22)
        Me.RightTextButton.Text = "Text in Byte Codierung"
        Me.RightTextButton.TextStringID = 1688
        '
        'RightTextWordButton2
        '
        Me.RightTextWordButton2.Image = My.Resources.Resources.text_16x16
        Me.RightTextWordButton2.Name = "RightTextWordButton2"
        Me.RightTextWordButton2.Size = New System.Drawing.Size(196, 22)
        Me.RightTextWordButton2.Text = "Text in Wort Codierung"
        Me.RightTextWordButton2.TextStringID = 1689
        '
        'RightBarsButton
        '
        Me.RightBarsButton.Image = CType(resources.GetObject("RightBarsButton.Image"), System.Drawing.Image)
        Me.RightBarsButton.Name = "RightBarsButton"
        Me.RightBarsButton.Size = New System.Drawing.Size(196, 22)
        Me.RightBarsButton.Text = "Balken"
        Me.RightBarsButton.TextStringID = 1184
        '
        'RightDeltaPercentButton
        '
        Me.RightDeltaPercentButton.Image = CType(resources.GetObject("RightDeltaPercentButton.Image"), System.Drawing.Image)
        Me.RightDeltaPercentButton.Name = "RightDeltaPercentButton"
        Me.RightDeltaPercentButton.Size = New System.Drawing.Size(196, 22)
        Me.RightDeltaPercentButton.Text = "Abweichung (Prozent)"
        Me.RightDeltaPercentButton.TextStringID = 1325
        '
        'RightDeltaButton
        '
        Me.RightDeltaButton.Image = CType(resources.GetObject("RightDeltaButton.Image"), System.Drawing.Image)
        Me.RightDeltaButton.Name = "RightDeltaButton"
        Me.RightDeltaButton.Size = New System.Drawing.Size(196, 22)
        Me.RightDeltaButton.Text = "Abweichung (Wert)"
        Me.RightDeltaButton.TextStringID = 1324
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(193, 6)
        '
        'RightCurrentValuesButton
        '
        Me.RightCurrentValuesButton.Checked = True
        Me.RightCurrentValuesButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RightCurrentValuesButton.Name = "RightCurrentValuesButton"
        Me.RightCurrentValuesButton.Size = New System.Drawing.Size(196, 22)
        Me.RightCurrentValuesButton.Text = "Aktuelle Werte"
        Me.RightCurrentValuesButton.TextStringID = 1638
        '
        'RightOriginalValuesButton
        '
        Me.RightOriginalValuesButton.Name = "RightOriginalValuesButton"
        Me.RightOriginalValuesButton.Size = New System.Drawing.Size(196, 22)
        Me.RightOriginalValuesButton.Text = "Originalwerte"
        Me.RightOriginalValuesButton.TextStringID = 1637
        '
        'SyncScrollbarsButton
        '
        Me.SyncScrollbarsButton.Enabled = False
        Me.SyncScrollbarsButton.Image = CType(resources.GetObject("SyncScrollbarsButton.Image"), System.Drawing.Image)
        Me.SyncScrollbarsButton.Name = "SyncScrollbarsButton"
        Me.SyncScrollbarsButton.Size = New System.Drawing.Size(188, 22)
        Me.SyncScrollbarsButton.Text = "Sync Scrollbars"
        '
        'ViewSeparator3
        '
        Me.ViewSeparator3.Name = "ViewSeparator3"
        Me.ViewSeparator3.Size = New System.Drawing.Size(185, 6)
        '
        'ChartZoomButton
        '
        Me.ChartZoomButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoomInButton, Me.ZoomOutButton})
        Me.ChartZoomButton.Enabled = False
        Me.ChartZoomButton.Image = CType(resources.GetObject("ChartZoomButton.Image"), System.Drawing.Image)
        Me.ChartZoomButton.Name = "ChartZoomButton"
        Me.ChartZoomButton.Size = New System.Drawing.Size(188, 22)
        Me.ChartZoomButton.Text = "Chart Zoom"
        '
        'ZoomInButton
        '
        Me.ZoomInButton.Image = CType(resources.GetObject("ZoomInButton.Image"), System.Drawing.Image)
        Me.ZoomInButton.Name = "ZoomInButton"
        Me.ZoomInButton.Size = New System.Drawing.Size(142, 22)
        Me.ZoomInButton.Text = "Reinzoomen"
        Me.ZoomInButton.TextStringID = 1612
        '
        'ZoomOutButton
        '
        Me.ZoomOutButton.Image = CType(resources.GetObject("ZoomOutButton.Image"), System.Drawing.Image)
        Me.ZoomOutButton.Name = "ZoomOutButton"
        Me.ZoomOutButton.Size = New System.Drawing.Size(142, 22)
        Me.ZoomOutButton.Text = "Rauszoomen"
        Me.ZoomOutButton.TextStringID = 1613
        '
        'ChartAutoHeightButton
        '
        Me.ChartAutoHeightButton.Enabled = False
        Me.ChartAutoHeightButton.Image = CType(resources.GetObject("ChartAutoHeightButton.Image"), System.Drawing.Image)
        Me.ChartAutoHeightButton.Name = "ChartAutoHeightButton"
        Me.ChartAutoHeightButton.Size = New System.Drawing.Size(188, 22)
        Me.ChartAutoHeightButton.Text = "Chart Auto Height"
        '
        'ViewSeparator4
        '
        Me.ViewSeparator4.Name = "ViewSeparator4"
        Me.ViewSeparator4.Size = New System.Drawing.Size(185, 6)
        '
        'ChartModeMoveButton
        '
        Me.ChartModeMoveButton.Enabled = False
        Me.ChartModeMoveButton.Image = CType(resources.GetObject("ChartModeMoveButton.Image"), System.Drawing.Image)
        Me.ChartModeMoveButton.Name = "ChartModeMoveButton"
        Me.ChartModeMoveButton.Size = New System.Drawing.Size(188, 22)
        Me.ChartModeMoveButton.Text = "Chart Mode Move"
        '
        'ChartModeRotateButton
        '
        Me.ChartModeRotateButton.Checked = True
        Me.ChartModeRotateButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChartModeRotateButton.Enabled = False
        Me.ChartModeRotateButton.Image = CType(resources.GetObject("ChartModeRotateButton.Image"), System.Drawing.Image)
        Me.ChartModeRotateButton.Name = "ChartModeRotateButton"
        Me.ChartModeRotateButton.Size = New System.Drawing.Size(188, 22)
        Me.ChartModeRotateButton.Text = "Chart Mode Rotate"
        '
        'ChartModeZoomButton
        '
        Me.ChartModeZoomButton.Enabled = False
        Me.ChartModeZoomButton.Image = CType(resources.GetObject("ChartModeZoomButton.Image"), System.Drawing.Image)
        Me.ChartModeZoomButton.Name = "ChartModeZoomButton"
        Me.ChartModeZoomButton.Size = New System.Drawing.Size(188, 22)
        Me.ChartModeZoomButton.Text = "Chart Mode Zoom"
        '
        'ViewSeparator5
        '
        Me.ViewSeparator5.Name = "ViewSeparator5"
        Me.ViewSeparator5.Size = New System.Drawing.Size(185, 6)
        '
        'ActualValuesButton
        '
        Me.ActualValuesButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChartActualValueOffButton, Me.ChartActualValueNormalButton, Me.ChartActualValueTransparentButton, Me.ChartActualValueContourButton, Me.ChartActualValueWireframeButton, Me.ChartActualValueFlatButton})
        Me.ActualValuesButton.Enabled = False
        Me.ActualValuesButton.Name = "ActualValuesButton"
        Me.ActualValuesButton.Size = New System.Drawing.Size(188, 22)
        Me.ActualValuesButton.Text = "Aktuelle Werte"
        Me.ActualValuesButton.TextStringID = 1638
        '
        'ChartActualValueOffButton
        '
        Me.ChartActualValueOffButton.Name = "ChartActualValueOffButton"
        Me.ChartActualValueOffButton.Size = New System.Drawing.Size(131, 22)
        Me.ChartActualValueOffButton.Text = "Off"
        '
        'ChartActualValueNormalButton
        '
        Me.ChartActualValueNormalButton.Checked = True
        Me.ChartActualValueNormalButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChartActualValueNormalButton.Name = "ChartActualValueNormalButton"
        Me.ChartActualValueNormalButton.Size = New System.Drawing.Size(131, 22)
        Me.ChartActualValueNormalButton.Text = "Normal"
        '
        'ChartActualValueTransparentButton
        '
        Me.ChartActualValueTransparentButton.Name = "ChartActualValueTransparentButton"
        Me.ChartActualValueTransparentButton.Size = New System.Drawing.Size(131, 22)
        Me.ChartActualValueTransparentButton.Text = "Tansparent"
        '
        'ChartActualValueContourButton
        '
        Me.ChartActualValueContourButton.Name = "ChartActualValueContourButton"
        Me.ChartActualValueContourButton.Size = New System.Drawing.Size(131, 22)
        Me.ChartActualValueContourButton.Text = "Contour"
        '
        'ChartActualValueWireframeButton
        '
        Me.ChartActualValueWireframeButton.Name = "ChartActualValueWireframeButton"
        Me.ChartActualValueWireframeButton.Size = New System.Drawing.Size(131, 22)
        Me.ChartActualValueWireframeButton.Text = "Wireframe"
        '
        'ChartActualValueFlatButton
        '
        Me.ChartActualValueFlatButton.Name = "ChartActualValueFlatButton"
        Me.ChartActualValueFlatButton.Size = New System.Drawing.Size(131, 22)
        Me.ChartActualValueFlatButton.Text = "Flat"
        '
        'OriginalValuesButton
        '
        Me.OriginalValuesButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChartOriginalValueOffButton, Me.ChartOriginalValueNormalButton, Me.ChartOriginalValueTransparentButton, Me.ChartOriginalValueContourButton, Me.ChartOriginalValueWireframeButton, Me.ChartOriginalValueFlatButton})
        Me.OriginalValuesButton.Enabled = False
        Me.OriginalValuesButton.Name = "OriginalValuesButton"
        Me.OriginalValuesButton.Size = New System.Drawing.Size(188, 22)
        Me.OriginalValuesButton.Text = "Originalwerte"
        Me.OriginalValuesButton.TextStringID = 1637
        '
        'ChartOriginalValueOffButton
        '
        Me.ChartOriginalValueOffButton.Name = "ChartOriginalValueOffButton"
        Me.ChartOriginalValueOffButton.Size = New System.Drawing.Size(135, 22)
        Me.ChartOriginalValueOffButton.Text = "Off"
        '
        'ChartOriginalValueNormalButton
        '
        Me.ChartOriginalValueNormalButton.Name = "ChartOriginalValueNormalButton"
        Me.ChartOriginalValueNormalButton.Size = New System.Drawing.Size(135, 22)
        Me.ChartOriginalValueNormalButton.Text = "Normal"
        '
        'ChartOriginalValueTransparentButton
        '
        Me.ChartOriginalValueTransparentButton.Checked = True
        Me.ChartOriginalValueTransparentButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChartOriginalValueTransparentButton.Name = "ChartOriginalValueTransparentButton"
        Me.ChartOriginalValueTransparentButton.Size = New System.Drawing.Size(135, 22)
        Me.ChartOriginalValueTransparentButton.Text = "Transparent"
        '
        'ChartOriginalValueContourButton
        '
        Me.ChartOriginalValueContourButton.Name = "ChartOriginalValueContourButton"
        Me.ChartOriginalValueContourButton.Size = New System.Drawing.Size(135, 22)
        Me.ChartOriginalValueContourButton.Text = "Contour"
        '
        'ChartOriginalValueWireframeButton
        '
        Me.ChartOriginalValueWireframeButton.Name = "ChartOriginalValueWireframeButton"
        Me.ChartOriginalValueWireframeButton.Size = New System.Drawing.Size(135, 22)
        Me.ChartOriginalValueWireframeButton.Text = "Wireframe"
        '
        'ChartOriginalValueFlatButton
        '
        Me.ChartOriginalValueFlatButton.Name = "ChartOriginalValueFlatButton"
        Me.ChartOriginalValueFlatButton.Size = New System.Drawing.Size(135, 22)
        Me.ChartOriginalValueFlatButton.Text = "Flat"
        '
        'ProgrammerMenu
        '
        Me.ProgrammerMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DevicesButton, Me.ToolStripSeparator12, Me.BlinkLEDButton, Me.OpenChipBrowserButton, Me.AutoIdentifyChipButton, Me.RecentChipsButton, Me.ToolStripSeparator13, Me.ChipOptionsButton, Me.SerialNumbersButton, Me.ToolStripSeparator14, Me.VerifySignatureButton, Me.EraseButton, Me.EmptyCheckButton, Me.ReadButton, Me.WriteButton, Me.CompareButton, Me.SetProtectionBitsButton, Me.DeleteProtectionBitsButton})
        Me.ProgrammerMenu.Name = "ProgrammerMenu"
        Me.ProgrammerMenu.Size = New System.Drawing.Size(116, 20)
        Me.ProgrammerMenu.Text = "ProgrammiergerÃ¤t"
        Me.ProgrammerMenu.TextStringID = 329
        '
        'DevicesButton
        '
        Me.DevicesButton.Image = CType(resources.GetObject("DevicesButton.Image"), System.Drawing.Image)
        Me.DevicesButton.Name = "DevicesButton"
        Me.DevicesButton.Size = New System.Drawing.Size(211, 22)
        Me.DevicesButton.Text = "Devices"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(208, 6)
        '
        'BlinkLEDButton
        '
        Me.BlinkLEDButton.Image = CType(resources.GetObject("BlinkLEDButton.Image"), System.Drawing.Image)
        Me.BlinkLEDButton.Name = "BlinkLEDButton"
        Me.BlinkLEDButton.Size = New System.Drawing.Size(211, 22)
        Me.BlinkLEDButton.Text = "Blink Green LED"
        '
        'OpenChipBrowserButton
        '
        Me.OpenChipBrowserButton.Image = CType(resources.GetObject("OpenChipBrowserButton.Image"), System.Drawing.Image)
        Me.OpenChipBrowserButton.Name = "OpenChipBrowserButton"
        Me.OpenChipBrowserButton.Size = New System.Drawing.Size(211, 22)
        Me.OpenChipBrowserButton.Text = "Chip Browser"
        Me.OpenChipBrowserButton.TextStringID = 73
        '
        'AutoIdentifyChipButton
        '
        Me.AutoIdentifyChipButton.Image = CType(resources.GetObject("AutoIdentifyChipButton.Image"), System.Drawing.Image)
        Me.AutoIdentifyChipButton.Name = "AutoIdentifyChipButton"
        Me.AutoIdentifyChipButton.Size = New System.Drawing.Size(211, 22)
        Me.AutoIdentifyChipButton.Text = "Chip Autoerkennung"
        Me.AutoIdentifyChipButton.TextStringID = 54
        '
        'RecentChipsButton
        '
        Me.RecentChipsButton.Name = "RecentChipsButton"
        Me.RecentChipsButton.Size = New System.Drawing.Size(211, 22)
        Me.RecentChipsButton.Text = "Last Used Chips"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(208, 6)
        '
        'ChipOptionsButton
        '
        Me.ChipOptionsButton.Image = CType(resources.GetObject("ChipOptionsButton.Image"), System.Drawing.Image)
        Me.ChipOptionsButton.Name = "ChipOptionsButton"
        Me.ChipOptionsButton.Size = New System.Drawing.Size(211, 22)
        Me.ChipOptionsButton.Text = "Chip Options"
        '
        'SerialNumbersButton
        '
        Me.SerialNumbersButton.Image = My.Resources.Resources.serial_number_16x16_32
        Me.SerialNumbersButton.Name = "SerialNumbersButton"
        Me.SerialNumbersButton.Size = New System.Drawing.Size(211, 22)
        Me.SerialNumbersButton.Text = "Serial Numbers"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(208, 6)
        '
        'VerifySignatureButton
        '
        Me.VerifySignatureButton.Image = CType(resources.GetObject("VerifySignatureButton.Image"), System.Drawing.Image)
        Me.VerifySignatureButton.Name = "VerifySignatureButton"
        Me.VerifySignatureButton.Size = New System.Drawing.Size(211, 22)
        Me.VerifySignatureButton.Text = "Chip Signatur Ã¼berprÃ¼fen"
        Me.VerifySignatureButton.TextStringID = 214
        '
        'EraseButton
        '
        Me.EraseButton.Image = CType(resources.GetObject("EraseButton.Image"), System.Drawing.Image)
        Me.EraseButton.Name = "EraseButton"
        Me.EraseButton.Size = New System.Drawing.Size(211, 22)
        Me.EraseButton.Text = "Chipdaten lÃ¶schen"
        Me.EraseButton.TextStringID = 98
        '
        'EmptyCheckButton
        '
        Me.EmptyCheckButton.Image = CType(resources.GetObject("EmptyCheckButton.Image"), System.Drawing.Image)
        Me.EmptyCheckButton.Name = "EmptyCheckButton"
        Me.EmptyCheckButton.Size = New System.Drawing.Size(211, 22)
        Me.EmptyCheckButton.Text = "Chip Leertest"
        Me.EmptyCheckButton.TextStringID = 75
        '
        'ReadButton
        '
        Me.ReadButton.Image = CType(resources.GetObject("ReadButton.Image"), System.Drawing.Image)
        Me.ReadButton.Name = "ReadButton"
        Me.ReadButton.Size = New System.Drawing.Size(211, 22)
        Me.ReadButton.Text = "Chip auslesen"
        Me.ReadButton.TextStringID = 168
        '
        'WriteButton
        '
        Me.WriteButton.Image = CType(resources.GetObject("WriteButton.Image"), System.Drawing.Image)
        Me.WriteButton.Name = "WriteButton"
        Me.WriteButton.Size = New System.Drawing.Size(211, 22)
        Me.WriteButton.Text = "Chip programmieren"
        Me.WriteButton.TextStringID = 161
        '
        'CompareButton
        '
        Me.CompareButton.Image = CType(resources.GetObject("CompareButton.Image"), System.Drawing.Image)
        Me.CompareButton.Name = "CompareButton"
        Me.CompareButton.Size = New System.Drawing.Size(211, 22)
        Me.CompareButton.Text = "Chipdaten Ã¼berprÃ¼fen"
        Me.CompareButton.TextStringID = 213
        '
        'SetProtectionBitsButton
        '
        Me.SetProtectionBitsButton.Image = CType(resources.GetObject("SetProtectionBitsButton.Image"), System.Drawing.Image)
        Me.SetProtectionBitsButton.Name = "SetProtectionBitsButton"
        Me.SetProtectionBitsButton.Size = New System.Drawing.Size(211, 22)
        Me.SetProtectionBitsButton.Text = "'Protection Bits' setzen"
        Me.SetProtectionBitsButton.TextStringID = 195
        '
        'DeleteProtectionBitsButton
        '
        Me.DeleteProtectionBitsButton.Image = CType(resources.GetObject("DeleteProtectionBitsButton.Image"), System.Drawing.Image)
        Me.DeleteProtectionBitsButton.Name = "DeleteProtectionBitsButton"
        Me.DeleteProtectionBitsButton.Size = New System.Drawing.Size(211, 22)
        Me.DeleteProtectionBitsButton.Text = "'Protection Bits' entfernen"
        Me.DeleteProtectionBitsButton.TextStringID = 172
        '
        'ChecksumMenu
        '
        Me.ChecksumMenu.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ChecksumMenu.AutoToolTip = True
        Me.ChecksumMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChecksumOffButton, Me.ChecksumSumButton, Me.ChecksumSum32Button, Me.ChecksumMD5Button, Me.ChecksumSha1Button, Me.ChecksumCRC32Button, Me.ChecksumEPT1CRC16Button, Me.ToolStripSeparator15, Me.ChecksumCopyToClipboardButton})
        Me.ChecksumMenu.Image = CType(resources.GetObject("ChecksumMenu.Image"), System.Drawing.Image)
        Me.ChecksumMenu.Name = "ChecksumMenu"
        Me.ChecksumMenu.Size = New System.Drawing.Size(91, 20)
        Me.ChecksumMenu.Text = "Checksum"
        '
        'ChecksumOffButton
        '
        Me.ChecksumOffButton.Name = "ChecksumOffButton"
        Me.ChecksumOffButton.Size = New System.Drawing.Size(368, 22)
        Me.ChecksumOffButton.Text = "Keine"
        Me.ChecksumOffButton.TextStringID = 1095
        '
        'ChecksumSumButton
        '
        Me.ChecksumSumButton.Checked = True
        Me.ChecksumSumButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChecksumSumButton.Name = "ChecksumSumButton"
        Me.ChecksumSumButton.Size = New System.Drawing.Size(368, 22)
        Me.ChecksumSumButton.Text = "Summe (16)"
        Me.ChecksumSumButton.TextStringID = 291
        '
        'ChecksumSum32Button
        '
        Me.ChecksumSum32Button.Name = "ChecksumSum32Button"
        Me.ChecksumSum32Button.Size = New System.Drawing.Size(368, 22)
        Me.ChecksumSum32Button.Text = "Summe (32)"
        Me.ChecksumSum32Button.TextStringID = 1936
        '
        'ChecksumMD5Button
        '
        Me.ChecksumMD5Button.Name = "ChecksumMD5Button"
        Me.ChecksumMD5Button.Size = New System.Drawing.Size(368, 22)
        Me.ChecksumMD5Button.Text = "MD-5"
        Me.ChecksumMD5Button.TextStringID = 1823
        '
        'ChecksumSha1Button
        '
        Me.ChecksumSha1Button.Name = "ChecksumSha1Button"
        Me.ChecksumSha1Button.Size = New System.Drawing.Size(368, 22)
        Me.ChecksumSha1Button.Text = "SHA-1"
        Me.ChecksumSha1Button.TextStringID = 1824
        '
        'ChecksumCRC32Button
        '
        Me.ChecksumCRC32Button.Name = "ChecksumCRC32Button"
        Me.ChecksumCRC32Button.Size = New System.Drawing.Size(368, 22)
        Me.ChecksumCRC32Button.Text = "CRC-32"
        Me.ChecksumCRC32Button.TextStringID = 1822
        '
        'ChecksumEPT1CRC16Button
        '
        Me.ChecksumEPT1CRC16Button.Name = "ChecksumEPT1CRC16Button"
        Me.ChecksumEPT1CRC16Button.Size = New System.Drawing.Size(368, 22)
        Me.ChecksumEPT1CRC16Button.Text = "EPT1 CRC-16"
        Me.ChecksumEPT1CRC16Button.TextStringID = 1825
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(365, 6)
        '
        'ChecksumCopyToClipboardButton
        '
        Me.ChecksumCopyToClipboardButton.Image = CType(resources.GetObject("ChecksumCopyToClipboardButton.Image"), System.Drawing.Image)
        Me.ChecksumCopyToClipboardButton.Name = "ChecksumCopyToClipboardButton"
        Me.ChecksumCopyToClipboardButton.Size = New System.Drawing.Size(368, 22)
        Me.ChecksumCopyToClipboardButton.Text = "Checksumme in die Windows Zwischenablage kopieren"
        Me.ChecksumCopyToClipboardButton.TextStringID = 1754
        '
        'TestAndDebugMenu
        '
        Me.TestAndDebugMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AutoRepeatUntilStopButton, Me.PinContactTestButton, Me.DebugMsgBoxAfteFirstTransferButton, Me.SnippetDebugLogButton, Me.ToolStripSeparator23, Me.TestEnvironmentSettingsToolStripMenuItem, Me.ToolStripSeparator22, Me.btnBugReport, Me.RunGarbageCollectionToolStripMenuItem, ShowReadErrorButton})
        Me.TestAndDebugMenu.Name = "TestAndDebugMenu"
        Me.TestAndDebugMenu.Size = New System.Drawing.Size(54, 20)
        Me.TestAndDebugMenu.Text = "Debug"
        Me.TestAndDebugMenu.Visible = False
        '
        'AutoRepeatUntilStopButton
        '
        Me.AutoRepeatUntilStopButton.CheckOnClick = True
        Me.AutoRepeatUntilStopButton.Name = "AutoRepeatUntilStopButton"
        Me.AutoRepeatUntilStopButton.Size = New System.Drawing.Size(251, 22)
        Me.AutoRepeatUntilStopButton.Text = "Autorepeat until stop"
        '
        'PinContactTestButton
        '
        Me.PinContactTestButton.Checked = True
        Me.PinContactTestButton.CheckOnClick = True
        Me.PinContactTestButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PinContactTestButton.Name = "PinContactTestButton"
        Me.PinContactTestButton.Size = New System.Drawing.Size(251, 22)
        Me.PinContactTestButton.Text = "Pin Contact Test"
        '
        'DebugMsgBoxAfteFirstTransferButton
        '
        Me.DebugMsgBoxAfteFirstTransferButton.CheckOnClick = True
        Me.DebugMsgBoxAfteFirstTransferButton.Name = "DebugMsgBoxAfteFirstTransferButton"
        Me.DebugMsgBoxAfteFirstTransferButton.Size = New System.Drawing.Size(251, 22)
        Me.DebugMsgBoxAfteFirstTransferButton.Text = "Debug Message after 1st tTransfer"
        '
        'SnippetDebugLogButton
        '
        Me.SnippetDebugLogButton.CheckOnClick = True
        Me.SnippetDebugLogButton.Name = "SnippetDebugLogButton"
        Me.SnippetDebugLogButton.Size = New System.Drawing.Size(251, 22)
        Me.SnippetDebugLogButton.Text = "Snippet Debug Log"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(248, 6)
        '
        'TestEnvironmentSettingsToolStripMenuItem
        '
        Me.TestEnvironmentSettingsToolStripMenuItem.Name = "TestEnvironmentSettingsToolStripMenuItem"
        Me.TestEnvironmentSettingsToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.TestEnvironmentSettingsToolStripMenuItem.Text = "Test Environment Settings"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(248, 6)
        '
        'btnBugReport
        '
        Me.btnBugReport.Name = "btnBugReport"
        Me.btnBugReport.Size = New System.Drawing.Size(251, 22)
        Me.btnBugReport.Text = "Bug-Report"
        '
        'RunGarbageCollectionToolStripMenuItem
        '
        Me.RunGarbageCollectionToolStripMenuItem.Name = "RunGarbageCollectionToolStripMenuItem"
        Me.RunGarbageCollectionToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.RunGarbageCollectionToolStripMenuItem.Text = "Run Garbage Collection"
        '
        'ShowReadErrorButton
        '
        ShowReadErrorButton.CheckOnClick = True
        ShowReadErrorButton.Name = "ShowReadErrorButton"
        ShowReadErrorButton.Size = New System.Drawing.Size(251, 22)
        ShowReadErrorButton.Text = "Show Read Error"
        AddHandler ShowReadErrorButton.Click, AddressOf ShowReadErrorButton_Click
        '
        'ProgrammerInformationToolStripMenuItem
        '
        Me.ProgrammerInformationToolStripMenuItem.Image = My.Resources.Resources.BxDevice_16x16_32
        Me.ProgrammerInformationToolStripMenuItem.Name = "ProgrammerInformationToolStripMenuItem"
        Me.ProgrammerInformationToolStripMenuItem.Size = New System.Drawing.Size(75, 20)
        Me.ProgrammerInformationToolStripMenuItem.Text = "Devices"
        Me.ProgrammerInformationToolStripMenuItem.Visible = False
        '
        'BxHexDataControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.DocumentsPanel)
        Me.Controls.Add(Me.BxPanel1)
        Me.Controls.Add(Me.ProgrammerToolbar)
        Me.Controls.Add(Me.OtherFunctionsToolbar)
        Me.Controls.Add(Me.DefaultToolbar)
        Me.Controls.Add(Me.TopMenu)
        Me.Name = "BxHexDataControl"
        Me.Size = New System.Drawing.Size(1211, 632)
        Me.TabContextMenuStrip.ResumeLayout(False)
        Me.BxPanel1.ResumeLayout(False)
        Me.BxPanel1.PerformLayout()
        Me.ProgrammerToolbar.ResumeLayout(False)
        Me.ProgrammerToolbar.PerformLayout()
        Me.BxWindowsFormsContextStrip1.ResumeLayout(False)
        Me.OtherFunctionsToolbar.ResumeLayout(False)
        Me.OtherFunctionsToolbar.PerformLayout()
        Me.DefaultToolbar.ResumeLayout(False)
        Me.DefaultToolbar.PerformLayout()
        Me.TopMenu.ResumeLayout(False)
        Me.TopMenu.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ' Controls created by InitializeComponent.
    Friend WithEvents DocumentsPanel As System.Windows.Forms.Panel
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents TabContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CloseButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseAllDocumentsButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseAllOtherDocumentsButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents BxCliProcess1 As Bridalio.Shared.BxCliProcess
    Friend WithEvents BxPanel1 As Bridalio.Windows.Forms.BxPanel
    Friend WithEvents StatusToLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents StatusPositionLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents MainProgressbar As Bridalio.Windows.Forms.BxPercentProgressBar
    Friend WithEvents StatusDescriptionLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents ProgrammerToolbar As Bridalio.Windows.Forms.BxWindowsFormsToolbar
    Friend WithEvents BxWindowsFormsContextStrip1 As Bridalio.Windows.Forms.BxWindowsFormsContextStrip
    Friend WithEvents ShowDefaultToolbarButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ShowOtherToolbarButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ShowProgrammerToolbarButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ChooseChipButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents AutoIdentifyChipButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChipOptionsButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents SerialNumbersButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ProgramProcessButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ReadProcessButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ReadJobReadIntoNewEditorButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ReadJobReadIntoActiveEditorButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ReadJobReadAdditionallyButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StopToolbarSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StopButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents OtherFunctionsToolbar As Bridalio.Windows.Forms.BxWindowsFormsToolbar
    Friend WithEvents ImportButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents CompareFileButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents SaveAsButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents FileFormatDropDownButton2 As Bridalio.Windows.Forms.BxToolStripDropDownButton
    Friend WithEvents FileFormatAutoIdentifyButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatBinaryButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatIntelHexButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatMotorolaSRecordButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatStraightHexButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatTektronixButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatTektronixExtButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatJedecButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatAsciiSpaceButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatASCIIHexButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents GotoFirstNotFFButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents GotoNextNotFFButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents GotoLastNotFFButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents LesserIndentButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents MoreIndentButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents LeftSideButton2 As Bridalio.Windows.Forms.BxToolStripDropDownButton
    Friend WithEvents LeftHexNumbersButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftDecimalNumbersButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftBitNumbersButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftTextButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftTextWord2Button As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftBarsButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftDeltaPercentButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftDeltaButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LeftActualValuesButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftOriginalValuesButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightSideButton2 As Bridalio.Windows.Forms.BxToolStripDropDownButton
    Friend WithEvents RightHexNumbersButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightDecimalNumbersButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightBitNumbersButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightTextButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightTextWord2Button As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightBarsButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightDeltaPercentButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightDeltaButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RightActualValuesButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightOriginalValuesButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents DefaultToolbar As Bridalio.Windows.Forms.BxWindowsFormsToolbar
    Friend WithEvents NewButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenButton2 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents SaveButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents DefaultToolbarSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents PasteButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents DefaultToolbarSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UndoButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents RedoButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FindReplaceButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents DefaultToolbarModeButtonSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ModeHexButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Mode2DButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Mode3DButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents DefaultToolbarSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WordLen8BitButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents WordLen16BitButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents WordLen24BitButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents WordLen32BitButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents WordLen64BitButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ToggleEndinessButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents LesserWordsPerLineButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents MoreWordsPerLineButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents DefaultToolbarSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ZoomInButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ZoomOutButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ChartAutoHeightButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents DefaultToolbarSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChartModeMoveButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ChartModeRotateButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ChartModeZoomButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents Chart3DXLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Chart3DDimensionX As Bridalio.Windows.Forms.BxNumberBoxItem
    Friend WithEvents Chart3DYLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Chart3DDimensionY As Bridalio.Windows.Forms.BxNumberBoxItem
    Friend WithEvents ActualValuesButton2 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ChartActualValueOffButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueNormalButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueTransparentButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueContourButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueWireframeButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueFlatButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OriginalValuesButton2 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ChartOriginalValueOffButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueNormalButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueTransparentButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueContourButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueWireframeButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueFlatButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TopMenu As Bridalio.Windows.Forms.BxWindowsFormsMenubar
    Friend WithEvents FileMenu As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents NewMenuButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenMenuButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseAllDocumentsButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseAllOtherDocumentsButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveMenuButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsMenuButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileMenuSeperator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintBtn As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportFileMenuButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompareFileMenuButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileFormatMenuButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatAutoIdentifyButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatBinaryButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatIntelHexButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatMotorolaSRecordButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatStraightHexButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatTektronixButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatTektronixExtButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatJedecButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatASCIISpaceButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatASCIIHexMenuButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileMenuSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RecentFilesMenuButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenu As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents UndoButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyFormatedButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents PasteButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectAllButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ManualSelectButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FindReplaceButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents GotoFirstNotFFButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents GotoNextNotFFButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents GotoLastNotFFButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CalculateChecksumButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents InsertIntoButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FillSelectionButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FillConstantButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FillRandomButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FillSequenceButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents IncreaseDecreaseButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents CopySelectionButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents SwapDataButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents SwapBlocksButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ViewMenu As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ModeHexButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents Mode2DButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents Mode3DButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ViewSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WordLenButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Wordlen8BitButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Wordlen16BitButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Wordlen24BitButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents Wordlen32BitButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Wordlen64BitButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ByteOrderButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LittleEndianButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents BigEndianButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents WordsPerLineButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoreWordsPerLineButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LesserWordsPerLineButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndentButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoreIndentButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LesserIndentButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LeftSideButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftHexNumbersButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftDecimalNumbersButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftBitNumbersButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftTextButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftTextWordButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftBarsButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftDeltaPercentButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftDeltaButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LeftCurrentValuesButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftOriginalValuesButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightSideButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightHexNumbersButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightDecimalNumbersButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightBitNumbersButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightTextButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightTextWordButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightBarsButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightDeltaPercentButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightDeltaButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RightCurrentValuesButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightOriginalValuesButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents SyncScrollbarsButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChartZoomButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomInButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ZoomOutButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ChartAutoHeightButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChartModeMoveButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartModeRotateButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartModeZoomButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ActualValuesButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ChartActualValueOffButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueNormalButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueTransparentButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueContourButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueWireframeButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueFlatButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OriginalValuesButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ChartOriginalValueOffButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueNormalButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueTransparentButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueContourButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueWireframeButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueFlatButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgrammerMenu As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents DevicesButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BlinkLEDButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenChipBrowserButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents AutoIdentifyChipButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RecentChipsButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChipOptionsButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SerialNumbersButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChecksumMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChecksumOffButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ChecksumSumButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ChecksumSum32Button As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ChecksumMD5Button As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ChecksumSha1Button As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ChecksumCRC32Button As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ChecksumEPT1CRC16Button As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChecksumCopyToClipboardButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents TestAndDebugMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoRepeatUntilStopButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PinContactTestButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugMsgBoxAfteFirstTransferButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SnippetDebugLogButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TestEnvironmentSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnBugReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunGarbageCollectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ProgrammerInformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
