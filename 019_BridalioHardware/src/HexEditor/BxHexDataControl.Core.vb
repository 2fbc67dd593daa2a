Imports System.Collections.ObjectModel
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Shared.CALTAVEX
Imports WeifenLuo.WinFormsUI.Docking

' The parts of BxHexDataControl that its other files use and that stand nowhere else: the
' constructor, the fields, the documents, and the programmer side (selected programmer, job queue
' observer). The handlers of the buttons that had none, and the side panels, are in
' BxHexDataControl.Handlers.vb.
Partial Public Class BxHexDataControl

    ''' <summary>The hex editor mode's part of a project: its files, chip and options.</summary>
    Public Class BxHexEditorSettings
        Public ReadOnly Property FileName As New List(Of String)
        Public Property DestinationChipVariantID As Integer = -1
        Public Property DestinationChipName As String = ""
        Public Property ChipOptionSettings As New BxChipOptionSettings(-1)
        Public Property SerialNumberSet As New SerialNumberSettings
    End Class

    ' Controls named by Handles clauses that InitializeComponent does not create.
    Friend WithEvents CRC16CCITTFAlsetFFFFMenuItem As ToolStripMenuItem
    Friend WithEvents CRC16CCITTFAlsetFFFFMenuItem2 As ToolStripMenuItem
    Friend WithEvents CRC16CCITTFAlsetFFFFMenuItem3 As ToolStripMenuItem
    Friend WithEvents CRC16CCITTFAlsetFFFFMenuItem4 As ToolStripMenuItem
    Friend WithEvents CRC16MenuItem As ToolStripMenuItem
    Friend WithEvents CRC32MenuItem As ToolStripMenuItem
    Friend WithEvents SumMenuItem As ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents LeftActualValuesButton As BxToolStripMenuItem
    Friend WithEvents RightActualValuesButton As BxToolStripMenuItem
    Friend WithEvents LeftTextWordButton As BxToolStripMenuItem
    Friend WithEvents RightTextWordButton As BxToolStripMenuItem
    Friend WithEvents LesserWordsButton As BxToolStripMenuItem
    Friend WithEvents MoreWordsButton As BxToolStripMenuItem
    Friend WithEvents ProgrammerInformation As ToolStripMenuItem
    Friend WithEvents ShowReadErrorButton As ToolStripMenuItem
    Friend WithEvents TVDRunGarbageCollectionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TVDTestEnvironmentSettingsToolStripMenuItem As ToolStripMenuItem

    Private ReadOnly _softwareProduct As BxSoftwareProduct
    Private _dockPanel As DockPanel
    Private _activeDocument As BxHexDataDocument
    Private _tabContextMenuDocument As BxHexDataDocument
    Private _selectedProgrammer As BXProgrammer

    Private _chipOptionSettings As New BxChipOptionSettings(-1)
    Private _serialNumberSet As New SerialNumberSettings
    Private ReadOnly _processJobList As New Collection(Of BxProcessJob)
    Private _stopRepeatingJobs As Boolean
    Private _hexEditorLiveReadTarget As BxHexeditor
    Private _showProgrammerChipWorkDataAfterJobFinished As Boolean
    Private _progressTimeSpan As TimeSpan
    Private _lastProgressTime As Date

    Private _checksumCalcInWork As Boolean
    Private _checksumCalcRequest As Boolean
    Private ReadOnly _checksumInWorkTimer As New Timer
    Private ReadOnly _calculateChecksumLaterTimer As New Timer

    Private _chartCurrentValuesViewMode As BxChart3DViewMode = BxChart3DViewMode.Standard
    Private _chartOriginalValuesViewMode As BxChart3DViewMode = BxChart3DViewMode.Off

    ''' <summary>Raised when a chip job (or the attempt to start one) has ended.</summary>
    Public Event ProcessFinished As EventHandler
    ''' <summary>Raised when the code snippet debug log should be shown or hidden.</summary>
    Public Event SnippetDebugLogToggled As EventHandler
    ''' <summary>Raised when the programmer or the chip changed, for the socket picture.</summary>
    Public Event SocketChanged As EventHandler(Of SocketChangedEventArgs)

    Public Sub New()
        Me.New(BxSoftwareProduct.ProgExpress)
    End Sub

    Public Sub New(softwareProduct As BxSoftwareProduct)
        _softwareProduct = softwareProduct
        _db = DBAccess.GetInstance(DataBaseEnum.ChipDB)
        _chipVariantID = -1
        _chipVariantName = ""
        InitializeComponent()
        _dockPanel = New DockPanel With {.Dock = DockStyle.Fill, .DocumentStyle = DocumentStyle.DockingWindow, .Theme = New BxProgExpressDockTheme()}
        DocumentsPanel.Controls.Add(_dockPanel)
        AddHandler _dockPanel.ActiveDocumentChanged, Sub() UpdateButtonProperties()
        AddHandler _checksumInWorkTimer.Tick, Sub() ChecksumInWork()
        AddHandler _calculateChecksumLaterTimer.Tick, Sub() CalculateChecksumLater()
        For Each item As ToolStripItem In New ToolStripItem() {ReadJobVerifySignatureButton, ReadJobReadChipButton, ReadJobVerifyDataButton,
                                                              WriteJobVerifySignatureButton, WriteJobRemoveProtectionBitsButton, WriteJobEraseButton,
                                                              WriteJobEmptyCheckButton, WriteJobProgramButton, WriteJobVerifyDataButton,
                                                              WriteJobSetProtectionBits, WriteJobVerifyChipOptions}
            ' The Tag keeps the user's choice of the step; removing and setting protection are off until chosen.
            item.Tag = Not (item Is WriteJobRemoveProtectionBitsButton OrElse item Is WriteJobSetProtectionBits OrElse item Is WriteJobVerifyChipOptions)
        Next
        JoinDesignerParts()
        BxUsbDeviceManager.Singleton.AddObserver(Me)
        StringProvider.AddLanguageObserver(Me)
        UpdateControls()
        UpdateButtonProperties()
    End Sub

    ''' <summary>The log the chip jobs write into.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property JobLogView As BxLogTreeView

#Region "Programmer"

    ''' <summary>The programmer the chip jobs run on; Nothing when none is chosen.</summary>
    Public Property SelectedProgrammer As BXProgrammer
        Get
            Return _selectedProgrammer
        End Get
        Set(value As BXProgrammer)
            _selectedProgrammer = value
            CheckValidOperations()
            RefreshSocketImage()
        End Set
    End Property

    ''' <summary>
    ''' Keeps the selected programmer while it is connected, or takes the first connected one.
    ''' True when a connected programmer is selected afterwards.
    ''' </summary>
    Private Function TestAndRefreshProgrammerSelection() As Boolean
        Dim manager As BxUsbDeviceManager = BxUsbDeviceManager.Singleton
        If _selectedProgrammer IsNot Nothing AndAlso (Not _selectedProgrammer.Connected OrElse manager.GetProgrammerFromCollection(_selectedProgrammer.SerialNumber) IsNot _selectedProgrammer) Then
            _selectedProgrammer = Nothing
        End If
        If _selectedProgrammer Is Nothing AndAlso manager.Count > 0 Then _selectedProgrammer = manager.GetProgrammerFromCollection(0)
        Return _selectedProgrammer IsNot Nothing
    End Function

    ''' <summary>Chooses the programmer a devices menu entry stands for (its Tag).</summary>
    Private Sub ChooseProgrammer(sender As Object, e As EventArgs)
        Dim item As ToolStripItem = TryCast(sender, ToolStripItem)
        Dim programmer As BXProgrammer = If(item Is Nothing, Nothing, TryCast(item.Tag, BXProgrammer))
        If programmer IsNot Nothing Then
            SelectedProgrammer = programmer
            FillComboBoxWithActiveProgrammers()
        End If
    End Sub

    ''' <summary>Chooses the chip a last-used entry stands for (its Tag); from elsewhere it opens the chip browser.</summary>
    Private Sub ChooseChip(sender As Object, e As EventArgs)
        Dim item As ToolStripItem = TryCast(sender, ToolStripItem)
        If item IsNot Nothing AndAlso TypeOf item.Tag Is Integer Then
            Dim id As Integer = CInt(item.Tag)
            LastUsedChipsSetIntoLastUsed(id, item.Text)
            SetChipVariant(id, item.Text)
            DisplayChipName(item.Text, True)
            RefreshSocketImage()
        Else
            OpenChipBrowser()
        End If
    End Sub

    Private Shared Sub LastUsedChipsSetIntoLastUsed(id As Integer, text As String)
        LastUsed.LastUsedChips.GetInstance().SetIntoLastUsed(id, text)
    End Sub

    ''' <summary>Shows the chosen chip in the chip button.</summary>
    Private Sub DisplayChipName(name As String, chosen As Boolean)
        ChooseChipButton.Text = If(chosen AndAlso Not String.IsNullOrEmpty(name), name, StringProvider.Strings.Chip.Process.PleaseChooseAChip)
    End Sub

    ''' <summary>Tells SocketChanged listeners which programmer and chip are in use now.</summary>
    Public Sub RefreshSocketImage()
        RaiseEvent SocketChanged(Me, New SocketChangedEventArgs(_selectedProgrammer, ChipVariantID))
    End Sub

    ''' <summary>Shows the data a job queue's programmer read in a new editor (from the read mode).</summary>
    Public Sub SetSourcePmBuffer(jobQueue As ProgrammerJobQueue)
        If jobQueue Is Nothing OrElse jobQueue.Programmer.ChipWorkData.ReadDataBinaryDocument Is Nothing Then Return
        Dim name As String = If(jobQueue.Programmer.ChipWorkData.ChipData Is Nothing, StringProvider.Strings.Documents.NewDocument, jobQueue.Programmer.ChipWorkData.ChipData.FullName)
        OpenAndActivateHexeditorDocument(name, True)
        _hexEditorLiveReadTarget.Document.BinaryDocument = New BxBinaryDocument(jobQueue.Programmer.ChipWorkData.ReadDataBinaryDocument)
        _hexEditorLiveReadTarget.Document.SetModified(False)
        _hexEditorLiveReadTarget = Nothing
    End Sub

    Private Sub UpdateStatusText()
        StatusDescriptionLabel.Text = If(ProcessInWork = BxProcessJob.None, "", ProcessInWork.ToString() & "...")
    End Sub

#End Region

#Region "Settings"

    Public Sub SetModeSettings(settings As BxHexEditorSettings)
        If settings Is Nothing Then Return
        For Each f In settings.FileName
            If IO.File.Exists(f) Then OpenFile(f, HexFileFormat.Auto)
        Next
        If settings.DestinationChipVariantID >= 0 Then
            SetChipVariant(settings.DestinationChipVariantID, settings.DestinationChipName)
            DisplayChipName(settings.DestinationChipName, True)
        End If
        If settings.ChipOptionSettings IsNot Nothing AndAlso settings.ChipOptionSettings.ChipVariantID = ChipVariantID Then _chipOptionSettings = settings.ChipOptionSettings
        If settings.SerialNumberSet IsNot Nothing Then _serialNumberSet = settings.SerialNumberSet
    End Sub

    Public Function GetModeSettings() As BxHexEditorSettings
        Dim s As New BxHexEditorSettings With {.DestinationChipVariantID = ChipVariantID, .DestinationChipName = ChipVariantName,
                                               .ChipOptionSettings = _chipOptionSettings, .SerialNumberSet = _serialNumberSet}
        For Each d In GetAllHexeditorDocuments()
            If Not String.IsNullOrEmpty(d.HexEditor.Filename) Then s.FileName.Add(d.HexEditor.Filename)
        Next
        Return s
    End Function

#End Region

#Region "Documents"

    ''' <summary>The editor of the active document; Nothing without one.</summary>
    Private ReadOnly Property ActiveHexEditor As BxHexeditor
        Get
            Dim doc = ActiveHexDataDocument
            Return If(doc Is Nothing, Nothing, doc.HexEditor)
        End Get
    End Property

    ''' <summary>The active document; setting it brings its tab to the front.</summary>
    Private Property ActiveHexDataDocument As BxHexDataDocument
        Get
            If _dockPanel IsNot Nothing Then
                ' The pane's active content follows Show/Activate at once; under Mono the panel's
                ' ActiveDocument still names the document before.
                Dim content As DockContent = TryCast(_dockPanel.ActiveDocumentPane?.ActiveContent, DockContent)
                If content IsNot Nothing Then
                    For Each c As Control In content.Controls
                        If TypeOf c Is BxHexDataDocument Then Return DirectCast(c, BxHexDataDocument)
                    Next
                End If
            End If
            If _activeDocument IsNot Nothing AndAlso _activeDocument.IsDisposed Then _activeDocument = Nothing
            Return _activeDocument
        End Get
        Set(value As BxHexDataDocument)
            _activeDocument = value
            Dim content As DockContent = If(value Is Nothing, Nothing, TryCast(value.DockPage, DockContent))
            If content IsNot Nothing AndAlso content.DockPanel IsNot Nothing Then content.Activate()
            UpdateButtonProperties()
        End Set
    End Property

    ''' <summary>Every open document, in the order of their tabs.</summary>
    Private Function GetAllHexeditorDocuments() As BxHexDataDocument()
        Dim result As New List(Of BxHexDataDocument)
        If _dockPanel IsNot Nothing Then
            For Each content In _dockPanel.Documents
                Dim dc As DockContent = TryCast(content, DockContent)
                If dc Is Nothing Then Continue For
                For Each c As Control In dc.Controls
                    If TypeOf c Is BxHexDataDocument Then result.Add(DirectCast(c, BxHexDataDocument))
                Next
            Next
        End If
        If _activeDocument IsNot Nothing AndAlso Not _activeDocument.IsDisposed AndAlso Not result.Contains(_activeDocument) Then result.Add(_activeDocument)
        Return result.ToArray()
    End Function

    ''' <summary>Opens a new, empty document tab named name; with setAsLiveReadTarget the chip data read goes into it.</summary>
    Public Sub OpenAndActivateHexeditorDocument(name As String, setAsLiveReadTarget As Boolean)
        Dim content As New DockContent With {.Text = name, .TabText = name}
        NewHexEditor(content, setAsLiveReadTarget)
        ' A tab brought to the front shows its content or hides the one before (under Mono the panel
        ' raises ActiveDocumentChanged only for tabs opened or closed): the checksum and data view follow.
        AddHandler content.VisibleChanged, Sub() UpdateEditorInfoToolBar()
        AddHandler content.VisibleChanged, AddressOf DocumentUpdateChecksums
        If _dockPanel IsNot Nothing Then
            Try
                content.Show(_dockPanel, DockState.Document)
            Catch ex As InvalidOperationException
            End Try
        End If
        ActiveHexDataDocument = DirectCast(content.Controls(0), BxHexDataDocument)
    End Sub

    ''' <summary>Opens a file in a new document; an empty name asks for one.</summary>
    Public Sub OpenFile(fileName As String, format As HexFileFormat)
        If String.IsNullOrEmpty(fileName) Then
            If OpenFileDialog.ShowDialog(Me) <> DialogResult.OK Then Return
            fileName = OpenFileDialog.FileName
        End If
        If Not IO.File.Exists(fileName) Then
            BxMsgBox.ShowDialog(StringProvider.Strings.Files.Messages.CantFindFile & fileName)
            Return
        End If
        OpenAndActivateHexeditorDocument(IO.Path.GetFileName(fileName), False)
        ActiveHexEditor.Document = New HugeFileDocument(fileName, If(format = HexFileFormat.Unknown, HexFileFormat.Auto, format))
        ActiveHexEditor.Filename = fileName
        ' The Tuner compares the data with the values it had when it was opened (delta views, original values chart).
        If _softwareProduct = BxSoftwareProduct.ProgTuner Then ActiveHexEditor.OriginalDocument = New HugeFileDocument(fileName, If(format = HexFileFormat.Unknown, HexFileFormat.Auto, format))
        LastUsed.LastUsedFiles.GetInstance().SetIntoLastUsed(fileName)
        FillComboBoxWithLastUsedFiles()
        TriggerChecksumCalc()
        UpdateButtonProperties()
    End Sub

    ''' <summary>Opens a file named by a recent-files menu entry.</summary>
    Private Sub OpenFileEvent(sender As Object, e As EventArgs)
        Dim item As ToolStripItem = TryCast(sender, ToolStripItem)
        If item IsNot Nothing Then OpenFile(item.Text, HexFileFormat.Auto)
    End Sub

    ''' <summary>Loads a file into a new editor (remote control).</summary>
    Public Sub LoadFileIntoEditor(intoActiveEditor As Boolean, fileName As String, format As HexFileFormat, userOffset As Integer, preserve As Boolean)
        OpenFile(fileName, format)
    End Sub

    ''' <summary>Inserts a file into the active document at the caret.</summary>
    Public Sub ImportFile(format As HexFileFormat)
        If ActiveHexEditor Is Nothing OrElse OpenFileDialog.ShowDialog(Me) <> DialogResult.OK Then Return
        Dim data As Byte() = BxFileIO.LoadFile(OpenFileDialog.FileName, If(format = HexFileFormat.Unknown, HexFileFormat.Auto, format)).ReadAll()
        ActiveHexEditor.Document.Insert(ActiveHexEditor.SelectionManager.SelectionStart * ActiveHexEditor.BytesPerWord, data, 0, data.Length)
        TriggerChecksumCalc()
    End Sub

    ''' <summary>Compares the active document with a file and reports the first difference.</summary>
    Public Sub CompareEditorWithFile()
        If ActiveHexEditor Is Nothing OrElse OpenFileDialog.ShowDialog(Me) <> DialogResult.OK Then Return
        Dim other As Byte() = BxFileIO.LoadFile(OpenFileDialog.FileName, HexFileFormat.Auto).ReadAll()
        Dim mine As Byte() = ActiveHexEditor.Document.BinaryDocument.ReadAll()
        For i As Integer = 0 To Math.Min(mine.Length, other.Length) - 1
            If mine(i) <> other(i) Then
                BxMsgBox.ShowDialog(String.Format("{0:X}: {1:X2} / {2:X2}", i, mine(i), other(i)))
                Return
            End If
        Next
        BxMsgBox.ShowDialog(If(mine.Length = other.Length, StringProvider.Strings.Common.Success, String.Format("{0} / {1} {2}", mine.Length, other.Length, StringProvider.Strings.Common.Bytes)))
    End Sub

    ''' <summary>Saves the active document (asking for a name with askForName or when it has none).</summary>
    Public Sub SaveFileAs(askForName As Boolean, format As HexFileFormat)
        Dim editor = ActiveHexEditor
        If editor Is Nothing Then Return
        Dim fileName As String = editor.Filename
        If askForName OrElse String.IsNullOrEmpty(fileName) Then
            If SaveFileDialog.ShowDialog(Me) <> DialogResult.OK Then Return
            fileName = SaveFileDialog.FileName
        End If
        If format = HexFileFormat.Unknown OrElse format = HexFileFormat.Auto Then format = BxFileFormatDetection.GetFileFormatByExtension(fileName)
        If format = HexFileFormat.Unknown Then format = HexFileFormat.Binary
        editor.Document.SaveAs(fileName, format)
        editor.Filename = fileName
        editor.Document.SetModified(False)
        UpdateButtonProperties()
    End Sub

    Private Sub UpdateUndoRedoButtons()
        Dim editor = ActiveHexEditor
        UndoButton2.Enabled = editor IsNot Nothing AndAlso editor.UndoRedoManager.CanUndo()
        UndoButton.Enabled = UndoButton2.Enabled
        RedoButton2.Enabled = editor IsNot Nothing AndAlso editor.UndoRedoManager.CanRedo()
        RedoButton.Enabled = RedoButton2.Enabled
    End Sub

    Private Sub UpdateEditorInfoToolBar()
        UpdateButtonProperties()
        UpdateDataView()
    End Sub

    Private Sub ReadonlyChanged(sender As Object, e As EventArgs)
        UpdateButtonProperties()
    End Sub

    Private Sub HexEditor_EditorTypeChanged(sender As Object, e As EventArgs)
        UpdateEditorTypeButtons()
    End Sub

    Private Sub HexEditor_UndoRedoStackChanged(sender As Object, e As EventArgs)
        UpdateUndoRedoButtons()
    End Sub

    Private Sub HexEditorForm_KeyDown(sender As Object, e As KeyEventArgs)
        If e.Control AndAlso e.KeyCode = Keys.F Then SearchAndReplace()
    End Sub

    Private Sub DocumentUpdateChecksums(sender As Object, e As EventArgs)
        TriggerChecksumCalc()
    End Sub

#End Region

#Region "Editor types, checksum and chart tools"

    ''' <summary>The view type a left (or right) column button stands for.</summary>
    Private Function GetEditorTypeOfButton(button As Object) As UIViewType
        If button Is LeftHexNumbersButton2 OrElse button Is RightHexNumbersButton2 Then Return UIViewType.ByteEdit
        If button Is LeftDecimalNumbersButton2 OrElse button Is RightDecimalNumbersButton2 Then Return UIViewType.DecimalEdit
        If button Is LeftTextButton2 OrElse button Is RightTextButton2 Then Return UIViewType.TextByte
        If button Is LeftTextWordButton2 OrElse button Is RightTextWordButton2 Then Return UIViewType.TextWord
        If button Is LeftBitNumbersButton2 OrElse button Is RightBitNumbersButton2 Then Return UIViewType.Bit
        If button Is LeftBarsButton2 OrElse button Is RightBarsButton2 Then Return UIViewType.Bars
        If button Is LeftDeltaButton2 OrElse button Is RightDeltaButton2 Then Return UIViewType.Delta
        If button Is LeftDeltaPercentButton2 OrElse button Is RightDeltaPercentButton2 Then Return UIViewType.Procent
        Return UIViewType.ByteEdit
    End Function

    Private Sub LeftEditorTypeButton(button As Object)
        If ActiveHexDataDocument Is Nothing Then Return
        ActiveHexDataDocument.HexEditor.LeftEditorType = GetEditorTypeOfButton(button)
        UpdateEditorTypeButtons()
    End Sub

    Private Sub RightEditorTypeButton(button As Object)
        If ActiveHexDataDocument Is Nothing Then Return
        ActiveHexDataDocument.HexEditor.RightEditorType = GetEditorTypeOfButton(button)
        UpdateEditorTypeButtons()
    End Sub

    ''' <summary>The view type chosen for the left column of new documents.</summary>
    Private Function GetLeftEditorTypeSelection() As UIViewType
        Return If(ActiveHexEditor Is Nothing, UIViewType.ByteEdit, ActiveHexEditor.LeftEditorType)
    End Function

    Private Function GetRightEditorTypeSelection() As UIViewType
        Return If(ActiveHexEditor Is Nothing, UIViewType.TextByte, ActiveHexEditor.RightEditorType)
    End Function

    ''' <summary>
    ''' The delta views only exist in the Tuner product; elsewhere the left column falls back to hex
    ''' and the right one to text.
    ''' </summary>
    Private Function ApplyUIFallback(wished As UIViewType, left As Boolean) As UIViewType
        If _softwareProduct <> BxSoftwareProduct.ProgTuner AndAlso (wished = UIViewType.Delta OrElse wished = UIViewType.Procent) Then
            Return If(left, UIViewType.ByteEdit, UIViewType.TextByte)
        End If
        Return wished
    End Function

    ''' <summary>Whether the left/right column shows the current or the original values (Tuner charts).</summary>
    Private Sub EditorShowButton(button As Object)
        Dim item = TryCast(button, ToolStripButton)
        If item IsNot Nothing Then item.Checked = Not item.Checked
    End Sub

    ''' <summary>What the mouse does in the 3D chart: move (pan), rotate or zoom.</summary>
    Private Sub ChartCursorMode(button As Object)
        For Each b In New ToolStripButton() {ChartModeMoveButton2, ChartModeRotateButton2, ChartModeZoomButton2}
            b.Checked = b Is button
        Next
        ChartModeMoveButton.Checked = ChartModeMoveButton2.Checked
        ChartModeRotateButton.Checked = ChartModeRotateButton2.Checked
        ChartModeZoomButton.Checked = ChartModeZoomButton2.Checked
        If ActiveHexDataDocument Is Nothing Then Return
        ActiveHexDataDocument.Chart3D.CursorMode = If(button Is ChartModeRotateButton2, 1, If(button Is ChartModeZoomButton2, 2, 3))
    End Sub

    Private Sub ChartCurrentValuesViewMode(mode As BxChart3DViewMode)
        _chartCurrentValuesViewMode = mode
        If ActiveHexDataDocument IsNot Nothing Then ActiveHexDataDocument.Chart3D.CurrentValuesViewMode = mode
    End Sub

    Private Sub ChartOriginalValuesViewMode(mode As BxChart3DViewMode)
        _chartOriginalValuesViewMode = mode
        If ActiveHexDataDocument IsNot Nothing Then ActiveHexDataDocument.Chart3D.OriginalValuesViewMode = mode
    End Sub

    ''' <summary>The 3D chart shows a map of the words per row (X) and rows (Y) the dimension boxes give.</summary>
    Private Sub Chart3DDimensionChanged(sender As Object, e As EventArgs)
        If ActiveHexDataDocument Is Nothing Then Return
        Dim chart = ActiveHexDataDocument.Chart3D
        chart.CurrentValuesViewMode = _chartCurrentValuesViewMode
        chart.OriginalValuesViewMode = _chartOriginalValuesViewMode
        chart.SetDimensions(If(Chart3DDimensionX.Value < 2, chart.DimensionX, CInt(Math.Min(256, Chart3DDimensionX.Value))),
                            If(Chart3DDimensionY.Value < 2, chart.DimensionY, CInt(Math.Min(256, Chart3DDimensionY.Value))))
    End Sub

    ''' <summary>Chooses the checksum a menu entry stands for and calculates it.</summary>
    Private Sub ChecksumButton(sender As Object)
        SetChecksumButton(TryCast(sender, ToolStripMenuItem))
        TriggerChecksumCalc()
    End Sub

    Private Sub SetChecksumButton(button As ToolStripMenuItem)
        For Each b In New ToolStripMenuItem() {ChecksumSumButton, ChecksumSum32Button, ChecksumMD5Button, ChecksumSha1Button,
                                              ChecksumCRC32Button, ChecksumEPT1CRC16Button, ChecksumOffButton}
            b.Checked = b Is button
        Next
    End Sub

#End Region

    Public Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        UpdateButtonProperties()
    End Sub

    ''' <summary>A job of the selected programmer's queue starts: the status shows it.</summary>
    Public Sub ProcessJobStarted(jobQueue As ProgrammerJobQueue, processJob As BxProcessJob) Implements IJobQueueEventObserver.ProcessJobStarted
        ProcessInWork = processJob
        If processJob = BxProcessJob.ReadChipDataIntoBuffer AndAlso _showProgrammerChipWorkDataAfterJobFinished Then CreateNewHexEditorForReadedDataIfNeccessary()
    End Sub

    ''' <summary>The selected programmer's queue has run: the read data is shown and the buttons come back.</summary>
    Public Sub JobQueueFinished(jobQueue As ProgrammerJobQueue, success As Boolean) Implements IJobQueueEventObserver.JobQueueFinished
        JobFinished()
    End Sub

End Class
