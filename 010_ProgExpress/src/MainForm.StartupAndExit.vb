Option Compare Text

Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Bridalio.Localizer
Imports Microsoft.Win32
Imports Bridalio.Windows.Forms
Imports Bridalio.Shared.Utitilities
Imports Bridalio.Hardware
Imports Bridalio.Shared
Imports Bridalio.Software
Imports Bridalio.Database

Partial Public Class MainForm
    Inherits BxCustomForm
    Implements ILanguageObserver


    ''' <summary>
    ''' SocketChanged gets called if one of the corresponding chip mode device (used or selected by control selected) changed the content of the socket
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SocketChanged(ByVal sender As Object, ByVal e As SocketChangedEventArgs)
        ' Only a control whose mode matches the active mode may change the socket picture. In hex
        ' editor mode, only a BxHexDataControl sender counts.
        Dim changeIsRelevantForMe As Boolean = False
        Dim changedControl = TryCast(sender, ProcessControl)
        If changedControl IsNot Nothing Then
            Select Case changedControl.AppeareanceMode
                Case ProcessControlMode.CopyChip
                    If ProgExpressMode = ProgExpressModeEnum.CopyChip Then
                        changeIsRelevantForMe = True
                    End If
                Case ProcessControlMode.ProgramChip
                    If ProgExpressMode = ProgExpressModeEnum.ProgramChip Then
                        changeIsRelevantForMe = True
                    End If
                Case ProcessControlMode.ReadChip
                    If ProgExpressMode = ProgExpressModeEnum.ReadChip Then
                        changeIsRelevantForMe = True
                    End If
                Case ProcessControlMode.ProductionMode
                    If ProgExpressMode = ProgExpressModeEnum.ProductionMode Then
                        changeIsRelevantForMe = True
                    End If
            End Select
        End If

        If (ProgExpressMode = ProgExpressModeEnum.HexEditor) And (TypeOf sender Is BxHexDataControl) Then
            changeIsRelevantForMe = True
        End If

        If changeIsRelevantForMe Then
            If e.Programmer IsNot Nothing Then
                ' Remember the tag of the socket picture that is being replaced. The warning below
                ' is shown only when the picture changes to the special position, not again on
                ' every later event that shows the same picture.
                Dim lastChipSpecialPosImage As String = ""
                If Me.Label.Image IsNot Nothing Then
                    If Me.Label.Image.Tag IsNot Nothing Then
                        lastChipSpecialPosImage = Me.Label.Image.Tag.ToString
                    End If
                End If
                Me.Label.Image = e.Programmer.GetSocketChipImage(e.ChipVariantID)
                If String.IsNullOrEmpty(e.Programmer.SerialNumber) Then
                    Me.Label.ToolTipText = ""
                Else
                    Me.Label.ToolTipText = e.Programmer.SerialNumber
                End If
                If (Me.Label.Image IsNot Nothing) Then
                    If Me.Label.Image.Tag IsNot Nothing Then
                        ' Under Option Compare Text, "=" and "<>" on strings ignore case.
                        If (Me.Label.Image.Tag.ToString = "ChipSpecialPosition") And (Me.Label.Image.Tag.ToString <> lastChipSpecialPosImage) Then
                            If BxConstants.ShowWarnings Then
                                If GlobalProgrammerSettings.MsgWarningChipPositionSpecial Then
                                    BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Common.ChipPositionSpecial,
                                                        MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1,
                                                        StringProvider.Strings.Common.DontShowThisDialogAgain, Nothing, Nothing)
                                    If BxMsgBox.CheckBoxResult Then
                                        GlobalProgrammerSettings.MsgWarningChipPositionSpecial = False
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                If GlobalProgrammerSettings.AllowTestAndDebugFeatures Then
                    If ProgExpressMode = ProgExpressModeEnum.HexEditor Then
                        If TypeOf sender Is BxHexDataControl Then
                            Dim hexEditor As BxHexDataControl
                            hexEditor = sender
                            hexEditor.ProgrammerInformationToolStripMenuItem.Visible = True
                            hexEditor.ProgrammerInformationToolStripMenuItem.Text = e.Programmer.DeviceName & " (" & e.Programmer.SerialNumber & ")"
                        End If
                    End If
                End If

                Me.Label.Visible = True
            Else
                Me.Label.Visible = False
                If GlobalProgrammerSettings.AllowTestAndDebugFeatures Then
                    If ProgExpressMode = ProgExpressModeEnum.HexEditor Then
                        If TypeOf sender Is BxHexDataControl Then
                            Dim hexEditor As BxHexDataControl
                            hexEditor = sender
                            hexEditor.ProgrammerInformationToolStripMenuItem.Text = StringProvider.Strings.Programmer.ConnectedProgrammers
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' This runs before MyBase.OnFormClosing raises FormClosing, so the licence state and
    ''' My.Settings are saved even when MainForm_FormClosing then cancels the close.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(e As System.Windows.Forms.FormClosingEventArgs)
        'Save additional licences before shutdown
        Settings.ProgExpress.AdditionalLicences = BxLicenseCollection.GetInstance.GetState()

        My.Settings.Save()
        MyBase.OnFormClosing(e)
    End Sub

    ''' <summary>
    ''' This method gets called, if the hex editor should be opened with the associated programmer buffer
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ShowBufferInHexEditor(ByVal sender As Object, ByVal e As EventArgs)
        Dim select_jobQueue = TryCast(sender, ProgrammerJobQueue)
        If select_jobQueue IsNot Nothing Then
            ChangeMode(ProgExpressModeEnum.HexEditor, False)
            ' BeginInvoke posts the call to the message loop, so the buffer is set after this
            ' handler returns, with the hex editor already the active mode.
            BeginInvoke(Sub()
                            _ucHexEditor.SetSourcePmBuffer(select_jobQueue)
                        End Sub)

        End If
    End Sub

    Private Sub CheckBxInternTestCommands()
        GlobalProgrammerSettings.CheckBxInternTestAndDebug()
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        ' Scaling is applied before MyBase.OnLoad raises Load, so MainForm_Load sees the scaled
        ' layout.
        BxUiScaling.ApplyScale(Me)
        MyBase.OnLoad(e)

        If Not BxOSInfo.IsLinuxOrMacOS Then
            Dim versionSetting As String = "PROG-EXPRESS"
            ' This tags the window with a named Win32 window property whose value is the window's
            ' own handle. Reading Handle also forces the handle to be created.
            SafeNativeMethods.SetProp(Handle, versionSetting, Handle)
        End If

    End Sub

    Public Sub New()
        Dim splashScreen As Splash = Splash.GetInstance()
        splashScreen.Open(0, String.Empty)

        BxProgExpressStatistics.Instance.StartupTime = Now

        'Avoids flickering with dock text strip
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.TransparencyKey = Color.Magenta
        'Init remote control

        RemoteControl = New BxRemoteControl(Me)

        Try

            BxLog.Write("Set wait cursor", False)
            Cursor.Current = Cursors.WaitCursor
            splashScreen.UpdateProgress(1)
            'create local object for database


            Dim chipStatus As String
            BxLog.Write("Cache localization DB", False)
            StringProvider.CacheAllStrings()

            BxLog.Write("Localization DB path: " & SqLiteDb.GetDatabaseFilename(DataBaseEnum.LocalizationDB, False), False)

            splashScreen.UpdateProgress(2)
            CheckBxInternTestCommands()

            BxMsgBox.MsgBoxStyle = BxMsgBox.MsgBoxStyleEnum.BxMsgBox
            BxLog.Write("Init programmer lock", False)

            BxProgrammerLock.InitProgrammerLock()
            BxLog.Write("Create chip database instance", False)

            Dim localDB As DBAccess = DBAccess.GetInstance(DataBaseEnum.ChipDB)
            BxLog.Write("Chip DB path: " & SqLiteDb.GetDatabaseFilename(DataBaseEnum.ChipDB, False), False)
            BxLog.Write("Create chip database splash screen text", False)

            chipStatus = StringProvider.Strings.Chip.Common.ChipDatabaseDate & " "
            splashScreen.UpdateProgress(3)
            chipStatus += localDB.GetDataBaseDateString()

            BxLog.Write("Update splash screen text", False)
            splashScreen.SetFooter(chipStatus)


            BxLog.Write("Start main form designer code", False)
            InitializeComponent()

            splashScreen.UpdateProgress(13)

            SplitContainer1.SplitterWidth = 6
            SplitContainer1.SplitterDistance = 660

            BxLog.Write("Initialize panels", False)

            InitializePanels()

            splashScreen.UpdateProgress(31)

            SplitContainer1.Panel2Collapsed = True

            BxLog.Write("Update window title", False)

            ' A failure while building the title does not stop startup.
            Try
                UpdateWindowTitle()
            Catch ex As Exception

            End Try

            BxLog.Write("Add main form to language observer", False)

            'Observe language changes
            StringProvider.AddLanguageObserver(Me)

            BxMsgBox.MsgBoxIcon = Me.Icon
        Catch ex As Exception
            ' Progress is a fraction of 1 (0.95 is set below), so 0.31 is shown as 31.
            Dim stateInfo As String = String.Format(StringProvider.Strings.Startup.ErrorWhileInitializing,
                                                     CInt(BxSplashscreen.Progress * 100))
            BxErrorMessageGenerator.ShowErrorMessage(ex, stateInfo)
            ' This makes ExitProgram return True at once, so a partial start never writes settings
            ' or project files.
            _progExpressCloseWithoutSaveAfterError = True

            Me.Close()
            Return
        End Try

        Label.Text = String.Empty

        BxLog.Write("Check for first application start", False)

        ' Application.LocalUserAppDataPath ends in a product version folder; taking its Parent
        ' drops that folder, so every version reads and writes the same BxSettings.pep.
        _standardSettingsFilePath = System.IO.Path.Combine(New System.IO.DirectoryInfo(Application.LocalUserAppDataPath).Parent.FullName, "BxSettings.pep")

        Dim standardSettingsFileInfo As New IO.FileInfo(_standardSettingsFilePath)
        ' This must be read before anything writes the settings file; ExitProgram always writes
        ' it, so only a run with no earlier clean exit counts as a first start.
        Dim isFirstStart As Boolean = Not standardSettingsFileInfo.Exists
        BxLog.Write("Load software settings from DB", False)
        If Not RuntimeAccess.BxRuntimeAccess.SkipUserSettings Then
            Settings.Load()
        End If

        splashScreen.UpdateProgress(35)

        BxLog.Write("Set global programmer settings", False)

        GlobalProgrammerSettings.GetFromSettingsProvider()

        BxLog.Write("Get software settings from settings provider", False)

        SettingsSoftware.GetFromSettingsProvider()
        BxCustomForm.UseCustomRendering = SettingsSoftware.CustomWindowDecoration
        CustomIconRendering = True

        GetFromSettingsProvider()

        BxLog.Write("Set settings for open and save dialogs", False)

        'Set dialog parameters
        OpenFileDialog.DefaultExt = "pep"
        SaveFileDialog.DefaultExt = "pep"
        OpenFileDialog.FileName = ""
        SaveFileDialog.FileName = ""


        'set last used mode settings
        LastUsed.LastUsedGeneric.GetFromSettingsProvider()

        UpdateLastProjects()
        Dim autoLoadProjectPath As String = ""
        ' For LastProject, the first entry of the last used list is loaded; with an empty list,
        ' the standard settings file is loaded instead. Any option not listed leaves the path
        ' empty.
        Select Case SettingsSoftware.AutoLoad
            Case AutoLoadOption.LastSettings
                autoLoadProjectPath = _standardSettingsFilePath
            Case AutoLoadOption.LastProject
                If LastUsed.LastUsedProjects.GetInstance().GetLastUsedStrings().Length > 0 Then
                    autoLoadProjectPath = LastUsed.LastUsedProjects.GetInstance().GetLastUsedStrings()(0)
                Else
                    autoLoadProjectPath = _standardSettingsFilePath
                End If
            Case AutoLoadOption.SpecifiedProject
                autoLoadProjectPath = SettingsSoftware.AutoLoadProjectPath
        End Select

        BxLog.Write("Load software options form", False)

        LoadSoftwareOptions()

        splashScreen.UpdateProgress(46)

        BxLog.Write("Send software settings to form " & autoLoadProjectPath, False)

        _ucSoftwareOptions.ShowSettings()
        splashScreen.UpdateProgress(47)
        BxLog.Write("Start production control listener", False)

        BxLog.Write("Init software mode settings", False)

        InitModeSettings()

        splashScreen.UpdateProgress(48)
        BxLog.Write("Check and initialize connected programmers", False)
        ' If enumerating the programmers fails, the bug report dialog appears. Anything other than
        ' OK ends the process with exit code -1.
        Try
            BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
            splashScreen.UpdateProgress(54)
        Catch ex As Exception
            Using bugReport As New BxBugReportDialog
                bugReport.TheException = ex
                If bugReport.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                    System.Environment.Exit(-1)
                End If
            End Using
        End Try

        'Check for each license the activation state
        Dim licenseCollection As BxLicenseCollection = BxLicenseCollection.GetInstance()
        ' The stored licences are restored, checked, and the possibly changed state is written
        ' back to the settings.
        licenseCollection.SetState(Settings.ProgExpress.AdditionalLicences)
        If Not licenseCollection.CheckActivationState() Then
        End If

        Settings.ProgExpress.AdditionalLicences = licenseCollection.GetState()

        _ucSoftwareOptions.UpdateLicenceList()

        BxLog.Write("Load program chip mode", False)

        If _ucProgramChip Is Nothing Then LoadProgramChipMode(True)
        splashScreen.UpdateProgress(60)


        BxLog.Write("Load copy chip mode", False)

        If _ucCopyChip Is Nothing Then LoadCopyChipMode(True)
        splashScreen.UpdateProgress(61)

        BxLog.Write("Load read chip mode", False)

        If _ucReadChip Is Nothing Then LoadReadChipMode(True)
        splashScreen.UpdateProgress(62)



        BxLog.Write("Load production mode", False)

        If _ucProductionMode Is Nothing Then LoadProductionMode(True)
        splashScreen.UpdateProgress(63)

        BxLog.Write("Load hex editor mode", False)
        If _ucHexEditor Is Nothing Then LoadHexEditorMode(True)
        splashScreen.UpdateProgress(88)
        ' This needs the hex editor mode loaded above.
        _ucHexEditor.EngineTunerControl = _engineTunerControl
        _ucHexEditor.DataEditControl = _dataEditControl
        _productionControlList.ProductionProcessControl = _ucProductionMode
        ' The special chip position warning is turned off while the startup project loads, so
        ' loading it raises no dialog from SocketChanged. The user's choice is restored below.
        Dim msgWarningChipPositionSpecialSafeState As Boolean = GlobalProgrammerSettings.MsgWarningChipPositionSpecial
        GlobalProgrammerSettings.MsgWarningChipPositionSpecial = False

        If Not RuntimeAccess.BxRuntimeAccess.SkipUserSettings Then
            BxLog.Write("Load project file " + autoLoadProjectPath, False)
            LoadProjectFile(autoLoadProjectPath, False)
            splashScreen.UpdateProgress(93)
        End If

        BxLog.Write("Set software mode", False)

        ' This restores the value saved before the project load, not a value read from the
        ' project.
        GlobalProgrammerSettings.MsgWarningChipPositionSpecial = msgWarningChipPositionSpecialSafeState

        ' Only if the loaded project did not set a mode.
        If ProgExpressMode = ProgExpressModeEnum.NotSpecified Then ChangeMode(ProgExpressModeEnum.StartScreen, False)
        BxLog.Write("Set operator mode (optionally)", False)

        Call SetOperatorMode(SettingsProject.LockIsActivated, False)

        splashScreen.UpdateProgress(94)
        BxLog.Write("Check for software updates (optionally)", False)
        If Settings.ProgExpress.Other.AutomaticSoftwareUpdates Then
            Dim updaterExe As String = IO.Path.Combine(Application.StartupPath, "BxUpdater.exe")

            'Start updater in silent mode
            If Not IO.File.Exists(updaterExe) Then
                BxMsgBox.ShowErrorDialog(Me, StringProvider.Strings.Updater.CantFindUpdaterExeFile, updaterExe)
            Else
                Dim arguments As String = "/silent"
                Process.Start(updaterExe, arguments)
            End If
        End If
        BxSplashscreen.Progress = 0.95

        BxLog.Write("Splash screen finished", False)

        SplashscreenFinished()
        ' pepFileVersion is compared as a number, so "10.0" and "2.5" both count as newer than
        ' "2.41". A value that is not a number falls back to the text comparison.
        If (isFirstStart) OrElse (IsPepFileVersionOlder(pepFileVersion, "2.41")) Then
            ' Major version below 6 means Windows XP or older, where custom window decoration is
            ' forced on.
            If System.Environment.OSVersion.Version.Major < 6 Then
                Settings.ProgExpress.CustomWindowDecoration = True
                SettingsSoftware.CustomWindowDecoration = True
                BxCustomForm.UseCustomRendering = True
            End If
        End If

        ' The question is asked at most once and never on a first start. The flag is set only when
        ' the dialog was actually shown.
        If (isFirstStart = False) And (Not RuntimeAccess.BxRuntimeAccess.SkipUserSettings) Then
            If Settings.ProgExpress.Other.AutomaticSoftwareUpdates = False Then
                If Settings.ProgExpress.Other.UserAlreadyAskedForAutomaticSoftwareUpdates = False Then
                    If BxConstants.ShowWarnings Then
                        Dim res As DialogResult = BxMsgBox.ShowDialog(StringProvider.Strings.ProgUpdater.AskForEnableAutomaticUpdates, MessageBoxButtons.YesNo, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
                        If res = System.Windows.Forms.DialogResult.Yes Then
                            Settings.ProgExpress.Other.AutomaticSoftwareUpdates = True
                        Else
                            Settings.ProgExpress.Other.AutomaticSoftwareUpdates = False
                        End If
                        ' This reloads the software settings from the provider and redisplays them
                        ' so the options page shows the answer.
                        SettingsSoftware.GetFromSettingsProvider()
                        _ucSoftwareOptions.ShowSettings()
                        Settings.ProgExpress.Other.UserAlreadyAskedForAutomaticSoftwareUpdates = True
                    End If
                End If
            End If
        End If
        BxSplashscreen.Progress = 0.96
        BxLog.Write("Create chip browser instance", False)

        If _chipBrowser Is Nothing Then
            _chipBrowser = ChipBrowser.GetInstance()
            ChipTreeView.ShowWaitCursor = True
        End If

        If Not BxOSInfo.IsLinuxOrMacOS Then
            'Get process information and set starter window handle
            Dim shellKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Prog-Express")
            ' The window handle is stored as a 32-bit integer under HKCU\Prog-Express.
            shellKey.SetValue("HWND", Me.Handle.ToInt32())
            shellKey.Close()
        End If


        BxLog.Write("Startup finished", False)

        ' Removed again in MainForm_FormClosed.
        AddHandler Application.Idle, AddressOf ProgExpress_Idle


        LeftToolbar.Renderer = New BxProgExpressModebarRenderer()
    End Sub

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
        If My.Application.CommandLineArgs.Count > 0 Then
            BxLog.Write("Parse remote commands from the command line", False)
            RemoteControl.ParseCommands(BxRemoteControl.PrepareArgumentLine(My.Application.CommandLineArgs))
            RemoteControl.StartNextCommand()
        End If
    End Sub

    Private Sub ProgExpress_Idle(sender As Object, e As EventArgs)

    End Sub


    Private Sub MainForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler Application.Idle, AddressOf ProgExpress_Idle
    End Sub

    Private Sub MainForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        RemoteControl.StartNextCommand()
        ' ExitProgram refuses to close until this flag is set.
        _progExpressLoadCompleted = True
        UpdateProductKind()
    End Sub

    Public Sub UpdateProductKind()
        'Read product specific license and set product type
        Dim licenseCollection As BxLicenseCollection = BxLicenseCollection.GetInstance()
        licenseCollection.SetState(Settings.ProgExpress.AdditionalLicences)

        ' The result is Plus with a standalone licence or a connected Bx48, or with a bundled
        ' licence plus any supported Bx series device; otherwise it is ProgExpress.
        If (licenseCollection.ContainsValidStandaloneProgTunerLicense) OrElse (IsBx48Connected()) Then
            BxSoftwareProduct = BxTypes.BxSoftwareProduct.ProgTuner
        ElseIf (licenseCollection.ContainsValidBundledProgTunerLicense) AndAlso (IsBxSeriesDeviceConnected()) Then
            BxSoftwareProduct = BxTypes.BxSoftwareProduct.ProgTuner
        Else
            BxSoftwareProduct = BxTypes.BxSoftwareProduct.ProgExpress
        End If

    End Sub

    Private Sub UpdateWindowTitle()
        Dim WindowTitle As String
        Dim Version, ProjectFile As String
        Const ProgExpressWindowHeader = "Prog-Express"
        Dim appVersion As Version = My.Application.Info.Version
        'Version will consist only of major, minor and build
        Version = "V" + appVersion.ToString(3)

        'If there is a beta version indicate this
        If appVersion.MinorRevision <> 0 Then Version += "." & appVersion.MinorRevision

        ' The standard settings file is never named in the title. Example: "Contoso Prog-Express
        ' V3.1.5 (board.pep)".
        If Not String.IsNullOrEmpty(LastProjectOpenedOrSavedThisSession) AndAlso LastProjectOpenedOrSavedThisSession <> _standardSettingsFilePath Then
            ProjectFile = "(" & System.IO.Path.GetFileName(LastProjectOpenedOrSavedThisSession) & ")"
        Else
            ProjectFile = ""
        End If

        WindowTitle = "Contoso " + ProgExpressWindowHeader + " " + Version + " " + ProjectFile
        Text = WindowTitle
    End Sub

    Private _lastProjectOpenedOrSavedThisSession As String = ""
    Private Property LastProjectOpenedOrSavedThisSession As String
        Get
            Return _lastProjectOpenedOrSavedThisSession
        End Get
        Set(value As String)
            ' Each assignment refreshes the window title.
            _lastProjectOpenedOrSavedThisSession = value
            UpdateWindowTitle()
        End Set
    End Property

    Private WithEvents _myProgExpressExitTimer As Timer = New Timer()
    Private _dockableWindowsCollapsedByResize As Boolean = False

    Private Sub MainForm_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        ' Below 735 px width, open dock windows collapse. The flag makes both expand again once
        ' the width is back, even if one was not open before.
        If Width < 735 Then
            If _dockableWindowLog IsNot Nothing Then
                If _dockableWindowLog.IsOpen Then
                    _dockableWindowLog.Collapsed = True
                End If
            End If

            If _dockableWindowProgrammer IsNot Nothing Then
                If _dockableWindowProgrammer.IsOpen Then
                    _dockableWindowProgrammer.Collapsed = True
                End If
            End If

            _dockableWindowsCollapsedByResize = True
        Else
            If _dockableWindowsCollapsedByResize Then
                If _dockableWindowLog IsNot Nothing Then
                    _dockableWindowLog.Collapsed = False
                End If

                If _dockableWindowProgrammer IsNot Nothing Then
                    _dockableWindowProgrammer.Collapsed = False
                End If

                _dockableWindowsCollapsedByResize = False
            End If
        End If
    End Sub

    Private _suppressErrorDialog As Boolean = False

    Private Sub UpdateLastProjects()
        Dim i As Integer
        Dim lastProjects As String()

        ' The list is cleared first so rebuilding does not add duplicates.
        btnOpenProject.DropDownItems.Clear()

        lastProjects = LastUsed.LastUsedProjects.GetInstance().GetLastUsedStrings()

        ' For an empty list GetUpperBound(0) is -1, so no items are added.
        For i = 0 To lastProjects.GetUpperBound(0)
            Dim tsmi As New BxToolStripMenuItem()
            tsmi.Text = lastProjects(i)
            btnOpenProject.DropDownItems.Add(tsmi)
            AddHandler tsmi.Click, AddressOf OpenLastUsedProject
        Next i
    End Sub


    Private Sub OpenLastUsedProject(sender As Object, e As EventArgs)
        Dim tsmi As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        If tsmi IsNot Nothing Then
            ' The menu text is the project path.
            LoadProjectFile(tsmi.Text, True)
            LastUsed.LastUsedProjects.GetInstance().SetIntoLastUsed(tsmi.Text)
        End If
    End Sub

    Public Function IsBx48Connected() As Boolean
        Dim i As Integer
        ' With no devices, Count - 1 is -1, the loop is skipped and False is returned.
        For i = 0 To _
            BxUsbDeviceManager.Singleton.Count - 1
            Dim tmpPmi As BxUsbDevice = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(i)
            Select Case tmpPmi.DeviceModel
                Case BxDeviceModel.Bx48
                    Return True
                Case Else
                    Continue For
            End Select
        Next

        Return False
    End Function

    Public Function IsBxSeriesDeviceConnected() As Boolean
        Dim i As Integer

        For i = 0 To BxUsbDeviceManager.Singleton.Count - 1
            Dim tmpPmi As BxUsbDevice = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(i)
            Select Case tmpPmi.DeviceModel
                Case BxDeviceModel.Bx48, BxDeviceModel.Bx24, BxDeviceModel.Bx24s, BxDeviceModel.Bx24PlusR3, BxDeviceModel.Bx38
                    Return True
            End Select
        Next

        Return False
    End Function

    Private Shared Function IsPepFileVersionOlder(ByVal fileVersion As String, ByVal referenceVersion As String) As Boolean
        Dim fileNumber As Decimal
        Dim referenceNumber As Decimal
        If Decimal.TryParse(fileVersion, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, fileNumber) AndAlso
           Decimal.TryParse(referenceVersion, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, referenceNumber) Then
            Return fileNumber < referenceNumber
        End If
        Return fileVersion < referenceVersion
    End Function

    Private Sub SplashscreenFinished()
        Dim splashScreen As Splash = Splash.GetInstance()
        splashScreen.UpdateProgress(100)
        splashScreen.Close()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub MainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A close with CloseReason.None is always refused. Every other reason is left to
        ' ExitProgram.
        If e.CloseReason = CloseReason.None Then
            e.Cancel = True
        Else
            e.Cancel = Not ExitProgram()
        End If
    End Sub

    Friend Function ExitProgram() As Boolean
        Dim dlgResult As DialogResult = DialogResult.Yes

        ' Set when the constructor failed. The program then exits without saving or asking
        ' anything.
        If _progExpressCloseWithoutSaveAfterError Then Return True

        ' Before MainForm_Load has finished, the close is refused and the exit timer is set to 100
        ' ms.
        If Not _progExpressLoadCompleted Then
            _myProgExpressExitTimer.Enabled = True
            _myProgExpressExitTimer.Interval = 100

            Return False
        End If


        'Save software settings to default setting file
        SaveProjectFile(System.IO.Path.Combine(New System.IO.DirectoryInfo(Application.LocalUserAppDataPath).Parent.FullName, "BxSettings.pep"))

        If LastProjectOpenedOrSavedThisSession <> _standardSettingsFilePath Then
            ' With AutoSaveProject, dlgResult stays Yes and the project is saved without asking.
            ' Without warnings it is saved too. Only Cancel stops the exit; No skips the save and
            ' continues.
            If Not SettingsSoftware.AutoSaveProject Then
                If BxConstants.ShowWarnings Then
                    dlgResult = BxMsgBox.ShowDialog(StringProvider.Strings.Files.SaveProjectChanges + System.Environment.NewLine + LastProjectOpenedOrSavedThisSession, MessageBoxButtons.YesNoCancel, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)

                    If dlgResult = DialogResult.Cancel Then
                        Return False
                    End If
                Else
                    dlgResult = DialogResult.Yes
                End If
            End If

            If dlgResult = DialogResult.Yes Then
                SaveProjectFile(LastProjectOpenedOrSavedThisSession)
            End If
        End If

        ' If the options page is open, its pending values are applied first so they are included
        ' in the save below.
        If ProgExpressMode = ProgExpressModeEnum.SoftwareOptions Then
            _ucSoftwareOptions.UseSettings()
        End If

        ' Every in-memory settings object is pushed to the provider before Settings.Save writes
        ' them.
        GlobalProgrammerSettings.SendToSettingsProvider()
        SettingsSoftware.SendToSettingsProvider()
        LastUsed.LastUsedGeneric.SendToSettingsProvider()
        SendToSettingsProvider()
        Settings.Save()
        _ucSoftwareOptions.UC_FileAssociation.SendModificationsToRegistry()
        CALTAVEX.BxTemporaryFileProvider.CleanUpTemporaryFiles()
        Return True
    End Function

    ''' <summary>
    ''' Closing again here goes back through ExitProgram, which succeeds once loading has completed.
    ''' </summary>
    Private Sub ProgExpressExitTimer_Tick(sender As Object, e As EventArgs) Handles _myProgExpressExitTimer.Tick
        Me.Close()
    End Sub

    Public Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        btnOpenProject.ToolTipText = StringProvider.Strings.Files.OpenProject
        btnOperatorLock.ToolTipText = StringProvider.Strings.Security.OperatorMode.OperatorMode
        OpenFileDialog.Filter = StringProvider.Strings.Chip.Common.ProgExpressProjectFile + " *.pep|*.pep"
        SaveFileDialog.Filter = StringProvider.Strings.Chip.Common.ProgExpressProjectFile + " *.pep|*.pep"
        _dockableWindowLog.Text = StringProvider.Strings.Common.LogTextHeader
        _dockableWindowProgrammer.Text = StringProvider.Strings.Programmer.Programmer

        _dockableWindowEngineMaps.Text = StringProvider.Strings.HexEditor.Tuning.EngineMaps
        _dockableWindowEditControl.Text = StringProvider.Strings.Common.Edit

        ' The layout direction follows the new language.
        Me.RightToLeft = StringProvider.RightToLeft
        Me.RightToLeftLayout = StringProvider.RightToLeftLayout

        UpdateMainDisplayTitle()
    End Sub
End Class
