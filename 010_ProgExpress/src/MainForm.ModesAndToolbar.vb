Option Compare Text

Imports System.Diagnostics
Imports System.Drawing.Imaging
Imports System.IO

Imports Bridalio
Imports Bridalio.Hardware
Imports Bridalio.Shared
Imports Bridalio.Shared.BxConst
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Shared.Utitilities
Imports Bridalio.Software
Imports Bridalio.Localizer
Imports Bridalio.Windows.Forms

Partial Public Class MainForm
    Inherits BxCustomForm
    Implements ILanguageObserver

#Region "Form Properties"

#Region "Main Framework Properties"

    ''' <summary>
    ''' This property is read-only, so mode changes go through ChangeMode, which keeps the buttons,
    ''' panels and title in step.
    ''' </summary>
    Public ReadOnly Property ProgExpressMode() As ProgExpressModeEnum
        Get
            Return mProgExpressMode
        End Get
    End Property

#End Region

#End Region

    Private Sub GetFromSettingsProvider()
        Dim r As System.Drawing.Rectangle = Settings.ProgExpress.Windows.MainFormRectangle
        ' The saved bounds are used only if they are larger than 50×50 and overlap the working
        ' area of their screen. Otherwise the default bounds remain, for example when the window
        ' was saved on a monitor that is no longer attached.
        If r.Width > 50 And r.Height > 50 Then
            If r.IntersectsWith(Screen.GetWorkingArea(r)) Then
                Me.Bounds = Settings.ProgExpress.Windows.MainFormRectangle
            End If
        End If
    End Sub

    Private Sub SendToSettingsProvider()
        Settings.ProgExpress.Windows.MainFormRectangle = Me.Bounds
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)

        ' WM_DEVICECHANGE with wParam 7 is DBT_DEVNODES_CHANGED, which Windows sends once per
        ' device-tree change, often several times when one USB device is plugged in. Only the
        ' timer is started here. Starting a timer that is already running does nothing, so a burst
        ' of messages before the tick leads to a single rescan.
        If m.Msg = WmDevicechange AndAlso m.WParam.ToInt32 = 7 Then Timer1.Start()

    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stop first so each Start produces exactly one rescan, however many device messages came
        ' in.
        Timer1.Stop()


        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        ' These run after UpdateProgrammerCollection, so programmers found by the rescan also get
        ' the production chip variant and file name.
        BxUsbDeviceManager.Singleton.SetNotSpecificChipVariantIDForProductionMode(ProductionModeSettings.DestinationChipVariantID)
        BxUsbDeviceManager.Singleton.SetNotSpecificFileNameForProductionMode(ProductionModeSettings.FileName)

    End Sub

    Private Sub btnOperatorLock_Click(sender As System.Object, e As EventArgs) Handles btnOperatorLock.Click
        ' This toggles the lock. Only the unlock path can ask for a password.
        If SettingsProject.LockIsActivated Then
            SetOperatorMode(False, True)
        Else
            SetOperatorMode(True, True)
        End If
    End Sub

    Private Sub btnSaveProject_Click(sender As System.Object, e As EventArgs) Handles btnSaveProject.Click

        If GlobalProgrammerSettings.WorkDirectoryUsed = True Then
            ' FileName is cleared because a leftover full path would otherwise steer the dialog
            ' away from the work directory.
            SaveFileDialog.FileName = ""
            SaveFileDialog.InitialDirectory = GlobalProgrammerSettings.WorkDirectoryPath
        End If

        If SaveFileDialog.ShowDialog() = DialogResult.OK Then
            SaveProjectFile(SaveFileDialog.FileName)
            ' The open dialog is given the saved file name so its next use proposes this project.
            OpenFileDialog.FileName = SaveFileDialog.FileName

            LastUsed.LastUsedProjects.GetInstance().SetIntoLastUsed(SaveFileDialog.FileName)
            LastProjectOpenedOrSavedThisSession = SaveFileDialog.FileName

            UpdateLastProjects()
        End If

    End Sub

    Private Sub FirmwareUpdateButton_Click(sender As System.Object, e As EventArgs) Handles FirmwareUpdateButton.Click
        ' Firmware update is unavailable while operator mode is on.
        If OperatorLock Then
            If BxConstants.ShowWarnings Then BxMsgBox.ShowDialog(StringProvider.Strings.Security.OperatorMode.ErrorOperatorModeIsOn)
            Exit Sub
        End If

        Console.WriteLine(Application.StartupPath)
        Dim MyProcess As New Process
        Dim fleinfo As New IO.FileInfo(Application.StartupPath + "\BxFirmware\BxUSBUpdateGUI.exe")


        If Not fleinfo.Exists Then
            Application.UseWaitCursor = False
            BxMsgBox.ShowDialog("The BxUploader file is not available! " & fleinfo.FullName)
            Exit Sub
        End If

        MyProcess.StartInfo.FileName = fleinfo.FullName

        MyProcess.StartInfo.CreateNoWindow = True
        MyProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        MyProcess.StartInfo.WorkingDirectory = Path.Combine(Application.StartupPath, "BxFirmware")
        ' The updater is started only after the user confirms, and the form then closes itself.
        If (BxMsgBox.ShowDialog("Prog-Express needs to be closed for Firmware Updates!", MessageBoxButtons.OKCancel) = DialogResult.OK) Then
            Console.WriteLine("Agreed")
            MyProcess.Start()
            Me.Close()
        End If
        ' Close releases this Process object's resources on both paths. It does not stop an
        ' updater that was already started.
        MyProcess.Close()
    End Sub

    Private Sub BxToolStripButton2_Click(sender As System.Object, e As EventArgs) Handles BxToolStripButton2.Click
        ' Display the Programmer Test Control
        If OperatorLock Then
            If BxConstants.ShowWarnings Then BxMsgBox.ShowDialog(StringProvider.Strings.Security.OperatorMode.ErrorOperatorModeIsOn)
            Exit Sub
        End If

        Dim testForm As BxProgrammerTestGUI

        testForm = New BxProgrammerTestGUI()

        testForm.ShowDialog(Form.ActiveForm)

    End Sub

    Private Sub AboutProgExpressButton_Click(sender As System.Object, e As EventArgs) Handles AboutProgExpressButton.Click

        Dim splashScreen As Splash
        splashScreen = Splash.GetInstance

        ' The same button toggles the splash: it opens the splash when hidden and closes it when
        ' shown.
        If Not BxSplashscreen.VisibleOnScreen Then

            Dim Info As String
            Info = StringProvider.Strings.Chip.Common.ChipDatabaseDate + " " + DBAccess.GetInstance.GetDataBaseDateString

            splashScreen.Open(100, Info)
            splashScreen.AllowCloseOnClick(True)
        Else
            splashScreen.Close()
        End If
    End Sub

    Private Sub BxToolStripButton3_Click(sender As System.Object, e As EventArgs) Handles BxToolStripButton3.Click
        OpenDocumentation()
    End Sub

