Option Compare Text

Imports Bridalio.Windows.Forms
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Shared.Security
Imports Bridalio.Hardware
Imports Bridalio.Hardware.ProcessControl


Partial Public Class MainForm
    Inherits BxCustomForm

    ''' <summary>
    ''' A guided routine that drives the UI through each mode and saves PNG captures. It needs the
    ''' prepared network drive and connected programmers described in the first message. Each step
    ''' blocks the UI thread until its capture is done.
    ''' </summary>
    Friend Sub MakeScreenshots()

        Dim Answer As MsgBoxResult

        Dim Message As String = "Bitte folgende Vorbereitungen durchführen:" & System.Environment.NewLine
        Message &= " - Netzlaufwerk Y mit dem Pfad '\\192.168.10.5\X\Produkte und Projekte\Software\Prog-Express\Dokumentation' einrichten" & System.Environment.NewLine
        Message &= " - Die gewünschte Sprache einstellen." & System.Environment.NewLine
        Message &= " - Einen BX32-II, BX32P-II, BX40-II und einen BX48-II anschließen." & System.Environment.NewLine
        Message &= " - In den BX32 einen W29EE011 einlegen." & System.Environment.NewLine
        Message &= " - Die Programmiergeräte sollten eine 'saubere' Seriennummer aus der Produktion und keine aus einem Recovery haben..." & System.Environment.NewLine
        Message &= " - Um keine Details aus dem Hintergrund durch die halbtransparenten Vista Forms scheinen zu lassen einen leeren Editor hinter Prog-Express öffnen und maximieren..." & System.Environment.NewLine
        Message &= " - Im Hex-Editor alle Fenster schließen." & System.Environment.NewLine
        Message &= " - Release Modus verwenden (Debug zeigt z.B. Labs Menpunkt im Hex-Editor)." & System.Environment.NewLine

        ' Cancel leaves before any window, device or mode state has changed.
        Answer = MsgBox(Message, MsgBoxStyle.OkCancel)
        If Answer = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        ' The loop waits for exactly four programmers. Abort stops the whole routine. Ignore goes
        ' on with however many are connected, and later steps use that count.
        Do Until BxUsbDeviceManager.Singleton.Count = 4
            Answer = MsgBox("Bitte jetzt einen BX32-II, BX32P-II, BX40-II und einen BX48-II anschließen.", MsgBoxStyle.AbortRetryIgnore)
            If Answer = MsgBoxResult.Abort Then
                Exit Sub
            ElseIf Answer = MsgBoxResult.Ignore Then
                Exit Do
            End If
            BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        Loop

        LogWindowCollapsed(3) = False
        LogWindowCollapsed(5) = False
        LogWindowCollapsed(2) = False
        LogWindowCollapsed(4) = False

        LogWindowCollapsed(7) = True
        LogWindowCollapsed(1) = True
        LogWindowCollapsed(6) = True

        SetScreenshotSize956x454()

        ' The user gets a single chance to move the pointer. If it is still over the window after
        ' the message closes, the routine stops.
        If Bounds.Contains(MousePosition) Then
            MsgBox("Bitte den Mauszeiger außerhalb der Anwendung platzieren.")
            If Bounds.Contains(MousePosition) Then Exit Sub
        End If

        LoadProjectFile("Y:\Screenshots\ScreenshotSettings.pep", True)
        _ucHexEditor.LoadFileIntoEditor(False, "Y:\Files\ProgramData1MBit.bin", HexFileFormat.Binary, 0, False)

        ' SavePath ends in a backslash. The extension carries the ISO 639 code of the current
        ' language, for example "_en.png" for English.
        ScreenShotGenerator.SavePath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory) & "\Screenshots\"
        ScreenShotGenerator.SaveExtension = "_" & LocalizeTools.LanguageToIso639(StringProvider.Language) & ".png"

        SetProductionSpecifiedSettings(False)

        _ucProgramChip.ChooseLoadFileControl.FileName = "Y:\Files\ProgramData1MBit.bin"
        _ucProgramChip.ChooseDestinationChipControl.SetChipVariant(124, "Winbond W29EE011P-90", True)
        _ucCopyChip.ChooseSourceChipControl.SetChipVariant(124, "Winbond W29EE011P-90", True)
        _ucCopyChip.ChooseDestinationChipControl.SetChipVariant(124, "Winbond W29EE011P-90", True)
        _ucReadChip.ChooseSourceChipControl.SetChipVariant(124, "Winbond W29EE011P-90", True)
        _ucReadChip.ChooseSaveFileControl.FileName = "Y:\Files\ReadData.bin"

        _ucProductionMode.ChooseDestinationChipControl.SetChipVariant(124, "Winbond W29EE011P-90", True)
        _ucProductionMode.ChooseLoadFileControl.FileName = "Y:\Files\ProgramData1MBit.bin"

        _logControl.Log.ClearLog()
        GlobalProgrammerSettings.MsgWarningFileSize = False

        Dim S As New ScreenShotGenerator.SizeExtendParameters(-1, 0, -1, -130)

        ChangeMode(ProgExpressModeEnum.ProgramChip, False)
        _ucProgramChip.SetJobPanelVisible(False)
        ScreenShotGenerator.GetAndSaveScreenshot(hctlMainDisplay, "ChipProg", S)

        ChangeMode(ProgExpressModeEnum.CopyChip, False)
        _ucCopyChip.SetJobPanelVisible(False)
        ScreenShotGenerator.GetAndSaveScreenshot(hctlMainDisplay, "ChipCopy", S)

        ChangeMode(ProgExpressModeEnum.ReadChip, False)
        _ucReadChip.SetJobPanelVisible(False)
        ScreenShotGenerator.GetAndSaveScreenshot(hctlMainDisplay, "ChipRead", S)

        Width = 785
        Height = 600

        ChangeMode(ProgExpressModeEnum.HexEditor, False)
        _dockableWindowLog.Close()

        S = New ScreenShotGenerator.SizeExtendParameters(0, 0, 0, 0)
        ScreenShotGenerator.GetAndSaveScreenshot(hctlMainDisplay, "HexEditor", S)

        Width = 700
        Height = 680

        ChangeMode(ProgExpressModeEnum.SoftwareOptions, False)
        _ucSoftwareOptions.cboSoundProcessFailedPath.SelectionLength = 0
        _ucSoftwareOptions.cboSoundProcessFinishedPath.SelectionLength = 0

        _ucSoftwareOptions.TabControl1.SelectedTab = _ucSoftwareOptions.GeneralPage
        ScreenShotGenerator.GetAndSaveScreenshot(hctlMainDisplay, "SoftwareOptionsGeneral")
        _ucSoftwareOptions.TabControl1.SelectedTab = _ucSoftwareOptions.ProjectsPage
        ScreenShotGenerator.GetAndSaveScreenshot(hctlMainDisplay, "SoftwareOptionsProject")
        _ucSoftwareOptions.TabControl1.SelectedTab = _ucSoftwareOptions.SecurityTabPage
        ScreenShotGenerator.GetAndSaveScreenshot(hctlMainDisplay, "SoftwareOptionsSecurity")
        _ucSoftwareOptions.TabControl1.SelectedTab = _ucSoftwareOptions.FileAssociationsPage
        ScreenShotGenerator.GetAndSaveScreenshot(hctlMainDisplay, "SoftwareOptionsFileAssociations")
        _ucSoftwareOptions.TabControl1.SelectedTab = _ucSoftwareOptions.LanguagePage
        ScreenShotGenerator.GetAndSaveScreenshot(hctlMainDisplay, "SoftwareOptionsLanguage")
        _ucSoftwareOptions.TabControl1.SelectedTab = _ucSoftwareOptions.ModulesPage
        ScreenShotGenerator.GetAndSaveScreenshot(hctlMainDisplay, "SoftwareOptionsAddOns")

        Width = 900
        Height = 550

        ChangeMode(ProgExpressModeEnum.ReadChip, False)
        _ucReadChip.ChooseSaveFileControl.HoverEnterInit()
        _ucProgramChip.ChooseProgrammerControl.HoverEnterInit()
        _ucProgramChip.ChooseDestinationChipControl.HoverEnterInit()
        _ucProgramChip.ChooseLoadFileControl.HoverEnterInit()
        _ucProgramChip.ChooseSettingsControl.HoverEnterInit()
        _ucProgramChip.ChooseSerialControl.HoverEnterInit()

        ' Pumps messages for at least 100 ms (10 × 10 ms) so that the hover states started above
        ' can paint before the first control capture.
        For ContainerHover As Integer = 1 To 10
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next

        ScreenShotGenerator.GetAndSaveScreenshot(_ucReadChip.ChooseSaveFileControl, "ChooseSaveFile")
        ChangeMode(ProgExpressModeEnum.ProgramChip, False)
        ScreenShotGenerator.GetAndSaveScreenshot(_ucProgramChip.ChooseProgrammerControl, "ChooseProgrammer")
        ScreenShotGenerator.GetAndSaveScreenshot(_ucProgramChip.ChooseDestinationChipControl, "ChooseDestinationChip")
        ScreenShotGenerator.GetAndSaveScreenshot(_ucProgramChip.ChooseLoadFileControl, "ChooseLoadFile")
        ScreenShotGenerator.GetAndSaveScreenshot(_ucProgramChip.ChooseSettingsControl, "ChooseOptions")
        ScreenShotGenerator.GetAndSaveScreenshot(_ucProgramChip.ChooseSerialControl, "ChooseSerial")


        Width = 900
        _ucProgramChip.ChooseLoadFileControl.FurtherInformation = True
        _ucProgramChip.ChooseLoadFileControl.ChecksumAlgorithm = ChecksumProvider.HashAlgorithm.MD5
        ScreenShotGenerator.GetAndSaveScreenshot(_ucProgramChip.ChooseLoadFileControl, "ChooseLoadFileFurtherInformation")

        '*** Screenshot from software options for MultiFileMode first hat to be done begining
        _ucProgramChip.ChooseLoadFileControl.MultiFileObjectList.Clear()
        Dim FileObject As ChooseFileObject = New ChooseFileObject
        FileObject.FilePath = "Y:\Files\ProgramData-Part1.bin"
        FileObject.FurtherInformation = True
        FileObject.ChecksumAlgorithm = ChecksumProvider.HashAlgorithm.MD5
        _ucProgramChip.ChooseLoadFileControl.MultiFileObjectList.Add(FileObject)
        FileObject = New ChooseFileObject
        FileObject.FilePath = "Y:\Files\ProgramData-Part2.bin"
        FileObject.FurtherInformation = True
        FileObject.ChecksumAlgorithm = ChecksumProvider.HashAlgorithm.MD5
        ' Part 2 starts 128 KiB into the buffer, right after a 128 KiB part 1.
        FileObject.BufferOffset = 131072 'hex: 20000
        _ucProgramChip.ChooseLoadFileControl.MultiFileObjectList.Add(FileObject)
        _ucProgramChip.ChooseLoadFileControl.MultiFileMode = True
        ScreenShotGenerator.GetAndSaveScreenshot(_ucProgramChip.ChooseLoadFileControl, "ChooseLoadFileMultiFileMode")
        ' Switched back so that later captures show the single-file layout again.
        _ucProgramChip.ChooseLoadFileControl.MultiFileMode = False
        '*** Screenshot from software options for MultiFileMode first hat to be done ending

        Width = 800

        ' Each control that got HoverEnterInit above gets the matching HoverLeaveStart here.
        _ucReadChip.ChooseSaveFileControl.HoverLeaveStart()
        _ucProgramChip.ChooseProgrammerControl.HoverLeaveStart()
        _ucProgramChip.ChooseDestinationChipControl.HoverLeaveStart()
        _ucProgramChip.ChooseLoadFileControl.HoverLeaveStart()
        _ucProgramChip.ChooseSettingsControl.HoverLeaveStart()
        _ucProgramChip.ChooseSerialControl.HoverLeaveStart()

        Height = 600

        S = New ScreenShotGenerator.SizeExtendParameters(0, 0, 0, -200)

        ChangeMode(ProgExpressModeEnum.ProgramChip, False)
        ScreenShotGenerator.GetAndSaveScreenshot(LeftToolbar, "Modi", S)

        Dim osettings As New BxChipOptionSettings(124)
        Dim ChipOptionsForm As BxChipOptions = BxChipOptions.ShowChipOptionFormForScreenshots(124, osettings, Nothing)
        ChipOptionsForm.Show()
        ChipOptionsForm.Left = 0
        ChipOptionsForm.Top = 0
        ChipOptionsForm.Width = 600
        ChipOptionsForm.Height = 381
        ' Tab 1 is captured as the split view and tab 2 as the offset view.
        ChipOptionsForm.ShowTabPage(1)
        ScreenShotGenerator.GetAndSaveScreenshot(ChipOptionsForm, "ChipOptionsSplit")
        ChipOptionsForm.ShowTabPage(2)
        ScreenShotGenerator.GetAndSaveScreenshot(ChipOptionsForm, "ChipOptionsOffset")
        ChipOptionsForm.Close()

        Dim SerialNumbersForm As New SerialNumbers
        SerialNumbersForm.Show()
        SerialNumbersForm.PrepareForScreenshot()
        S = New ScreenShotGenerator.SizeExtendParameters(-1, 4, -1, -1)
        ScreenShotGenerator.GetAndSaveScreenshot(SerialNumbersForm, "Serial", S)
        SerialNumbersForm.Close()

        SetScreenshotSize800x600()
        ChangeMode(ProgExpressModeEnum.ProgramChip, False)

        _ucProgramChip.SetJobPanelVisible(True)

        ' Starts a real job on the programmer at index 0. The loop has no timeout: it keeps
        ' pumping events until that programmer reports NOP.
        _ucProgramChip.StartProcessClick()
        Do Until BxUsbDeviceManager.Singleton.Count = 0 OrElse BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(0).CurrentProgrammerJob = JobID.NOP
            Application.DoEvents()
        Loop
        ' The extra 300 ms pause comes before the next capture.
        Threading.Thread.Sleep(300)

        Dim cb As ChipBrowser = ChipBrowser.GetInstance()
        cb.Show()
        cb.BringToFront()
        cb.Left = 0
        cb.Top = 0
        cb.Width = 296
        cb.Height = 405
        cb.ScreenShotSetup()
        ScreenShotGenerator.GetAndSaveScreenshot(cb, "ChipBrowser")
        cb.Hide()

        Height = 660

        S = New ScreenShotGenerator.SizeExtendParameters(0, -288, 0, 0)
        ScreenShotGenerator.GetAndSaveScreenshot(_ucProgramChip, "Process", S)

        Height = 850

        _logControl.Log.ExpandAll()
        ScreenShotGenerator.GetAndSaveScreenshot(_dockableWindowLog.HostedControl, "Log")

        Width = 800
        Height = 500

        ' The right edge grows by the log window width plus 3. For example, a 250-pixel log gives
        ' 253.
        S = New ScreenShotGenerator.SizeExtendParameters(-1, 0, _dockableWindowLog.Width + 3, 0)

        ChangeMode(ProgExpressModeEnum.ProductionMode, False)
        _ucProductionMode.SetJobPanelVisible(False)
        Application.DoEvents()
        ScreenShotGenerator.GetAndSaveScreenshot(hctlMainDisplay, "ChipProd", S)

        Application.DoEvents()
        ' Per-programmer chip, file and option fields are enabled only for this capture and
        ' switched off again right after it.
        SetProductionSpecifiedSettings(True)
        ' Covers every connected programmer, which may be fewer than four if Ignore was chosen.
        For count As Integer = 0 To BxUsbDeviceManager.Singleton.Count - 1
            Dim Prog As BXProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(count)
            Prog.ProdControl.SetChipVariant(124, "Winbond W29EE011P-90")
            Prog.ProdControl.ProgrammerSpecificFileName = "Y:\Files\ProgramData1MBit.bin"
        Next

        S = New ScreenShotGenerator.SizeExtendParameters(0, 0, 0, -96)
        ScreenShotGenerator.GetAndSaveScreenshot(_dockableWindowLog.HostedControl, "ChipProdProgrammer", S)

        SetProductionSpecifiedSettings(False)

        Width = 800
        Height = 600
        ChangeMode(ProgExpressModeEnum.SoftwareOptions, False)
        _ucSoftwareOptions.TabControl1.SelectedTab = _ucSoftwareOptions.GeneralPage
        _ucSoftwareOptions.txtAutoLoadProjectPath.Focus()

        Dim Results As String = "Alle Screenshots wurden erstellt. Sie befinden sich im Ordner " & ScreenShotGenerator.SavePath & "." & System.Environment.NewLine & System.Environment.NewLine
        Results &= "Notwendige Nachbereitung:" & System.Environment.NewLine
        Results &= "Screenshot HexEditorKontextMenu selbst erstellen."
        MsgBox(Results)

    End Sub

    ''' <summary>
    ''' The three per-programmer specify flags and the remote checks always change together to the
    ''' same value.
    ''' </summary>
    Private Sub SetProductionSpecifiedSettings(ByVal aValue As Boolean)

        BxUsbDeviceManager.Singleton.ProductionControlSpecifyChipEnabled = aValue
        BxUsbDeviceManager.Singleton.ProductionControlSpecifyFileEnabled = aValue
        BxUsbDeviceManager.Singleton.ProductionControlSpecifyOptionsEnabled = aValue
        _productionControlList.SetupChecksRemotely(aValue)

    End Sub

    Private Sub SetScreenshotSize956x454()
        Me.Location = New Point(50, 50)
        Me.Width = 956
        Me.Height = 454
    End Sub

    Private Sub SetScreenshotSize800x550()
        Me.Location = New Point(50, 50)
        Me.Width = 800
        Me.Height = 550
    End Sub

    Private Sub SetScreenshotSize800x600()
        Me.Location = New Point(50, 50)
        Me.Width = 800
        Me.Height = 600
    End Sub

    ''' <summary>
    ''' Only job index 3 is cleared. ReadModeSettings must already be set.
    ''' </summary>
    Public Sub InitModeSettings()

        ReadModeSettings.ProcessJobActivated(3) = False

    End Sub

