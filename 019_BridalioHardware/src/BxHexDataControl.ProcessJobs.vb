Imports System.ComponentModel
Imports System.IO
Imports System.Collections.ObjectModel
Imports Bridalio.Shared.BxConstants
Imports Bridalio.Localizer
Imports System.ComponentModel.Design
Imports Bridalio.Hardware.BxProgrammerUtilities
Imports Bridalio.Shared.BxConstants.BxPublic
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Windows.Forms
Imports Bridalio.Hardware.LastUsed
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Shared.BxUtilities
Imports WeifenLuo.WinFormsUI.Docking
Imports Bridalio.Shared.Security

Partial Public Class BxHexDataControl
   Inherits UserControl
   Implements IJobQueueEventObserver, ILanguageObserver, IObserver

#Region "UI Control"

   Private Sub NewHexEditor(aContainer As Control, setNewHexEditorAsLiveReadTarget As Boolean)
      Dim newDoc = New BxHexDataDocument(aContainer)

      ' One block holds every bit of one chip address, rounded up to whole bytes. For example, 8
      ' bits give 1 byte, 12 bits give 2 and 16 bits give 2.
      newDoc.BytesPerBlock = CInt(Math.Ceiling(_db.GetChipVariantBitsPerAddress(ChipVariantID, 0) / 8))

      Dim wishedLeftMode As UIViewType = ApplyUIFallback(GetLeftEditorTypeSelection(), True)
      Dim wishedRightMode As UIViewType = ApplyUIFallback(GetRightEditorTypeSelection(), False)

      newDoc.HexEditor.LeftEditorType = wishedLeftMode
      newDoc.HexEditor.RightEditorType = wishedRightMode
      newDoc.HexEditor.ShowOffsetInsteadOfAddresses = False

      ' The bytesPerBlock > 0 guard keeps the division below away from zero.
      If ActiveHexEditor IsNot Nothing AndAlso newDoc.bytesPerBlock > 0 Then
         Dim bytesPerLine As Integer = ActiveHexEditor.WordsPerLine * ActiveHexEditor.BytesPerWord
         ' Dividing the bytes per line by the new block size keeps the same byte width per row.
         ' For example, 16 words of 1 byte each with a new block size of 2 gives 8 words. A byte
         ' count that does not divide evenly is rounded by CInt.
         newDoc.HexEditor.WordsPerLine = CInt(bytesPerLine / newDoc.bytesPerBlock)
         newDoc.HexEditor.ShowOffsetInsteadOfAddresses = ActiveHexEditor.ShowOffsetInsteadOfAddresses

         ' Byte order only matters for multi-byte words, so it is inherited only then. Otherwise
         ' little endian is used.
         If ActiveHexEditor.BytesPerWord > 1 Then
            newDoc.HexEditor.ByteOrder = ActiveHexEditor.ByteOrder
         Else
            newDoc.HexEditor.ByteOrder = BxByteOrder.LittleEndian
         End If
      Else
         newDoc.HexEditor.ByteOrder = BxByteOrder.LittleEndian
      End If

      aContainer.Controls.Add(newDoc)
      Dim dc As DockContent = TryCast(aContainer, DockContent)

      If dc IsNot Nothing Then
         dc.TabPageContextMenuStrip = TabContextMenuStrip
      End If

      AddHandler newDoc.HexEditor.ReadonlyChanged, AddressOf ReadonlyChanged
      AddHandler newDoc.HexEditor.SelectionChanged, AddressOf EditorSelectionChanged
      AddHandler newDoc.HexEditor.TopLineChanged, AddressOf EditorToplineChanged
      AddHandler newDoc.HexEditor.UndoRedoManager.UndoRedoStackChanged, AddressOf HexEditor_UndoRedoStackChanged
      AddHandler newDoc.HexEditor.KeyDown, AddressOf HexEditorForm_KeyDown
      AddHandler newDoc.HexEditor.EditorTypeChanged, AddressOf HexEditor_EditorTypeChanged

      AddHandler newDoc.UpdateChecksumEvent, AddressOf DocumentUpdateChecksums

      If setNewHexEditorAsLiveReadTarget Then
         _hexEditorLiveReadTarget = newDoc.HexEditor
      End If

      Console.WriteLine(String.Format("[NEW TAB] Creating new hex editor document. Setting as active: {0}", If(newDoc.HexEditor?.Filename, "No filename")))

      ' The new document becomes active before the checksum runs, so the checksum reflects the new
      ' document.
      ActiveHexDataDocument = newDoc
      TriggerChecksumCalc()
   End Sub

   Private Function GetHexDataDocumentFromHexEditor(hexEditor As BxHexeditor) As BxHexDataDocument

      For Each dataDocument As BxHexDataDocument In GetAllHexeditorDocuments()

         ' Editors are matched by reference, and Nothing is returned when no document holds the
         ' editor.
         If dataDocument.HexEditor Is hexEditor Then
            Return dataDocument
         End If
      Next

      Return Nothing
   End Function

   Private Sub UpdateControls()
      FillComboBoxWithLastUsedFiles()
      FillComboBoxWithLastUsedChips()
      FillComboBoxWithActiveProgrammers()
   End Sub


   Private Sub FillComboBoxWithLastUsedChips()
      If LastUsedChips.GetInstance().GetLastUsedStrings() IsNot Nothing Then

         RecentChipsButton.DropDownItems.Clear()
         ChooseChipButton.DropDownItems.Clear()

         Dim lastUsedChipIDs() As Integer = LastUsedChips.GetInstance().GetLastUsedIDs()
         Dim lastUsedChipStrings() As String = LastUsedChips.GetInstance().GetLastUsedStrings()

         ' Each menu gets its own item, because a ToolStripItem can belong to only one ToolStrip
         ' at a time. Tag carries the chip ID that ChooseChip uses.
         For i As Integer = 0 To (lastUsedChipStrings.Length - 1)
            Dim t As ToolStripMenuItem = New ToolStripMenuItem()
            Dim t2 As ToolStripMenuItem = New ToolStripMenuItem()
            t.Text = lastUsedChipStrings(i)
            t2.Text = t.Text
            t.Tag = lastUsedChipIDs(i)
            t2.Tag = t.Tag
            t2.Image = My.Resources.cpu_16x16
            t.Image = My.Resources.cpu_16x16
            AddHandler t.Click, AddressOf ChooseChip
            AddHandler t2.Click, AddressOf ChooseChip
            ChooseChipButton.DropDownItems.Add(t)
            RecentChipsButton.DropDownItems.Add(t2)
         Next

         If lastUsedChipStrings.Length > 0 Then

            Dim c As ToolStripSeparator = New ToolStripSeparator
            Dim c2 As ToolStripSeparator = New ToolStripSeparator

            ChooseChipButton.DropDownItems.Add(c)
            RecentChipsButton.DropDownItems.Add(c2)

            Dim d As ToolStripMenuItem = New ToolStripMenuItem()
            Dim d2 As ToolStripMenuItem = New ToolStripMenuItem()
            d.Text = StringProvider.Strings.Items.ClearAllItems
            d2.Text = d.Text
            d2.Image = My.Resources.delete_16x16_32
            d.Image = My.Resources.delete_16x16_32
            AddHandler d.Click, AddressOf LastUsedChips.GetInstance.ClearList
            AddHandler d2.Click, AddressOf LastUsedChips.GetInstance.ClearList
            ChooseChipButton.DropDownItems.Add(d)
            RecentChipsButton.DropDownItems.Add(d2)
         End If
      End If
      ' This is evaluated even when no list was returned, so the button is disabled when the menu
      ' is empty.
      RecentChipsButton.Enabled = RecentChipsButton.DropDownItems.Count > 0
   End Sub

   Private Sub FillComboBoxWithLastUsedFiles()
      If LastUsedFiles.GetInstance().GetLastUsedStrings() IsNot Nothing Then
         OpenButton2.DropDownItems.Clear()
         RecentFilesMenuButton.DropDownItems.Clear()
         Dim lastUsedFileStrings As String() = LastUsedFiles.GetInstance().GetLastUsedStrings()
         For i As Integer = 0 To (lastUsedFileStrings.Length - 1)
            Dim t As ToolStripMenuItem = New ToolStripMenuItem()
            t.Text = lastUsedFileStrings(i)
            t.Image = My.Resources.document_16x16_32
            AddHandler t.Click, AddressOf OpenFileEvent
            OpenButton2.DropDownItems.Add(t)
            RecentFilesMenuButton.DropDownItems.Add(lastUsedFileStrings(i), My.Resources.document_16x16_32, AddressOf OpenFileEvent)
         Next
         RecentFilesMenuButton.Enabled = lastUsedFileStrings.Length > 0

         If lastUsedFileStrings.Length > 0 Then

            Dim c As ToolStripSeparator = New ToolStripSeparator

            Dim c2 As ToolStripSeparator = New ToolStripSeparator

            OpenButton2.DropDownItems.Add(c)
            RecentFilesMenuButton.DropDownItems.Add(c2)

            Dim d As ToolStripMenuItem = New ToolStripMenuItem()
            Dim d2 As ToolStripMenuItem = New ToolStripMenuItem()
            d.Text = StringProvider.Strings.Items.ClearAllItems
            d2.Text = d.Text
            d2.Image = My.Resources.delete_16x16_32
            d.Image = My.Resources.delete_16x16_32
            AddHandler d.Click, AddressOf ClearFileList
            AddHandler d2.Click, AddressOf ClearFileList
            OpenButton2.DropDownItems.Add(d)
            RecentFilesMenuButton.DropDownItems.Add(d2)

         End If
      End If
   End Sub

   ''' <summary>
   ''' The menus are rebuilt so that the cleared entries disappear.
   ''' </summary>
   Private Sub ClearFileList(sender As Object, e As EventArgs)
      LastUsedFiles.GetInstance().ClearList(sender, e)
      FillComboBoxWithLastUsedFiles()
   End Sub

   Private Sub FillComboBoxWithActiveProgrammers()

      ' The selection is refreshed first so that the check marks below match the current
      ' programmer.
      TestAndRefreshProgrammerSelection()

      DevicesButton.DropDownItems.Clear()

      If GlobalProgrammerSettings.AllowTestAndDebugFeatures() Then
         ProgrammerInformationToolStripMenuItem.DropDownItems.Clear()
      End If

      If BxUsbDeviceManager.Singleton.Count > 0 Then

         For i As Int32 = 0 To BxUsbDeviceManager.Singleton.Count - 1

            Dim currentProgrammer As BXProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(i)

            If currentProgrammer IsNot Nothing Then
               Dim t As ToolStripMenuItem = New ToolStripMenuItem()
               t.Text = currentProgrammer.DeviceName & " (" & StringProvider.Strings.Chip.SerialNumbers.SerialNumberAbbreviation &
                        currentProgrammer.SerialNumber & ")"
               t.Tag = currentProgrammer
               t.Checked = (currentProgrammer Is SelectedProgrammer)
               AddHandler t.Click, AddressOf ChooseProgrammer
               DevicesButton.DropDownItems.Add(t)

               If GlobalProgrammerSettings.AllowTestAndDebugFeatures() Then
                  Dim t2 As ToolStripMenuItem = New ToolStripMenuItem()
                  t2.Text = currentProgrammer.DeviceName & " (" & StringProvider.Strings.Chip.SerialNumbers.SerialNumberAbbreviation &
                            currentProgrammer.SerialNumber & ")"
                  t2.Tag = currentProgrammer
                  t2.Checked = (currentProgrammer Is SelectedProgrammer)
                  AddHandler t2.Click, AddressOf ChooseProgrammer
                  ProgrammerInformationToolStripMenuItem.DropDownItems.Add(t2)

               End If
            End If
         Next
      Else
         ' When no programmer is connected, a placeholder item with no Tag is shown.
         Dim t As ToolStripMenuItem = New ToolStripMenuItem()
         t.Text = StringProvider.Strings.Programmer.NoBridalioProgrammerDetected
         t.Tag = Nothing
         DevicesButton.DropDownItems.Add(t)

         If GlobalProgrammerSettings.AllowTestAndDebugFeatures() Then
            Dim t2 As ToolStripMenuItem = New ToolStripMenuItem()
            t2.Text = StringProvider.Strings.Programmer.NoBridalioProgrammerDetected
            t2.Tag = Nothing
            ProgrammerInformationToolStripMenuItem.DropDownItems.Add(t2)
         End If
      End If

      DevicesButton.ToolTipText = StringProvider.Strings.Programmer.ConnectedProgrammers
      Dim hasProgrammers As Boolean = BxUsbDeviceManager.Singleton.Count > 0

      BlinkLEDButton.Enabled = hasProgrammers
      AutoIdentifyChipButton.Enabled = hasProgrammers
      ProgramProcessButton.Enabled = hasProgrammers
      ReadProcessButton.Enabled = hasProgrammers
      AutoIdentifyChipButton2.Enabled = hasProgrammers
      CheckValidOperations()

      RefreshSocketImage()

   End Sub

   Private Sub OpenDevicesMenuToChooseProgrammer()
      If DevicesButton.DropDownItems.Count > 0 Then

         ProgrammerMenu.Select()
         ' Each menu level is opened in turn with a 200 ms pause between them, which blocks the UI
         ' thread during that time.
         Threading.Thread.Sleep(200)
         ProgrammerMenu.ShowDropDown()
         DevicesButton.Select()
         Threading.Thread.Sleep(200)
         DevicesButton.ShowDropDown()
         DevicesButton.DropDownItems(0).Select()
      End If
   End Sub

   Private Function ValidateSelections() As Boolean
      TestAndRefreshProgrammerSelection()

      ' Returns True only when both a programmer and a chip are selected. Otherwise the user is
      ' prompted to choose the missing one.
      If (SelectedProgrammer IsNot Nothing And ChipVariantID > -1) Then
         Return True
      Else
         If SelectedProgrammer Is Nothing Then
            BxMsgBox.ShowDialog(StringProvider.Strings.Programmer.PleaseChooseAConnectedProgrammer, MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
            OpenDevicesMenuToChooseProgrammer()
            Return False
         ElseIf ChipVariantID = -1 Then

            BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Process.PleaseChooseAChip)

            ChooseChip(Me, EventArgs.Empty)

            Return False
         End If
      End If
      Return False
   End Function

   Private Sub DoSingleProcessJob(processJob As BxProcessJob)
      ' A single job replaces any queued list and clears an earlier stop request.
      _stopRepeatingJobs = False
      _processJobList.Clear()
      _processJobList.Add(processJob)

      ' Setting protection bits is followed by an options verify only when the programmer can read
      ' chip options for this variant.
      If processJob = BxProcessJob.SetProtectionBits Then
         If (SelectedProgrammer IsNot Nothing AndAlso _db.GetFunctionIsSupported(ChipVariantID, BxProgrammerJob.ReadChipOptions, SelectedProgrammer.DeviceModel, SelectedProgrammer.UsesCodeSnippets)) Then
            _processJobList.Add(BxProcessJob.VerifyChipOptions)
         End If
      End If

      DoProcessJob(_processJobList)

   End Sub

   Private Function DoProcessJob(processJobList As Collection(Of BxProcessJob)) As Boolean

      If Not ValidateSelections() Then
         Return False
      End If

      Try

         ' The first check is silent and only refreshes the programmer list. The second check
         ' reports errors and aborts.
         If Not BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(SelectedProgrammer, False) Then
            FillComboBoxWithActiveProgrammers()
         End If

         If Not BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(SelectedProgrammer, ShowErrors) Then
            Return False
         End If

         If ActiveHexEditor IsNot Nothing Then
            If ReadJobReadIntoActiveEditorButton.Checked And ActiveHexEditor.IsModified Then
               If ShowWarnings Then
                  If (BxMsgBox.ShowDialog(StringProvider.Strings.Documents.EditorContainsUnsavedModifications, MessageBoxButtons.YesNo, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing) = DialogResult.No) Then
                     Return False
                  End If
               End If
            End If
         End If
         StopButton.Enabled = True
         Dim currentProcessJob As BxProcessJob
         Dim runOnce As Boolean

         If My.Application.Info.ProductName = "Prog-Production" Then SelectedProgrammer.SetChipVariant(-1, "")
         SelectedProgrammer.SetChipVariant(ChipVariantID, ChipVariantName)

         If SelectedProgrammer.ChipWorkData Is Nothing OrElse SelectedProgrammer.ChipWorkData.ChipData Is Nothing Then Return False

         _showProgrammerChipWorkDataAfterJobFinished = False
         ' Targets and documents from a previous run are cleared so that a new run never writes
         ' into them.
         _hexEditorLiveReadTarget = Nothing

         SelectedProgrammer.ChipWorkData.ReadDataBinaryDocument = Nothing
         SelectedProgrammer.ChipWorkData.ProgramDataBinaryDocument = Nothing

         ' A blank check reads into a temporary file instead of an editor.
         If processJobList.Contains(BxProcessJob.CheckChipIsEmpty) Then
            SelectedProgrammer.ChipWorkData.ReadDataBinaryDocument = New BxBinaryDocument(BxTemporaryFileProvider.GetNewTemporaryFile())
         End If

         ' Program and verify jobs take their data from the active editor's document, so an active
         ' editor must exist for them.
         If processJobList.Contains(BxProcessJob.ProgramChipDataWithBuffer) Or processJobList.Contains(BxProcessJob.VerifyDestinationChipDataWithBuffer) Then
            SelectedProgrammer.ChipWorkData.ProgramDataBinaryDocument = New BxBinaryDocument(ActiveHexEditor.Document.BinaryDocument)
         End If

         If processJobList.Contains(BxProcessJob.ReadChipDataIntoBuffer) Then
            _showProgrammerChipWorkDataAfterJobFinished = True

            ' The checksum is switched off before reading when the first chip memory exceeds 1 MiB
            ' (1048576 bytes).
            If SelectedProgrammer.ChipWorkData.ChipData.ChipMemories(0).ByteCount > 1048576 Then
               ChecksumButton(ChecksumOffButton)
            End If

            ' With "read into active editor", the active editor is taken out of its tab and a
            ' fresh editor in the same DockContent becomes the live target. With "read
            ' additionally", the active editor itself receives the data. This relies on the
            ' editor's grandparent being a DockContent.
            If ActiveHexEditor IsNot Nothing And (ReadJobReadIntoActiveEditorButton.Checked Or ReadJobReadAdditionallyButton.Checked) Then
               If ReadJobReadIntoActiveEditorButton.Checked Then
                  'creating new tab
                  Dim newDocumentContainer As DockContent
                  newDocumentContainer = TryCast(ActiveHexEditor.Parent.Parent, DockContent)
                  Dim oldDocument As BxHexDataDocument = TryCast(ActiveHexEditor.Parent, BxHexDataDocument)
                  newDocumentContainer.Controls.Remove(ActiveHexEditor.Parent)
                  NewHexEditor(newDocumentContainer, True)
                  If oldDocument IsNot Nothing Then
                     RemoveHandler oldDocument.HexEditor.ReadonlyChanged, AddressOf ReadonlyChanged
                     RemoveHandler oldDocument.HexEditor.SelectionChanged, AddressOf EditorSelectionChanged
                     RemoveHandler oldDocument.HexEditor.TopLineChanged, AddressOf EditorToplineChanged
                     RemoveHandler oldDocument.HexEditor.UndoRedoManager.UndoRedoStackChanged, AddressOf HexEditor_UndoRedoStackChanged
                     RemoveHandler oldDocument.HexEditor.KeyDown, AddressOf HexEditorForm_KeyDown
                     RemoveHandler oldDocument.HexEditor.EditorTypeChanged, AddressOf HexEditor_EditorTypeChanged
                     RemoveHandler oldDocument.UpdateChecksumEvent, AddressOf DocumentUpdateChecksums
                     oldDocument.Dispose()
                  End If
               Else
                  _hexEditorLiveReadTarget = ActiveHexEditor
               End If
               SelectedProgrammer.ChipWorkData.ReadDataBinaryDocument = _hexEditorLiveReadTarget.Document.BinaryDocument
            Else
               SelectedProgrammer.ChipWorkData.ReadDataBinaryDocument = New BxBinaryDocument(BxTemporaryFileProvider.GetNewTemporaryFile())
            End If

            ' This handler is removed in JobFinished when the read data is finally shown.
            RemoveHandler SelectedProgrammer.ProgressStep, AddressOf ProgrammerReadJobProgress
            AddHandler SelectedProgrammer.ProgressStep, AddressOf ProgrammerReadJobProgress
         End If

         ' Verifying the source compares against the data just read, not against an editor.
         If processJobList.Contains(BxProcessJob.VerifySourceChipDataWithBuffer) Then
            SelectedProgrammer.ChipWorkData.ProgramDataBinaryDocument = SelectedProgrammer.ChipWorkData.ReadDataBinaryDocument
         End If

         SelectedProgrammer.JobQueue.SetSourceChipVariant(ChipVariantID, ChipVariantName)
         SelectedProgrammer.JobQueue.SetDestinationChipVariant(ChipVariantID, ChipVariantName)

         ' On a BX48 not using ISP access, the pin contact test is queued ahead of the jobs. It
         ' tests the source chip for reads and the destination chip otherwise.
         If SelectedProgrammer.DeviceModel = BxDeviceModel.BX48 AndAlso SelectedProgrammer.ChipWorkData.ChipWorkDataSettings.IspAccess = False AndAlso PinContactTestButton.Checked And GlobalProgrammerSettings.TestPinContacts = True Then
            If _showProgrammerChipWorkDataAfterJobFinished Then
               SelectedProgrammer.JobQueue.AddToJobQueue(BxProcessJob.PinConnectionTestSourceChip, Nothing)
            Else
               SelectedProgrammer.JobQueue.AddToJobQueue(BxProcessJob.PinConnectionTestDestinationChip, Nothing)
            End If
         End If

         GlobalProgrammerSettings.DebugMsgBoxAfterFirstTransfer = DebugMsgBoxAfteFirstTransferButton.Checked

         If SelectedProgrammer.ChipWorkData.ProgramDataBinaryDocument IsNot Nothing Then
            ' Get the options from the data to program to avoid destroying the chip options if
            ' the emulated option buffer is not equal to the chip options
            GetMemoryOptionsFromData(SelectedProgrammer.ChipWorkData.ProgramDataBinaryDocument,
                                         0,
                                         _chipOptionSettings.ChipMemories,
                                         _chipOptionSettings.LastDataSourceFileInfo,
                                         ProcessControlMode.HexEditor,
                                         SelectedProgrammer.UsesCodeSnippets
                                          )
         End If

         For Each currentProcessJob In processJobList
            SelectedProgrammer.JobQueue.AddToJobQueue(currentProcessJob, MainProgressbar)
         Next

         ' The queue runs once only for a single job without auto-repeat.
         runOnce = processJobList.Count = 1
         If AutoRepeatUntilStopButton.Checked = True Then
            runOnce = False
         End If
         ' The selection status fields are hidden while the job runs, and JobFinished shows them
         ' again.
         StatusPositionLabel.Visible = False
         StatusToLabel.Visible = False
         StatusSelectionStartNumberbox.Visible = False
         StatusSelectionEndNumberbox.Visible = False
         ResizeStatusLabelReplacement()

         SelectedProgrammer.JobQueue.StartJobQueue(Me, JobLogView, _chipOptionSettings, _serialNumberSet, runOnce, False, True)

         Return True
      Catch ex As Exception
         StopButton.Enabled = False
         If SelectedProgrammer IsNot Nothing Then SelectedProgrammer.SetChipVariant(-1, "")
         BxMsgBox.ShowDialog(ex.Message)
         Return False
      End Try

   End Function

   Private Sub CreateNewHexEditorForReadedDataIfNeccessary()
      If _hexEditorLiveReadTarget Is Nothing Then

         OpenAndActivateHexeditorDocument(SelectedProgrammer.ChipWorkData.ChipData.FullName, True)
         ' The editor stays read-only while data streams in, and JobFinished makes it editable
         ' again.
         _hexEditorLiveReadTarget.Readonly = True

      End If
   End Sub

   Private Sub UnlockEditors()
#If DEBUG Then
      Debug.Print("UnlockEditors")
#End If
   End Sub

   Private Sub JobFinished()
#If DEBUG Then
      Debug.Print("JobFinished")
#End If

      ProcessInWork = BxProcessJob.None
      StopButton.Enabled = False
      Cursor.Current = Cursors.Default
      If SelectedProgrammer IsNot Nothing Then SelectedProgrammer.SetYellowLedOffIfOn()
      MainProgressbar.Value = 0
      MainProgressbar.Visible = False
      StatusPositionLabel.Visible = True
      StatusToLabel.Visible = True
      StatusSelectionStartNumberbox.Visible = True
      StatusSelectionEndNumberbox.Visible = True

      ' During an auto-repeat run that has not been stopped, read data is not shown after each
      ' pass. It is shown only on a single run or once a stop was requested.
      If _showProgrammerChipWorkDataAfterJobFinished And (Not (AutoRepeatUntilStopButton.Checked And Not _stopRepeatingJobs)) Then
         _showProgrammerChipWorkDataAfterJobFinished = False

         ShowProgrammerChipWorkData(SelectedProgrammer)
         RemoveHandler SelectedProgrammer.ProgressStep, AddressOf ProgrammerReadJobProgress
         UpdateUndoRedoButtons()
         TriggerChecksumCalc()
         UpdateButtonProperties()
         ' The read is complete, so the target editor becomes editable again.
         _hexEditorLiveReadTarget.Readonly = False
      End If

      UnlockEditors()

      RaiseEvent ProcessFinished(Me, EventArgs.Empty)


      ' DoEvents lets pending clicks, such as Stop, set _stopRepeatingJobs before the next run
      ' starts. DoProcessJob is entered again from here and validates the selections again.
      If AutoRepeatUntilStopButton.Checked And Not _stopRepeatingJobs Then
         Application.DoEvents()
         DoProcessJob(_processJobList)
      End If

   End Sub

   Private Sub ProgrammerReadJobProgress(sender As Object, percentDone As Int32)

      If _showProgrammerChipWorkDataAfterJobFinished Then

         Dim programmer As BXProgrammer

         programmer = TryCast(sender, BXProgrammer)

         If programmer IsNot Nothing Then

            ' Seeking to the end returns the bytes read so far. The editor is refreshed only after
            ' more than 2048 bytes and at most once every 500 ms, so the UI keeps up during long
            ' reads.
            If programmer.ChipWorkData.ReadDataBinaryDocument.Seek(0, SeekOrigin.End) > 2048 Then

               _progressTimeSpan = Date.Now - _lastProgressTime
               If _progressTimeSpan.TotalMilliseconds > 500 Then
                  ShowProgrammerChipWorkData(programmer)
                  _lastProgressTime = Date.Now
               End If

            End If

         End If

      End If

   End Sub

   Private Sub ShowProgrammerChipWorkData(programmer As BXProgrammer)
      CreateNewHexEditorForReadedDataIfNeccessary()
      _hexEditorLiveReadTarget.Document.BinaryDocument = programmer.ChipWorkData.ReadDataBinaryDocument
      _hexEditorLiveReadTarget.Refresh()
      ' Freshly read data counts as unmodified, so it is not reported as an unsaved edit.
      _hexEditorLiveReadTarget.Document.SetModified(False)
   End Sub

   Private Sub TriggerChecksumCalc()

      ' Only one background calculation runs at a time. A request made meanwhile is remembered and
      ' replayed by Notify once the running one reports back.
      If _checksumCalcInWork Then
         _checksumCalcRequest = True
         Return
      End If

      ' While file operations are pending, the calculation is retried through the timer every 500
      ' ms via CalculateChecksumLater.
      If BxFileChangeObserver.PendlingOperations <> 0 Then

         _calculateChecksumLaterTimer.Interval = 500
         _calculateChecksumLaterTimer.Start()
         Return
      End If

      If ActiveHexEditor IsNot Nothing Then

         ' Documents larger than Int32.MaxValue bytes switch the checksum off instead of
         ' calculating it.
         If ActiveHexEditor.Document.ByteCount <= Int32.MaxValue Then

            _checksumCalcInWork = True

            Dim algorithm As ChecksumProvider.HashAlgorithm

            Select Case True
               Case ChecksumSumButton.Checked
                  algorithm = ChecksumProvider.HashAlgorithm.Sum
               Case ChecksumSum32Button.Checked
                  algorithm = ChecksumProvider.HashAlgorithm.Sum32
               Case ChecksumMD5Button.Checked
                  algorithm = ChecksumProvider.HashAlgorithm.MD5
               Case ChecksumSha1Button.Checked
                  algorithm = ChecksumProvider.HashAlgorithm.SHA1
               Case ChecksumCRC32Button.Checked
                  algorithm = ChecksumProvider.HashAlgorithm.CRC32
               Case ChecksumEPT1CRC16Button.Checked
                  algorithm = ChecksumProvider.HashAlgorithm.EPT1CRC16
               Case ChecksumOffButton.Checked
                  ChecksumMenu.Text = StringProvider.Strings.Numbers.Checksum.Checksum
                  _checksumCalcInWork = False
                  Return
            End Select

            ' The "calculating" text appears only if the calculation is still running after 100
            ' ms, so short runs do not flicker the menu.
            _checksumInWorkTimer.Interval = 100
            _checksumInWorkTimer.Start()

            ChecksumProvider.CalculateChecksumInBackground(algorithm, ActiveHexEditor.Document.BinaryDocument, Me)
            Return
         Else
            SetChecksumButton(ChecksumOffButton)
            ChecksumMenu.Text = StringProvider.Strings.Numbers.Checksum.Checksum
            Return
         End If
      End If

      ChecksumMenu.Text = StringProvider.Strings.Numbers.Checksum.Checksum
      _checksumCalcInWork = False
   End Sub

   Private Sub ChecksumInWork()
      ChecksumMenu.Text = StringProvider.WithColon(StringProvider.Strings.Numbers.Checksum.Checksum) & " " & StringProvider.Strings.Common.Calculating
      _checksumInWorkTimer.Stop()
   End Sub

   Private Sub CalculateChecksumLater()
      _calculateChecksumLaterTimer.Stop()
      TriggerChecksumCalc()
   End Sub

   Public Sub Notify(sender As Object) Implements IObserver.Notify
      Select Case True
         Case TypeOf sender Is BxUsbDeviceManager
            FillComboBoxWithActiveProgrammers()
         ' A Nothing sender signals that the background checksum has finished and its result can
         ' be read.
         Case sender Is Nothing
            _checksumInWorkTimer.Stop()
            ChecksumMenu.Text = StringProvider.WithColon(StringProvider.Strings.Numbers.Checksum.Checksum) & ChecksumProvider.BackgroundChecksumResult
            _checksumCalcInWork = False
            If _checksumCalcRequest Then
               _checksumCalcRequest = False
               TriggerChecksumCalc()
            End If

      End Select
   End Sub
#End Region

End Class