#Region "Navibar"

    Private Sub StartButton_Click(sender As Object, e As EventArgs) Handles StartButton.Click
        Me.ChangeMode(ProgExpressModeEnum.StartScreen)
    End Sub

    Private Sub ProgramModeButton_Click(sender As Object, e As EventArgs) Handles ProgramModeButton.Click
        Me.ChangeMode(ProgExpressModeEnum.ProgramChip)
    End Sub

    Private Sub CopyChipModeButton_Click(sender As Object, e As EventArgs) Handles CopyChipModeButton.Click
        Me.ChangeMode(ProgExpressModeEnum.CopyChip)
    End Sub

    Private Sub ReadChipModeButton_Click(sender As Object, e As EventArgs) Handles ReadChipModeButton.Click
        Me.ChangeMode(ProgExpressModeEnum.ReadChip)
    End Sub

    Private Sub ProductionModeButton_Click(sender As Object, e As EventArgs) Handles ProductionModeButton.Click
        Me.ChangeMode(ProgExpressModeEnum.ProductionMode)
    End Sub

    Private Sub EditModeButton_Click(sender As Object, e As EventArgs) Handles EditModeButton.Click
        Me.ChangeMode(ProgExpressModeEnum.HexEditor)
    End Sub

    Private Sub SettingsModeButton_Click(sender As Object, e As EventArgs) Handles SettingsModeButton.Click
        Me.ChangeMode(ProgExpressModeEnum.SoftwareOptions)
    End Sub