#Region " Save project file "

    Public Sub SaveProjectFile(ByVal FileName As String)

        ' Under Option Compare Text, Nothing compares equal to "", so a Nothing name also returns
        ' without writing.
        If FileName = "" Then Exit Sub

        ' An invalid path shows a message and returns without creating a file.
        If Not BxPathUtility.IsValidFilePath(FileName) Then
            BxMsgBox.ShowDialog(String.Format(StringProvider.Strings.Files.Messages.InvalidFilename, FileName), MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
            Exit Sub
        End If

        ' Save all settings to file
        If Not FileName.Contains("BxSettings.pep") Then LastProjectOpenedOrSavedThisSession = FileName
        Dim SaveComplete As Boolean = False
        ' Only IOException is caught, which covers a file locked by another process. Retry reopens
        ' and rewrites the whole file. Cancel ends the loop with the file unwritten or partial.
        ' Any other exception leaves the method.
        Do Until SaveComplete
            Try
                ' FileMode.Create truncates an existing file before anything is written.
                ' FileShare.None keeps other readers and writers out until the stream is closed.
                Using fs As New IO.FileStream(FileName, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
                    Using sw As New System.IO.StreamWriter(fs)

                        ' The version line is always written first, ahead of every section.
                        sw.WriteLine("PEP-Version: 2.42")

                        Dim sModeName As String

                        ' Any mode not listed is saved as "Unknown".
                        Select Case ProgExpressMode
                            Case ProgExpressModeEnum.StartScreen : sModeName = "StartScreen"
                            Case ProgExpressModeEnum.ProgramChip : sModeName = "Program"
                            Case ProgExpressModeEnum.CopyChip : sModeName = "Copy"
                            Case ProgExpressModeEnum.ReadChip : sModeName = "Read"
                            Case ProgExpressModeEnum.ProductionMode : sModeName = "Production"
                            Case ProgExpressModeEnum.HexEditor : sModeName = "HexEditor"
                            Case ProgExpressModeEnum.SoftwareOptions : sModeName = "Options"
                            Case Else : sModeName = "Unknown"
                        End Select
                        sw.WriteLine("Active Prog-Express mode: " & sModeName)

                        sw.WriteLine("Connected Programmers: " & BxUsbDeviceManager.Singleton.Count)

                        WriteModeSettings("Program", _ucProgramChip.GetModeSettings, sw)
                        WriteModeSettings("Copy", _ucCopyChip.GetModeSettings, sw)
                        WriteModeSettings("Read", _ucReadChip.GetModeSettings, sw)
                        WriteModeSettings("Production", _ucProductionMode.GetModeSettings, sw)

                        ' Edits pending on the options page are applied only when that page is the
                        ' active mode. This must run before the global and operator settings are
                        ' written so that they reach the file.
                        If ProgExpressMode = ProgExpressModeEnum.SoftwareOptions Then
                            If _ucSoftwareOptions IsNot Nothing Then _ucSoftwareOptions.UseSettings()
                        End If

                        WriteProductionModeProgrammerSpecificSettings(sw)
                        WriteHexEditorSettings(_ucHexEditor.GetModeSettings, sw)
                        WriteGlobalProgrammerSettings(sw)
                        WriteOperatorSettings(sw)

                        ' Tidying up
                        SaveComplete = True
                    End Using
                End Using
            Catch ex As IO.IOException
                ' Closing the dialog with Esc returns Cancel. Only Retry falls to Case Else.
                Select Case MsgBox(String.Format(StringProvider.Strings.Files.Messages.FileLockedOrMissingWritePermissions, FileName), MsgBoxStyle.RetryCancel Or MsgBoxStyle.Critical, My.Application.Info.ProductName)
                    Case MsgBoxResult.Cancel
                        SaveComplete = True
                    Case Else
                        SaveComplete = False
                End Select
            End Try
        Loop
    End Sub


    ''' <summary>
    ''' Every property line carries a four-space indent. For example, name "FileName" with value
    ''' "a.bin" gives "    FileName: a.bin".
    ''' </summary>
    Private Sub WriteProperty(ByVal sw As IO.StreamWriter, ByVal name As String, ByVal value As String)
        sw.WriteLine($"{New String(" "c, 4)}{name}: {value}")
    End Sub

    Private Sub WriteIndexedProperty(ByVal sw As IO.StreamWriter, ByVal index As Integer, ByVal name As String, ByVal value As String)
        ' An indexed line puts the index in parentheses after the name. For example, index 2 and
        ' offset 131072 give "    Document Buffer Offset (2): 131072".
        sw.WriteLine($"{New String(" "c, 4)}{name} ({index}): {value}")
    End Sub

    Private Sub WriteIndexedProperty(ByVal sw As IO.StreamWriter, ByVal index As Integer, ByVal name As String, ByVal value As Long)
        WriteIndexedProperty(sw, index, name, value.ToString)
    End Sub

    ''' <summary>
    ''' Boolean.ToString writes "True" or "False".
    ''' </summary>
    Private Sub WriteIndexedProperty(ByVal sw As IO.StreamWriter, ByVal index As Integer, ByVal name As String, ByVal value As Boolean)
        WriteIndexedProperty(sw, index, name, value.ToString)
    End Sub

    Private Sub WriteProperty(ByVal sw As IO.StreamWriter, name As String, value As Boolean)
        sw.WriteLine($"{New String(" "c, 4)}{name}: {value.ToString}")

    End Sub


#Region " Properties PEP file "

    Private Sub WriteModeSettings(ByVal ModeName As String, ByVal ModeSettings As ProcessControlSettings, ByVal sw As IO.StreamWriter)

        sw.WriteLine()
        sw.WriteLine(";**************************************")
        sw.WriteLine(" Mode: " & ModeName)
        sw.WriteLine(";**************************************")

        ' Any negative id leaves out the whole source section. The same rule applies to the
        ' destination chip below.
        If ModeSettings.SourceChipVariantID > -1 Then
            sw.WriteLine(" ; Source chip settings:")
            sw.WriteLine("    Source chip variant id: " & ModeSettings.SourceChipVariantID)
            sw.WriteLine("    Source chip name: " & ModeSettings.SourceChipName)
            sw.WriteLine()
        End If

        If ModeSettings.DestinationChipVariantID > -1 Then
            sw.WriteLine(" ; Destination chip settings:")
            sw.WriteLine("    Destination chip variant id: " & ModeSettings.DestinationChipVariantID)
            sw.WriteLine("    Destination chip name: " & ModeSettings.DestinationChipName)
            sw.WriteLine()
        End If

        ' Only Program and Production write multi-file entries. Array.IndexOf uses Equals, so the
        ' match is case-sensitive whatever Option Compare Text says.
        Dim FileMode As Boolean = Not String.IsNullOrEmpty(ModeName) AndAlso
                                  Array.IndexOf({"Program", "Production"}, ModeName) >= 0

        'single file mode
        If ModeSettings.FileName <> "" Then
            sw.WriteLine(" ; File dialog:")
            sw.WriteLine("    FileName: " & ModeSettings.FileName)
        End If

        If FileMode Then
            WriteProperty(sw, "MultiFileMode", ModeSettings.MultiFileMode)
            If ModeSettings.SingleFileObject IsNot Nothing Then
                WriteProperty(sw, "Checksum Algorithm", ChecksumProvider.GetShortAlgorithmName(ModeSettings.SingleFileObject.ChecksumAlgorithm))
                WriteProperty(sw, "Further information", ModeSettings.SingleFileObject.FurtherInformation)
            End If
            If ModeSettings.MultiFileObjectList IsNot Nothing Then
                ' The indices count from 0 in list order. For example, the second entry writes "
                ' File Path (1): ...".
                Dim ii As Integer = 0
                For Each item In ModeSettings.MultiFileObjectList
                    WriteIndexedProperty(sw, ii, "File Path", item.FilePath)
                    WriteIndexedProperty(sw, ii, "Document Buffer Offset", item.BufferOffset)
                    WriteIndexedProperty(sw, ii, "Checksum Algorithm", ChecksumProvider.GetShortAlgorithmName(item.ChecksumAlgorithm))
                    WriteIndexedProperty(sw, ii, "Further information", item.FurtherInformation)
                    ii += 1
                Next item

            End If
        End If

        sw.WriteLine()

        ' Write ChipOptionSettings
        WriteChipOptionSettings(ModeSettings.ChipOptionSettings, sw)

        ' Write serial number
        WriteSerialNumberSettings(ModeSettings.SerialNumbers, sw)

        sw.WriteLine(" ; Copies:")
        sw.WriteLine("    Copies: " & ModeSettings.Copies)
        sw.WriteLine()
        sw.WriteLine(" ; Process jobs:")
        sw.WriteLine("    Show jobs: " & ModeSettings.JobPanelAllTimeVisible)
        ' Writes one line per array element, none for an empty array.
        ' ModeSettings.ProcessJobActivated must not be Nothing.
        For iii As Integer = 0 To ModeSettings.ProcessJobActivated.GetUpperBound(0)
            sw.WriteLine("    Process job (" & iii & "): " & ModeSettings.ProcessJobActivated(iii).ToString)
        Next
    End Sub

    Private Sub WriteHexEditorSettings(ByVal Settings As BxHexDataControl.BxHexEditorSettings, ByVal sw As IO.StreamWriter)

        sw.WriteLine()
        sw.WriteLine(";**************************************")
        sw.WriteLine(" Mode: Hex-Editor")
        sw.WriteLine(";**************************************")

        If Settings.DestinationChipVariantID > -1 Then
            sw.WriteLine(" ; Destination chip settings:")
            sw.WriteLine("    Hex-Editor chip variant id: " & Settings.DestinationChipVariantID)
            sw.WriteLine("    Hex-Editor chip name: " & Settings.DestinationChipName)
            sw.WriteLine()
        End If

        sw.WriteLine(" ; Open Files:")
        ' Writes one line per open file, none when no files are open.
        For iii As Integer = 0 To Settings.FileName.Count - 1
            sw.WriteLine("    Hex-Editor file: " & Settings.FileName.Item(iii).ToString)
        Next

        ' Write ChipOptionSettings
        WriteChipOptionSettings(Settings.ChipOptionSettings, sw)
        WriteSerialNumberSettings(Settings.SerialNumberSet, sw)

    End Sub

    Private Sub WriteOperatorSettings(ByVal sw As IO.StreamWriter)

        sw.WriteLine()
        sw.WriteLine(";**************************************")
        sw.WriteLine("; Operator Settings")
        sw.WriteLine(";**************************************")
        sw.WriteLine("    Auto lock: " & SettingsProject.AutoLock.ToString)
        sw.WriteLine("    Lock is activated: " & SettingsProject.LockIsActivated.ToString)
        sw.WriteLine("    Lock mode selection: " & SettingsProject.LockModeSelection.ToString)
        sw.WriteLine("    Lock password used: " & SettingsProject.LockByPasswordActiv.ToString)
        ' The stored hash is written as is. No password text appears in the file.
        sw.WriteLine("    Lock password hash: " & SettingsProject.LockPasswordHash)
    End Sub

#End Region

#End Region

End Class