#End Region

    Private Sub btnOpenProject_Click(sender As System.Object, e As EventArgs) Handles btnOpenProject.ButtonClick

        If GlobalProgrammerSettings.WorkDirectoryUsed = True Then
            OpenFileDialog.FileName = ""
            OpenFileDialog.InitialDirectory = GlobalProgrammerSettings.WorkDirectoryPath
        End If

        If OpenFileDialog.ShowDialog() = DialogResult.OK Then

            LoadProjectFile(OpenFileDialog.FileName, True)
            ' The save dialog is given the opened file name so its next use proposes saving over
            ' this project.
            SaveFileDialog.FileName = OpenFileDialog.FileName

            LastUsed.LastUsedProjects.GetInstance().SetIntoLastUsed(OpenFileDialog.FileName)
            LastProjectOpenedOrSavedThisSession = OpenFileDialog.FileName

            UpdateLastProjects()

        End If
    End Sub

    Private Sub InitializePanels()

        _dockPanel = New WeifenLuo.WinFormsUI.Docking.DockPanel()
        _dockPanel.Theme = New BxProgExpressDockTheme()
        _dockPanel.Dock = DockStyle.Fill

        _dockPanel.DocumentTabStripLocation = WeifenLuo.WinFormsUI.Docking.DocumentTabStripLocation.Bottom
        _dockPanel.ShowDocumentIcon = True

        If myPanelTabControl IsNot Nothing Then
            myPanelTabControl.Visible = False    'disable tab-control..
        End If

        SplitContainer1.Panel2.Controls.Add(_dockPanel)        'place panel inside right side of splitcontainer
        ' This leaves about 322 px for the docked panels on the right. For example, width 1000
        ' gives 678, and a width of 300 falls back to Panel1MinSize.
        SplitContainer1.SplitterDistance = Math.Max(SplitContainer1.Panel1MinSize, (SplitContainer1.Width - 322))

        _engineTunerControl = New BxEngineTunerControl
        _dataEditControl = New BxHexDataEdit()
        _logControl = New BxLogControl

        ' Production Mode Control list
        _productionControlList = BxProductionControlList.Singleton
        BxUsbDeviceManager.Singleton.ProductionControlList = _productionControlList

        ' Initialize Panels
        Dim ctnPnlEngMaps As New WeifenLuo.WinFormsUI.Docking.DockContent
        Dim ctnPnlEditControl As New WeifenLuo.WinFormsUI.Docking.DockContent
        Dim ctnPnlLog As New WeifenLuo.WinFormsUI.Docking.DockContent
        Dim ctnProductionControl As New WeifenLuo.WinFormsUI.Docking.DockContent
        ctnPnlEngMaps.TabText = "Engine"
        ctnPnlEngMaps.ShowIcon = True
        ctnPnlEngMaps.Icon = BitmapToIcon(My.Resources.chart_area_16x16_32)
        ctnPnlEngMaps.Controls.Add(_engineTunerControl)

        _engineTunerControl.Dock = DockStyle.Fill

        ctnPnlEditControl.TabText = "Edit"
        ctnPnlEditControl.ShowIcon = True
        ctnPnlEditControl.Icon = BitmapToIcon(My.Resources.edit_16x16_32)
        ctnPnlEditControl.Controls.Add(_dataEditControl)
        _dataEditControl.Dock = DockStyle.Fill

        ctnPnlLog.TabText = "Log"
        ctnPnlLog.ShowIcon = True
        ctnPnlLog.Icon = BitmapToIcon(My.Resources.note_information_16x16_32)
        ctnPnlLog.Controls.Add(_logControl)
        _logControl.Dock = DockStyle.Fill

        ctnProductionControl.TabText = "Production"
        ctnProductionControl.ShowIcon = True
        ctnProductionControl.Icon = BitmapToIcon(My.Resources.BX32P16)
        ctnProductionControl.Controls.Add(_productionControlList)
        _productionControlList.Dock = DockStyle.Fill


        ' Create Custom Toolwindows

        _dockableWindowEngineMaps = New BxControlWindow(ctnPnlEngMaps)
        _dockableWindowEditControl = New BxControlWindow(ctnPnlEditControl)
        _dockableWindowLog = New BxControlWindow(ctnPnlLog)
        _dockableWindowProgrammer = New BxControlWindow(ctnProductionControl)

        ' Open them on the _dockPanel
        ctnPnlEngMaps.Show(_dockPanel, WeifenLuo.WinFormsUI.Docking.DockState.Document)
        ' Each content is shown on _dockPanel as a document before its window is closed, so
        ' ChangeMode can later open only the panels its mode uses.
        ctnPnlEditControl.Show(_dockPanel, WeifenLuo.WinFormsUI.Docking.DockState.Document)
        ctnPnlLog.Show(_dockPanel, WeifenLuo.WinFormsUI.Docking.DockState.Document)
        ctnProductionControl.Show(_dockPanel, WeifenLuo.WinFormsUI.Docking.DockState.Document)

        _dockableWindowEngineMaps.Close()
        _dockableWindowEditControl.Close()
        _dockableWindowLog.Close()
        _dockableWindowProgrammer.Close()

        _dockableWindowEngineMaps.StringID = 1615
        _dockableWindowEditControl.StringID = 1425
        _dockableWindowLog.StringID = 126
        _dockableWindowProgrammer.StringID = 329

    End Sub

    Private Sub TopToolbar_Paint(sender As Object, e As PaintEventArgs) Handles TopToolbar.Paint

        Dim logoImage As Image = My.Resources.ProgExpressLogo
        Dim x As Integer = 4

        If Me.RightToLeftLayout Then
            ' In right-to-left layout the logo moves to the right edge with the same 4 px margin.
            ' For example, a width of 800 and a logo width of 120 give x = 676.
            x = ClientSize.Width - logoImage.Width - 4
        End If

        ' The logo is centred vertically. For example, a toolbar height of 40 and a logo height of
        ' 24 give y = 8.
        e.Graphics.DrawImage(logoImage, x, CInt(TopToolbar.Height / 2 - logoImage.Height / 2))
    End Sub

    Private Sub MainForm_CustomDrawIcon(sender As Object, iconBounds As Rectangle, p As PaintEventArgs) Handles Me.CustomDrawIcon
        p.Graphics.DrawImage(My.Resources.prog_express_icon_20x20_refreshed, New Rectangle(5, 4, 20, 20))
    End Sub

    Private Sub BtnUpdateDatabase_Click(sender As Object, e As EventArgs) Handles BtnUpdateDatabase.Click
        Using NewDb As New OpenFileDialog
            ' The filter only offers files named exactly ChipDB.db3.
            NewDb.Filter = "ChipDB (ChipDB.db3)|ChipDB.db3"
            If NewDb.ShowDialog() = DialogResult.OK Then
                Dim src = NewDb.FileName
                ' The chosen file is copied beside the app data as ChipDB.db3.update, and the
                ' database in use is left untouched. Overwrite is True, so a later pick replaces
                ' an earlier pending update.
                Dim dst As String = Path.Combine(Application.LocalUserAppDataPath, "ChipDB.db3.update")
                File.Copy(src, dst, True)

                ' Notify the user, that starting next time the new database will be used
                BxMsgBox.ShowInfoDialog(Me, StringProvider.GetStringByID(1940, False), New Object() {})
            End If
        End Using
    End Sub

    Private Shared Function BitmapToIcon(bmp As Bitmap) As Icon
        ' GetHicon creates an unmanaged icon handle that Icon.FromHandle does not take ownership
        ' of. The clone is returned so the original handle can be destroyed.
        Dim hIcon As IntPtr = bmp.GetHicon()
        Dim c_ico As Icon = Icon.FromHandle(hIcon)
        Dim copy_ico As Icon = CType(c_ico.Clone(), Icon)

        'sonst leak noch einen icon handle, direkt am bmp machen geht nicht
        If Not BxOSInfo.IsLinuxOrMacOS Then Bridalio.Shared.SafeNativeMethods.DestroyIcon(hIcon)

        Return copy_ico
    End Function

    ''' <summary>
    ''' Locking never asks for a password. Unlocking asks only when AskForPassword is True, and a
    ''' failed check returns before anything has changed.
    ''' </summary>
    Private Sub SetOperatorMode(Lock As Boolean, AskForPassword As Boolean)

        If ProgExpressMode = ProgExpressModeEnum.SoftwareOptions Then
            ' The options page applies its settings before the lock state changes, because
            ' ChangeMode may later be refused while locked.
            _ucSoftwareOptions.UseSettings()
        End If
        If Not Lock Then
            If AskForPassword Then
                If Not CheckPasswort() Then
                    Exit Sub
                End If
            End If
        End If
        If _ucProgramChip IsNot Nothing Then
            _ucProgramChip.OperatorLock(Lock)
        End If

        If _ucCopyChip IsNot Nothing Then
            _ucCopyChip.OperatorLock(Lock)
        End If

        If _ucReadChip IsNot Nothing Then
            _ucReadChip.OperatorLock(Lock)
        End If

        If _ucProductionMode IsNot Nothing Then
            _ucProductionMode.OperatorLock(Lock)
        End If

        _productionControlList.Lock = Not Lock

        If Lock Then
            Me.btnOperatorLock.Image = My.Resources.lock_32x32_32
            btnOperatorLock.Checked = True
            btnOperatorLock.ToolTipText = StringProvider.Strings.Security.OperatorMode.DeactivateOperatorMode
        Else
            Me.btnOperatorLock.Image = My.Resources.lock_open_32x32_32
            btnOperatorLock.Checked = False
            btnOperatorLock.ToolTipText = StringProvider.Strings.Security.OperatorMode.ActivateOperatorMode
        End If

        BxUsbDeviceManager.Singleton.OperatorLock(Lock)
        ' The persisted flag and OperatorLock are set last, after every control and the device
        ' manager have received the new state.
        SettingsProject.LockIsActivated = Lock
        OperatorLock = Lock

    End Sub

    Private Shared Function ComparePassword(shouldHaveHash As String, extended As Boolean) As Boolean
        Dim secPassHash As String
        Dim Password As String = String.Empty

        ' An empty stored hash means no password is set, and the check passes without showing a
        ' dialog.
        If shouldHaveHash.Length > 0 Then
            Using ptd As New BxPasswordDialog()
                If extended Then
                    ptd.DescriptionID = 1914
                Else
                    ptd.DescriptionID = 1918
                End If

                ' On Cancel the password stays empty. It is still hashed and compared, and a
                ' mismatch then returns False with no message.
                If ptd.ShowDialog() = DialogResult.OK Then
                    Password = ptd.Password
                End If
            End Using

            secPassHash = HashAlgorithmForStrings.ConvertToHash(Password).Replace("-", "")
            ' With Option Compare Text this string comparison ignores case, so an upper- or
            ' lower-case hex hash matches the same stored value.
            If Not (secPassHash = shouldHaveHash) Then
                If Password <> "" Then 'enter in dialog suppresses ok-dialog, no additional warning should be shown
                    BxMsgBox.ShowDialog(StringProvider.Strings.Security.Password.WrongPassword)
                End If
                Return False
            End If
        End If
        Return True

    End Function

    ''' <summary>
    ''' The global password is checked first. The project password is asked only if that passed, so
    ''' the user may see two dialogs in turn. A disabled or empty password counts as passed.
    ''' </summary>
    Private Shared Function CheckPasswort() As Boolean
        Dim Password As String = String.Empty
        Dim isOK As Boolean = True

        'FirmPassword
        If Settings.ProgExpress.OperatorMode.LockPasswordHash Is Nothing Then
            Password = String.Empty
        Else
            Password = Settings.ProgExpress.OperatorMode.LockPasswordHash
        End If

        If Settings.ProgExpress.OperatorMode.LockByPasswordActiv AndAlso Password.Length > 0 Then
            isOK = ComparePassword(Password, True)
        End If

        'ProjectPassword
        If SettingsProject.LockPasswordHash Is Nothing Then
            Password = String.Empty
        Else
            Password = SettingsProject.LockPasswordHash
        End If

        If isOK AndAlso SettingsProject.LockByPasswordActiv AndAlso Password.Length > 0 Then
            isOK = ComparePassword(Password, False)
        End If

        Return isOK
    End Function
    ''' <summary>
    ''' Selecting the current mode skips the whole switch but still runs the resize and toolbar
    ''' repaint at the end.
    ''' </summary>
    Friend Sub ChangeMode(Mode As ProgExpressModeEnum, Optional IgnoreOperatorMode As Boolean = False)

        If ProgExpressMode <> Mode Then

            Try

                If Not BxOSInfo.IsLinuxOrMacOS Then
                    ' Window redraw is frozen while controls are removed and added. The Finally
                    ' block always releases it, including on the Exit Sub taken when operator mode
                    ' blocks the change.
                    SafeNativeMethods.LockWindowUpdate(Me.Handle)
                End If

                If OperatorLock And Not IgnoreOperatorMode Then
                    ' While locked, a change is refused if either the project or the global
                    ' LockModeSelection is set. SoftwareOptions is refused even when neither is
                    ' set, unless IgnoreOperatorMode is passed.
                    If Not (SettingsProject.LockModeSelection = False AndAlso Settings.ProgExpress.OperatorMode.LockModeSelection = False) OrElse Mode = ProgExpressModeEnum.SoftwareOptions Then
                        BxMsgBox.ShowDialog(StringProvider.Strings.Security.OperatorMode.ErrorOperatorModeIsOn)
                        Exit Sub
                    End If
                End If

                ' This must run before mProgExpressMode is overwritten. It stores the log's
                ' collapsed state under the outgoing mode, and each mode restores its own value
                ' when entered.
                LogWindowCollapsed(CInt(ProgExpressMode)) = _dockableWindowLog.Collapsed
                ' The left toolbar is hidden only on the start screen.
                LeftToolbar.Visible = (Mode <> ProgExpressModeEnum.StartScreen)

                Select Case ProgExpressMode
                    Case ProgExpressModeEnum.StartScreen
                        _ucStartScreen.Visible = False
                        StartButton.Checked = False
                        hctlMainDisplay.Controls.Remove(_ucStartScreen)

                    Case ProgExpressModeEnum.ProgramChip
                        _ucProgramChip.Visible = False
                        ProgramModeButton.Checked = False
                        hctlMainDisplay.Controls.Remove(_ucProgramChip)

                    Case ProgExpressModeEnum.CopyChip
                        _ucCopyChip.Visible = False
                        CopyChipModeButton.Checked = False
                        hctlMainDisplay.Controls.Remove(_ucCopyChip)

                    Case ProgExpressModeEnum.ReadChip
                        _ucReadChip.Visible = False
                        ReadChipModeButton.Checked = False
                        hctlMainDisplay.Controls.Remove(_ucReadChip)

                    Case ProgExpressModeEnum.ProductionMode
                        _ucProductionMode.Visible = False
                        ProductionModeButton.Checked = False
                        hctlMainDisplay.Controls.Remove(_ucProductionMode)

                    Case ProgExpressModeEnum.HexEditor
                        _ucHexEditor.Visible = False
                        EditModeButton.Checked = False
                        hctlMainDisplay.Controls.Remove(_ucHexEditor)

                    Case ProgExpressModeEnum.SoftwareOptions
                        ' Leaving the options page applies its settings before the page is
                        ' removed.
                        _ucSoftwareOptions.UseSettings()
                        _ucSoftwareOptions.Visible = False
                        SettingsModeButton.Checked = False
                        hctlMainDisplay.Controls.Remove(_ucSoftwareOptions)

                End Select

                ' The mode is assigned only after the old page is torn down, so the teardown
                ' Select above still sees the previous mode.
                mProgExpressMode = Mode

                ' The right dock area is collapsed for the start screen and the options page, and
                ' shown for every other mode.
                If mProgExpressMode = ProgExpressModeEnum.StartScreen OrElse mProgExpressMode = ProgExpressModeEnum.SoftwareOptions Then
                    SplitContainer1.Panel2Collapsed = True
                Else
                    SplitContainer1.Panel2Collapsed = False
                End If


                Select Case Mode
                    Case ProgExpressModeEnum.StartScreen
                        LoadStartScreenMode()
                        hctlMainDisplay.Controls.Add(_ucStartScreen)

                        _dockableWindowProgrammer.Close()
                        _dockableWindowLog.Close()
                        _dockableWindowEngineMaps.Close()
                        _dockableWindowEditControl.Close()

                        _ucStartScreen.Visible = True
                        ' Parent exists only after the Controls.Add above, so sizing must come
                        ' after adding. The same order holds in every case below.
                        _ucStartScreen.Size = _ucStartScreen.Parent.ClientSize

                        StartButton.Checked = True

                        SplitContainer1.Panel2Collapsed = True

                    Case ProgExpressModeEnum.ProgramChip
                        LoadProgramChipMode(False)
                        hctlMainDisplay.Controls.Add(_ucProgramChip)
                        ProgramModeButton.Checked = True
                        _dockableWindowProgrammer.Close()

                        _dockableWindowLog.Open()
                        _dockableWindowLog.Collapsed = LogWindowCollapsed(CInt(Mode))

                        _dockableWindowEngineMaps.Close()
                        _dockableWindowEditControl.Close()

                        _ucProgramChip.Visible = True
                        _ucProgramChip.Size = _ucProgramChip.Parent.ClientSize
                        _ucProgramChip.RefreshSocketImage(Nothing)
                        _ucProgramChip.Focus()

                    Case ProgExpressModeEnum.CopyChip
                        LoadCopyChipMode(False)
                        hctlMainDisplay.Controls.Add(_ucCopyChip)
                        CopyChipModeButton.Checked = True
                        _dockableWindowProgrammer.Close()

                        _dockableWindowLog.Open()
                        _dockableWindowLog.Collapsed = LogWindowCollapsed(CInt(Mode))

                        _dockableWindowEngineMaps.Close()
                        _dockableWindowEditControl.Close()

                        _ucCopyChip.Visible = True
                        _ucCopyChip.Size = _ucCopyChip.Parent.ClientSize
                        _ucCopyChip.RefreshSocketImage(Nothing)
                        _ucCopyChip.Focus()

                    Case ProgExpressModeEnum.ReadChip
                        LoadReadChipMode(False)
                        hctlMainDisplay.Controls.Add(_ucReadChip)
                        ReadChipModeButton.Checked = True

                        _dockableWindowProgrammer.Close()

                        _dockableWindowLog.Open()
                        _dockableWindowLog.Collapsed = LogWindowCollapsed(CInt(Mode))

                        _dockableWindowEngineMaps.Close()
                        _dockableWindowEditControl.Close()

                        _ucReadChip.Visible = True
                        _ucReadChip.Size = _ucReadChip.Parent.ClientSize
                        _ucReadChip.RefreshSocketImage(Nothing)
                        _ucReadChip.Focus()

                    Case ProgExpressModeEnum.ProductionMode
                        LoadProductionMode(False)
                        hctlMainDisplay.Controls.Add(_ucProductionMode)
                        ProductionModeButton.Checked = True
                        _dockableWindowLog.Open()
                        _dockableWindowProgrammer.Open()


                        _dockableWindowLog.Collapsed = LogWindowCollapsed(CInt(Mode))
                        _dockableWindowLog.Collapsed = LogWindowCollapsed(CInt(Mode))

                        _dockableWindowEngineMaps.Close()
                        _dockableWindowEditControl.Close()

                        _ucProductionMode.Visible = True
                        _ucProductionMode.Size = _ucProductionMode.Parent.ClientSize
                        _ucProductionMode.RefreshSocketImage(Nothing)
                        _ucProductionMode.Focus()

                    Case ProgExpressModeEnum.HexEditor
                        LoadHexEditorMode(False)
                        hctlMainDisplay.Controls.Add(_ucHexEditor)

                        _ucHexEditor.RefreshSocketImage()

                        ' The engine map and edit panels are opened only for the map-editor
                        ' product. In every other mode, and in other products, they are closed.
                        If BxSoftwareProduct = BxSoftwareProduct.ProgTuner Then
                            _dockableWindowEngineMaps.Open()
                            _dockableWindowEditControl.Open()
                        Else
                            _dockableWindowEngineMaps.Close()
                            _dockableWindowEditControl.Close()
                        End If

                        _ucHexEditor.Visible = True
                        _ucHexEditor.Size = _ucHexEditor.Parent.ClientSize

                        EditModeButton.Checked = True

                        _dockableWindowProgrammer.Close()

                        _dockableWindowLog.Open()
                        _dockableWindowLog.Collapsed = LogWindowCollapsed(CInt(Mode))

                        _ucHexEditor.Focus()

                    Case ProgExpressModeEnum.SoftwareOptions
                        LoadSoftwareOptions()

                        hctlMainDisplay.Controls.Add(_ucSoftwareOptions)
                        SettingsModeButton.Checked = True
                        _dockableWindowLog.Close()
                        _dockableWindowProgrammer.Close()
                        _dockableWindowEngineMaps.Close()
                        _dockableWindowEditControl.Close()

                        _ucSoftwareOptions.ShowSettings()

                        _ucSoftwareOptions.Visible = True
                        _ucSoftwareOptions.Size = _ucSoftwareOptions.Parent.ClientSize

                End Select

                UpdateMainDisplayTitle()

            Finally

                If Not BxOSInfo.IsLinuxOrMacOS Then
                    SafeNativeMethods.LockWindowUpdate(IntPtr.Zero)
                End If

            End Try

        End If

        ' This also runs when the mode did not change or the change was refused.
        MainForm_Resize(Me, EventArgs.Empty)

        LeftToolbar.Invalidate()
    End Sub

    Private Sub UpdateMainDisplayTitle()
        Select Case mProgExpressMode
            Case ProgExpressModeEnum.StartScreen
                hctlMainDisplay.Title = " "
            Case ProgExpressModeEnum.ProgramChip
                hctlMainDisplay.Title = StringProvider.Strings.Chip.Common.NavProgramChip
            Case ProgExpressModeEnum.CopyChip
                hctlMainDisplay.Title = StringProvider.Strings.Chip.Common.NavCopyChip
            Case ProgExpressModeEnum.ReadChip
                hctlMainDisplay.Title = StringProvider.Strings.Chip.Common.NavReadChip
            Case ProgExpressModeEnum.ProductionMode
                hctlMainDisplay.Title = StringProvider.Strings.Chip.Common.NavProductionMode
            Case ProgExpressModeEnum.HexEditor
                hctlMainDisplay.Title = StringProvider.Strings.HexEditor.BufferHexEditor
            Case ProgExpressModeEnum.SoftwareOptions
                hctlMainDisplay.Title = StringProvider.Strings.Options.SoftwareOptions
        End Select
    End Sub

    Private Sub LoadSoftwareOptions()
        ' The page is created once and kept. It stays hidden until ChangeMode has added it to the
        ' display.
        If _ucSoftwareOptions Is Nothing Then
            _ucSoftwareOptions = New SettingsGUI
            _ucSoftwareOptions.Dock = DockStyle.Fill
            _ucSoftwareOptions.Visible = False
        End If
    End Sub

End Class
