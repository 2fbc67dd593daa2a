Partial Class SettingsGUI
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.TabControl1 = New Bridalio.Windows.Forms.BxWinFormsTabcontrol()
        Me.GeneralPage = New System.Windows.Forms.TabPage()
        Me.grpSound = New Bridalio.Windows.Forms.BxGroupBox()
        Me.BxGdiButton6 = New Bridalio.Windows.Forms.BxGdiButton()
        Me.BxGdiButton5 = New Bridalio.Windows.Forms.BxGdiButton()
        Me.BxGdiButton4 = New Bridalio.Windows.Forms.BxGdiButton()
        Me.BxGdiButton3 = New Bridalio.Windows.Forms.BxGdiButton()
        Me.cboSoundProcessFailedPath = New System.Windows.Forms.ComboBox()
        Me.cboSoundProcessFinishedPath = New System.Windows.Forms.ComboBox()
        Me.chkPlaySoundProcessFailed = New Bridalio.Windows.Forms.BxCheckBox()
        Me.chkPlaySoundProcessFinished = New Bridalio.Windows.Forms.BxCheckBox()
        Me.grpMessages = New Bridalio.Windows.Forms.BxGroupBox()
        Me.chkMsgWarningChipPositionSpecial = New Bridalio.Windows.Forms.BxCheckBox()
        Me.chkMsgWarningFileSize = New Bridalio.Windows.Forms.BxCheckBox()
        Me.grpAutoInternetUpdates = New Bridalio.Windows.Forms.BxGroupBox()
        Me.cboAutomaticSoftwareUpdates = New Bridalio.Windows.Forms.BxCheckBox()
        Me.grpWorkDirectory = New Bridalio.Windows.Forms.BxGroupBox()
        Me.BxGdiButton2 = New Bridalio.Windows.Forms.BxGdiButton()
        Me.txtWorkDirectoryPath = New System.Windows.Forms.TextBox()
        Me.chkWorkDirectoryUsed = New Bridalio.Windows.Forms.BxCheckBox()
        Me.grpProgExpressExit = New Bridalio.Windows.Forms.BxGroupBox()
        Me.chkAutoSaveProject = New Bridalio.Windows.Forms.BxCheckBox()
        Me.grpStartOptions = New Bridalio.Windows.Forms.BxGroupBox()
        Me.ChkCustomWindowDecoration = New Bridalio.Windows.Forms.BxCheckBox()
        Me.BxGdiButton1 = New Bridalio.Windows.Forms.BxGdiButton()
        Me.rbnAutoLoadLastProject = New Bridalio.Windows.Forms.BxRadioButton()
        Me.txtAutoLoadProjectPath = New System.Windows.Forms.TextBox()
        Me.rbnAutoLoadProject = New Bridalio.Windows.Forms.BxRadioButton()
        Me.rbnAutoLoadLastSettings = New Bridalio.Windows.Forms.BxRadioButton()
        Me.ProjectsPage = New System.Windows.Forms.TabPage()
        Me.grpAutoRecognition = New Bridalio.Windows.Forms.BxGroupBox()
        Me.verifyCheckNum = New Bridalio.Windows.Forms.BxHexDecBox()
        Me.BxLabel10 = New Bridalio.Windows.Forms.BxLabel()
        Me.BxLabel11 = New Bridalio.Windows.Forms.BxLabel()
        Me.grpSecurityFeatures = New Bridalio.Windows.Forms.BxGroupBox()
        Me.chkCalculateChipChecksums = New Bridalio.Windows.Forms.BxCheckBox()
        Me.chkOvercurrentMonitoring = New Bridalio.Windows.Forms.BxCheckBox()
        Me.chkTestPinContacts = New Bridalio.Windows.Forms.BxCheckBox()
        Me.grpMultiPassVerification = New Bridalio.Windows.Forms.BxGroupBox()
        Me.chkVerifyMax = New Bridalio.Windows.Forms.BxCheckBox()
        Me.chkVerifyNominal = New Bridalio.Windows.Forms.BxCheckBox()
        Me.chkVerifyMin = New Bridalio.Windows.Forms.BxCheckBox()
        Me.grpDataHandling = New Bridalio.Windows.Forms.BxGroupBox()
        Me.LblFillCompleteChipWithBuffer = New Bridalio.Windows.Forms.BxLabel()
        Me.chkMirrorBufferDataOnHigherChipAddressLines = New Bridalio.Windows.Forms.BxCheckBox()
        Me.rbnByteOrder16BitMSBLSB = New Bridalio.Windows.Forms.BxRadioButton()
        Me.rbnByteOrder16BitLSBMSB = New Bridalio.Windows.Forms.BxRadioButton()
        Me.Label3 = New Bridalio.Windows.Forms.BxLabel()
        Me.hdbFillUnusedWith2 = New Bridalio.Windows.Forms.BxHexDecBox()
        Me.Label4 = New Bridalio.Windows.Forms.BxLabel()
        Me.L_FillUnusedBytesWith = New Bridalio.Windows.Forms.BxLabel()
        Me.SecurityTabPage = New Bridalio.Windows.Forms.BxTabPageWinForms()
        Me.grpOperatorMode = New Bridalio.Windows.Forms.BxGroupBox()
        Me.OperatorModePanel = New Bridalio.Windows.Forms.BxPanel()
        Me.SoftwareAutoActivateOpModeOnStartupCheckbox = New Bridalio.Windows.Forms.BxCheckBox()
        Me.BxLabel7 = New Bridalio.Windows.Forms.BxLabel()
        Me.ProjectAutoActivateOpModeOnStartupCheckbox = New Bridalio.Windows.Forms.BxCheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.BxLabel6 = New Bridalio.Windows.Forms.BxLabel()
        Me.SoftwarePasswordTextbox = New System.Windows.Forms.TextBox()
        Me.Label2 = New Bridalio.Windows.Forms.BxLabel()
        Me.BxLabel5 = New Bridalio.Windows.Forms.BxLabel()
        Me.P_Lock = New System.Windows.Forms.PictureBox()
        Me.SoftwareSecureOpModeByPasswordCheckbox = New Bridalio.Windows.Forms.BxCheckBox()
        Me.SoftwareLockModeSelectionCheckbox = New Bridalio.Windows.Forms.BxCheckBox()
        Me.ProjectPasswordTextbox = New System.Windows.Forms.TextBox()
        Me.Label1 = New Bridalio.Windows.Forms.BxLabel()
        Me.BxLabel4 = New Bridalio.Windows.Forms.BxLabel()
        Me.BxLabel3 = New Bridalio.Windows.Forms.BxLabel()
        Me.BxLabel2 = New Bridalio.Windows.Forms.BxLabel()
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel()
        Me.ProjectLockModeSelectionCheckbox = New Bridalio.Windows.Forms.BxCheckBox()
        Me.ProjectSecureOpModeByPasswordCheckbox = New Bridalio.Windows.Forms.BxCheckBox()
        Me.FileAssociationsPage = New System.Windows.Forms.TabPage()
        Me.UC_FileAssociation = New Bridalio.Windows.Forms.BxFileAssociationControl()
        Me.LanguagePage = New System.Windows.Forms.TabPage()
        Me.ModulesPage = New System.Windows.Forms.TabPage()
        Me.BxGroupBox3 = New Bridalio.Windows.Forms.BxGroupBox()
        Me.ActivateButton = New Bridalio.Windows.Forms.BxGdiButton()
        Me.RefreshLicenseListButton = New Bridalio.Windows.Forms.BxGdiButton()
        Me.RemoveLicenseButton = New Bridalio.Windows.Forms.BxGdiButton()
        Me.AddModuleButton = New Bridalio.Windows.Forms.BxGdiButton()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.LicNameColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LicUserColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LicCompanyColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LicActivationState = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabControl1.SuspendLayout()
        Me.GeneralPage.SuspendLayout()
        Me.grpSound.SuspendLayout()
        Me.grpMessages.SuspendLayout()
        Me.grpAutoInternetUpdates.SuspendLayout()
        Me.grpWorkDirectory.SuspendLayout()
        Me.grpProgExpressExit.SuspendLayout()
        Me.grpStartOptions.SuspendLayout()
        Me.ProjectsPage.SuspendLayout()
        Me.grpAutoRecognition.SuspendLayout()
        Me.grpSecurityFeatures.SuspendLayout()
        Me.grpMultiPassVerification.SuspendLayout()
        Me.grpDataHandling.SuspendLayout()
        Me.SecurityTabPage.SuspendLayout()
        Me.grpOperatorMode.SuspendLayout()
        Me.OperatorModePanel.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P_Lock, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FileAssociationsPage.SuspendLayout()
        Me.ModulesPage.SuspendLayout()
        Me.BxGroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.GeneralPage)
        Me.TabControl1.Controls.Add(Me.ProjectsPage)
        Me.TabControl1.Controls.Add(Me.SecurityTabPage)
        Me.TabControl1.Controls.Add(Me.FileAssociationsPage)
        Me.TabControl1.Controls.Add(Me.LanguagePage)
        Me.TabControl1.Controls.Add(Me.ModulesPage)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(5, 5)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(560, 587)
        Me.TabControl1.TabIndex = 4
        '
        'GeneralPage
        '
        Me.GeneralPage.AutoScroll = True
        Me.GeneralPage.BackColor = System.Drawing.SystemColors.Window
        Me.GeneralPage.Controls.Add(Me.grpSound)
        Me.GeneralPage.Controls.Add(Me.grpMessages)
        Me.GeneralPage.Controls.Add(Me.grpAutoInternetUpdates)
        Me.GeneralPage.Controls.Add(Me.grpWorkDirectory)
        Me.GeneralPage.Controls.Add(Me.grpProgExpressExit)
        Me.GeneralPage.Controls.Add(Me.grpStartOptions)
        Me.GeneralPage.Location = New System.Drawing.Point(4, 25)
        Me.GeneralPage.Name = "GeneralPage"
        Me.GeneralPage.Padding = New System.Windows.Forms.Padding(5)
        Me.GeneralPage.Size = New System.Drawing.Size(552, 558)
        Me.GeneralPage.TabIndex = 0
        Me.GeneralPage.Text = "General"
        '
        'grpSound
        '
        Me.grpSound.BorderLineColor1 = System.Drawing.Color.Gray
        Me.grpSound.BorderLineColor2 = System.Drawing.Color.White
        Me.grpSound.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Round
        Me.grpSound.Controls.Add(Me.BxGdiButton6)
        Me.grpSound.Controls.Add(Me.BxGdiButton5)
        Me.grpSound.Controls.Add(Me.BxGdiButton4)
        Me.grpSound.Controls.Add(Me.BxGdiButton3)
        Me.grpSound.Controls.Add(Me.cboSoundProcessFailedPath)
        Me.grpSound.Controls.Add(Me.cboSoundProcessFinishedPath)
        Me.grpSound.Controls.Add(Me.chkPlaySoundProcessFailed)
        Me.grpSound.Controls.Add(Me.chkPlaySoundProcessFinished)
        Me.grpSound.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpSound.Location = New System.Drawing.Point(5, 419)
        Me.grpSound.Name = "grpSound"
        Me.grpSound.Size = New System.Drawing.Size(542, 127)
        Me.grpSound.TabIndex = 48
        Me.grpSound.TabStop = False
        Me.grpSound.Text = "Sound"
        Me.grpSound.TextStringID = CType(199, Long)
        Me.grpSound.TextWithColon = False
        '
        'BxGdiButton6
        '
        Me.BxGdiButton6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxGdiButton6.BackColor = System.Drawing.Color.Transparent
        Me.BxGdiButton6.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BxGdiButton6.FakeEnabled = False
        Me.BxGdiButton6.Image = Nothing
        Me.BxGdiButton6.Location = New System.Drawing.Point(429, 93)
        Me.BxGdiButton6.Name = "BxGdiButton6"
        Me.BxGdiButton6.RaiseClickedOnButtonClicked = False
        Me.BxGdiButton6.Renderer = Bridalio.Windows.Forms.BxRenderer.Vista
        Me.BxGdiButton6.Size = New System.Drawing.Size(107, 20)
        Me.BxGdiButton6.TabIndex = 54
        Me.BxGdiButton6.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.BxGdiButton6.TextStringID = CType(205, Long)
        Me.BxGdiButton6.TextWithColon = False
        Me.BxGdiButton6.Title = Nothing
        Me.BxGdiButton6.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'BxGdiButton5
        '
        Me.BxGdiButton5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxGdiButton5.BackColor = System.Drawing.Color.Transparent
        Me.BxGdiButton5.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BxGdiButton5.FakeEnabled = False
        Me.BxGdiButton5.Image = Nothing
        Me.BxGdiButton5.Location = New System.Drawing.Point(429, 46)
        Me.BxGdiButton5.Name = "BxGdiButton5"
        Me.BxGdiButton5.RaiseClickedOnButtonClicked = False
        Me.BxGdiButton5.Renderer = Bridalio.Windows.Forms.BxRenderer.Vista
        Me.BxGdiButton5.Size = New System.Drawing.Size(107, 20)
        Me.BxGdiButton5.TabIndex = 53
        Me.BxGdiButton5.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.BxGdiButton5.TextStringID = CType(205, Long)
        Me.BxGdiButton5.TextWithColon = False
        Me.BxGdiButton5.Title = Nothing
        Me.BxGdiButton5.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'BxGdiButton4
        '
        Me.BxGdiButton4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxGdiButton4.BackColor = System.Drawing.Color.Transparent
        Me.BxGdiButton4.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BxGdiButton4.FakeEnabled = False
        Me.BxGdiButton4.Image = Nothing
        Me.BxGdiButton4.Location = New System.Drawing.Point(316, 93)
        Me.BxGdiButton4.Name = "BxGdiButton4"
        Me.BxGdiButton4.RaiseClickedOnButtonClicked = False
        Me.BxGdiButton4.Renderer = Bridalio.Windows.Forms.BxRenderer.Vista
        Me.BxGdiButton4.Size = New System.Drawing.Size(107, 20)
        Me.BxGdiButton4.TabIndex = 52
        Me.BxGdiButton4.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.BxGdiButton4.TextStringID = CType(63, Long)
        Me.BxGdiButton4.TextWithColon = False
        Me.BxGdiButton4.Title = Nothing
        Me.BxGdiButton4.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'BxGdiButton3
        '
        Me.BxGdiButton3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxGdiButton3.BackColor = System.Drawing.Color.Transparent
        Me.BxGdiButton3.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BxGdiButton3.FakeEnabled = False
        Me.BxGdiButton3.Image = Nothing
        Me.BxGdiButton3.Location = New System.Drawing.Point(316, 46)
        Me.BxGdiButton3.Name = "BxGdiButton3"
        Me.BxGdiButton3.RaiseClickedOnButtonClicked = False
        Me.BxGdiButton3.Renderer = Bridalio.Windows.Forms.BxRenderer.Vista
        Me.BxGdiButton3.Size = New System.Drawing.Size(107, 20)
        Me.BxGdiButton3.TabIndex = 52
        Me.BxGdiButton3.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.BxGdiButton3.TextStringID = CType(63, Long)
        Me.BxGdiButton3.TextWithColon = False
        Me.BxGdiButton3.Title = Nothing
        Me.BxGdiButton3.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'cboSoundProcessFailedPath
        '
        Me.cboSoundProcessFailedPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSoundProcessFailedPath.FormattingEnabled = True
        Me.cboSoundProcessFailedPath.Location = New System.Drawing.Point(27, 93)
        Me.cboSoundProcessFailedPath.Name = "cboSoundProcessFailedPath"
        Me.cboSoundProcessFailedPath.Size = New System.Drawing.Size(283, 21)
        Me.cboSoundProcessFailedPath.TabIndex = 12
        '
        'cboSoundProcessFinishedPath
        '
        Me.cboSoundProcessFinishedPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSoundProcessFinishedPath.FormattingEnabled = True
        Me.cboSoundProcessFinishedPath.Location = New System.Drawing.Point(27, 45)
        Me.cboSoundProcessFinishedPath.Name = "cboSoundProcessFinishedPath"
        Me.cboSoundProcessFinishedPath.Size = New System.Drawing.Size(283, 21)
        Me.cboSoundProcessFinishedPath.TabIndex = 8
        '
        'chkPlaySoundProcessFailed
        '
        Me.chkPlaySoundProcessFailed.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPlaySoundProcessFailed.Checked = True
        Me.chkPlaySoundProcessFailed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPlaySoundProcessFailed.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkPlaySoundProcessFailed.Location = New System.Drawing.Point(9, 72)
        Me.chkPlaySoundProcessFailed.Name = "chkPlaySoundProcessFailed"
        Me.chkPlaySoundProcessFailed.Size = New System.Drawing.Size(530, 17)
        Me.chkPlaySoundProcessFailed.TabIndex = 11
        Me.chkPlaySoundProcessFailed.Text = "Sounddatei nach einem fehlerhaften Prozess abspielen:"
        Me.chkPlaySoundProcessFailed.TextStringID = CType(157, Long)
        Me.chkPlaySoundProcessFailed.UseVisualStyleBackColor = True
        '
        'chkPlaySoundProcessFinished
        '
        Me.chkPlaySoundProcessFinished.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPlaySoundProcessFinished.Checked = True
        Me.chkPlaySoundProcessFinished.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPlaySoundProcessFinished.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkPlaySoundProcessFinished.Location = New System.Drawing.Point(9, 22)
        Me.chkPlaySoundProcessFinished.Name = "chkPlaySoundProcessFinished"
        Me.chkPlaySoundProcessFinished.Size = New System.Drawing.Size(530, 17)
        Me.chkPlaySoundProcessFinished.TabIndex = 7
        Me.chkPlaySoundProcessFinished.Text = "Sounddatei nach einem erfolgreichen Prozess abspielen:"
        Me.chkPlaySoundProcessFinished.TextStringID = CType(158, Long)
        Me.chkPlaySoundProcessFinished.UseVisualStyleBackColor = True
        '
        'grpMessages
        '
        Me.grpMessages.BorderLineColor1 = System.Drawing.Color.Gray
        Me.grpMessages.BorderLineColor2 = System.Drawing.Color.White
        Me.grpMessages.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Round
        Me.grpMessages.Controls.Add(Me.chkMsgWarningChipPositionSpecial)
        Me.grpMessages.Controls.Add(Me.chkMsgWarningFileSize)
        Me.grpMessages.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpMessages.Location = New System.Drawing.Point(5, 327)
        Me.grpMessages.Name = "grpMessages"
        Me.grpMessages.Size = New System.Drawing.Size(542, 92)
        Me.grpMessages.TabIndex = 43
        Me.grpMessages.TabStop = False
        Me.grpMessages.Text = "Meldungen"
        Me.grpMessages.TextStringID = CType(128, Long)
        Me.grpMessages.TextWithColon = False
        '
        'chkMsgWarningChipPositionSpecial
        '
        Me.chkMsgWarningChipPositionSpecial.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMsgWarningChipPositionSpecial.Checked = True
        Me.chkMsgWarningChipPositionSpecial.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMsgWarningChipPositionSpecial.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkMsgWarningChipPositionSpecial.Location = New System.Drawing.Point(9, 44)
        Me.chkMsgWarningChipPositionSpecial.Name = "chkMsgWarningChipPositionSpecial"
        Me.chkMsgWarningChipPositionSpecial.Size = New System.Drawing.Size(530, 35)
        Me.chkMsgWarningChipPositionSpecial.TabIndex = 7
        Me.chkMsgWarningChipPositionSpecial.Text = "Zeige eine Warnung, wenn der Chip in einer ungewöhnlichen Position im Sockel einge" & _
            "setzt werden muss."
        Me.chkMsgWarningChipPositionSpecial.TextStringID = CType(1747, Long)
        Me.chkMsgWarningChipPositionSpecial.UseVisualStyleBackColor = True
        '
        'chkMsgWarningFileSize
        '
        Me.chkMsgWarningFileSize.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMsgWarningFileSize.Checked = True
        Me.chkMsgWarningFileSize.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMsgWarningFileSize.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkMsgWarningFileSize.Location = New System.Drawing.Point(9, 21)
        Me.chkMsgWarningFileSize.Name = "chkMsgWarningFileSize"
        Me.chkMsgWarningFileSize.Size = New System.Drawing.Size(530, 17)
        Me.chkMsgWarningFileSize.TabIndex = 6
        Me.chkMsgWarningFileSize.Text = "Zeige eine Warnung, wenn der Buffer Inhalt größer als der Chip ist"
        Me.chkMsgWarningFileSize.TextStringID = CType(130, Long)
        Me.chkMsgWarningFileSize.UseVisualStyleBackColor = True
        '
        'grpAutoInternetUpdates
        '
        Me.grpAutoInternetUpdates.BorderLineColor1 = System.Drawing.Color.Gray
        Me.grpAutoInternetUpdates.BorderLineColor2 = System.Drawing.Color.White
        Me.grpAutoInternetUpdates.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Round
        Me.grpAutoInternetUpdates.Controls.Add(Me.cboAutomaticSoftwareUpdates)
        Me.grpAutoInternetUpdates.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpAutoInternetUpdates.Location = New System.Drawing.Point(5, 276)
        Me.grpAutoInternetUpdates.Name = "grpAutoInternetUpdates"
        Me.grpAutoInternetUpdates.Size = New System.Drawing.Size(542, 51)
        Me.grpAutoInternetUpdates.TabIndex = 49
        Me.grpAutoInternetUpdates.TabStop = False
        Me.grpAutoInternetUpdates.Text = "Automatische Software Updates"
        Me.grpAutoInternetUpdates.TextStringID = CType(1216, Long)
        Me.grpAutoInternetUpdates.TextWithColon = False
        '
        'cboAutomaticSoftwareUpdates
        '
        Me.cboAutomaticSoftwareUpdates.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAutomaticSoftwareUpdates.Checked = True
        Me.cboAutomaticSoftwareUpdates.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cboAutomaticSoftwareUpdates.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cboAutomaticSoftwareUpdates.Location = New System.Drawing.Point(9, 21)
        Me.cboAutomaticSoftwareUpdates.Name = "cboAutomaticSoftwareUpdates"
        Me.cboAutomaticSoftwareUpdates.Size = New System.Drawing.Size(530, 17)
        Me.cboAutomaticSoftwareUpdates.TabIndex = 5
        Me.cboAutomaticSoftwareUpdates.Text = "Automatisch beim Programmstart im Internet nach Programmaktualisierungen suchen."
        Me.cboAutomaticSoftwareUpdates.TextStringID = CType(1217, Long)
        Me.cboAutomaticSoftwareUpdates.UseVisualStyleBackColor = True
        '
        'grpWorkDirectory
        '
        Me.grpWorkDirectory.BorderLineColor1 = System.Drawing.Color.Gray
        Me.grpWorkDirectory.BorderLineColor2 = System.Drawing.Color.White
        Me.grpWorkDirectory.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Round
        Me.grpWorkDirectory.Controls.Add(Me.BxGdiButton2)
        Me.grpWorkDirectory.Controls.Add(Me.txtWorkDirectoryPath)
        Me.grpWorkDirectory.Controls.Add(Me.chkWorkDirectoryUsed)
        Me.grpWorkDirectory.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpWorkDirectory.Location = New System.Drawing.Point(5, 201)
        Me.grpWorkDirectory.Name = "grpWorkDirectory"
        Me.grpWorkDirectory.Size = New System.Drawing.Size(542, 75)
        Me.grpWorkDirectory.TabIndex = 50
        Me.grpWorkDirectory.TabStop = False
        Me.grpWorkDirectory.Text = "Arbeitsverzeichnis"
        Me.grpWorkDirectory.TextStringID = CType(1298, Long)
        Me.grpWorkDirectory.TextWithColon = False
        '
        'BxGdiButton2
        '
        Me.BxGdiButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxGdiButton2.BackColor = System.Drawing.Color.Transparent
        Me.BxGdiButton2.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BxGdiButton2.FakeEnabled = False
        Me.BxGdiButton2.Image = Nothing
        Me.BxGdiButton2.Location = New System.Drawing.Point(426, 44)
        Me.BxGdiButton2.Name = "BxGdiButton2"
        Me.BxGdiButton2.RaiseClickedOnButtonClicked = False
        Me.BxGdiButton2.Renderer = Bridalio.Windows.Forms.BxRenderer.Vista
        Me.BxGdiButton2.Size = New System.Drawing.Size(107, 20)
        Me.BxGdiButton2.TabIndex = 51
        Me.BxGdiButton2.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.BxGdiButton2.TextStringID = CType(63, Long)
        Me.BxGdiButton2.TextWithColon = False
        Me.BxGdiButton2.Title = Nothing
        Me.BxGdiButton2.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'txtWorkDirectoryPath
        '
        Me.txtWorkDirectoryPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWorkDirectoryPath.Location = New System.Drawing.Point(24, 44)
        Me.txtWorkDirectoryPath.Name = "txtWorkDirectoryPath"
        Me.txtWorkDirectoryPath.Size = New System.Drawing.Size(396, 20)
        Me.txtWorkDirectoryPath.TabIndex = 6
        '
        'chkWorkDirectoryUsed
        '
        Me.chkWorkDirectoryUsed.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkWorkDirectoryUsed.Checked = True
        Me.chkWorkDirectoryUsed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWorkDirectoryUsed.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkWorkDirectoryUsed.Location = New System.Drawing.Point(6, 21)
        Me.chkWorkDirectoryUsed.Name = "chkWorkDirectoryUsed"
        Me.chkWorkDirectoryUsed.Size = New System.Drawing.Size(530, 17)
        Me.chkWorkDirectoryUsed.TabIndex = 5
        Me.chkWorkDirectoryUsed.Text = "Datei Dialoge im Arbeitsverzeichnis öffnen"
        Me.chkWorkDirectoryUsed.TextStringID = CType(1299, Long)
        Me.chkWorkDirectoryUsed.UseVisualStyleBackColor = True
        '
        'grpProgExpressExit
        '
        Me.grpProgExpressExit.BorderLineColor1 = System.Drawing.Color.Gray
        Me.grpProgExpressExit.BorderLineColor2 = System.Drawing.Color.White
        Me.grpProgExpressExit.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Round
        Me.grpProgExpressExit.Controls.Add(Me.chkAutoSaveProject)
        Me.grpProgExpressExit.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpProgExpressExit.Location = New System.Drawing.Point(5, 150)
        Me.grpProgExpressExit.Name = "grpProgExpressExit"
        Me.grpProgExpressExit.Size = New System.Drawing.Size(542, 51)
        Me.grpProgExpressExit.TabIndex = 44
        Me.grpProgExpressExit.TabStop = False
        Me.grpProgExpressExit.Text = "Optionen beim Programmende"
        Me.grpProgExpressExit.TextStringID = CType(159, Long)
        Me.grpProgExpressExit.TextWithColon = False
        '
        'chkAutoSaveProject
        '
        Me.chkAutoSaveProject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAutoSaveProject.Checked = True
        Me.chkAutoSaveProject.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoSaveProject.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkAutoSaveProject.Location = New System.Drawing.Point(9, 21)
        Me.chkAutoSaveProject.Name = "chkAutoSaveProject"
        Me.chkAutoSaveProject.Size = New System.Drawing.Size(530, 17)
        Me.chkAutoSaveProject.TabIndex = 5
        Me.chkAutoSaveProject.Text = "Die Projekteinstellungen automatisch speichern"
        Me.chkAutoSaveProject.TextStringID = CType(58, Long)
        Me.chkAutoSaveProject.UseVisualStyleBackColor = True
        '
        'grpStartOptions
        '
        Me.grpStartOptions.BorderLineColor1 = System.Drawing.Color.Gray
        Me.grpStartOptions.BorderLineColor2 = System.Drawing.Color.White
        Me.grpStartOptions.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Round
        Me.grpStartOptions.Controls.Add(Me.ChkCustomWindowDecoration)
        Me.grpStartOptions.Controls.Add(Me.BxGdiButton1)
        Me.grpStartOptions.Controls.Add(Me.rbnAutoLoadLastProject)
        Me.grpStartOptions.Controls.Add(Me.txtAutoLoadProjectPath)
        Me.grpStartOptions.Controls.Add(Me.rbnAutoLoadProject)
        Me.grpStartOptions.Controls.Add(Me.rbnAutoLoadLastSettings)
        Me.grpStartOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpStartOptions.Location = New System.Drawing.Point(5, 5)
        Me.grpStartOptions.Name = "grpStartOptions"
        Me.grpStartOptions.Size = New System.Drawing.Size(542, 145)
        Me.grpStartOptions.TabIndex = 40
        Me.grpStartOptions.TabStop = False
        Me.grpStartOptions.Text = "Optionen beim Programmstart"
        Me.grpStartOptions.TextStringID = CType(201, Long)
        Me.grpStartOptions.TextWithColon = False
        '
        'ChkCustomWindowDecoration
        '
        Me.ChkCustomWindowDecoration.AutoSize = True
        Me.ChkCustomWindowDecoration.Location = New System.Drawing.Point(9, 122)
        Me.ChkCustomWindowDecoration.Name = "ChkCustomWindowDecoration"
        Me.ChkCustomWindowDecoration.Size = New System.Drawing.Size(152, 17)
        Me.ChkCustomWindowDecoration.TabIndex = 6
        Me.ChkCustomWindowDecoration.Text = "Eigene Fensterdekoration"
        Me.ChkCustomWindowDecoration.TextStringID = CType(1841, Long)
        Me.ChkCustomWindowDecoration.UseVisualStyleBackColor = True
        '
        'BxGdiButton1
        '
        Me.BxGdiButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxGdiButton1.BackColor = System.Drawing.Color.Transparent
        Me.BxGdiButton1.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BxGdiButton1.FakeEnabled = False
        Me.BxGdiButton1.Image = Nothing
        Me.BxGdiButton1.Location = New System.Drawing.Point(429, 91)
        Me.BxGdiButton1.Name = "BxGdiButton1"
        Me.BxGdiButton1.RaiseClickedOnButtonClicked = False
        Me.BxGdiButton1.Renderer = Bridalio.Windows.Forms.BxRenderer.Vista
        Me.BxGdiButton1.Size = New System.Drawing.Size(107, 20)
        Me.BxGdiButton1.TabIndex = 5
        Me.BxGdiButton1.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.BxGdiButton1.TextStringID = CType(63, Long)
        Me.BxGdiButton1.TextWithColon = False
        Me.BxGdiButton1.Title = Nothing
        Me.BxGdiButton1.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'rbnAutoLoadLastProject
        '
        Me.rbnAutoLoadLastProject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbnAutoLoadLastProject.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rbnAutoLoadLastProject.Location = New System.Drawing.Point(9, 45)
        Me.rbnAutoLoadLastProject.Name = "rbnAutoLoadLastProject"
        Me.rbnAutoLoadLastProject.Size = New System.Drawing.Size(530, 17)
        Me.rbnAutoLoadLastProject.TabIndex = 1
        Me.rbnAutoLoadLastProject.Text = "Das zuletzt geöffnete Projekt automatisch laden"
        Me.rbnAutoLoadLastProject.TextStringID = CType(55, Long)
        Me.rbnAutoLoadLastProject.TextWithColon = False
        Me.rbnAutoLoadLastProject.UseVisualStyleBackColor = True
        '
        'txtAutoLoadProjectPath
        '
        Me.txtAutoLoadProjectPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAutoLoadProjectPath.Location = New System.Drawing.Point(27, 91)
        Me.txtAutoLoadProjectPath.Name = "txtAutoLoadProjectPath"
        Me.txtAutoLoadProjectPath.Size = New System.Drawing.Size(396, 20)
        Me.txtAutoLoadProjectPath.TabIndex = 3
        '
        'rbnAutoLoadProject
        '
        Me.rbnAutoLoadProject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbnAutoLoadProject.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rbnAutoLoadProject.Location = New System.Drawing.Point(9, 68)
        Me.rbnAutoLoadProject.Name = "rbnAutoLoadProject"
        Me.rbnAutoLoadProject.Size = New System.Drawing.Size(530, 17)
        Me.rbnAutoLoadProject.TabIndex = 2
        Me.rbnAutoLoadProject.Text = "Das folgende Projekt automatisch einladen"
        Me.rbnAutoLoadProject.TextStringID = CType(57, Long)
        Me.rbnAutoLoadProject.TextWithColon = False
        Me.rbnAutoLoadProject.UseVisualStyleBackColor = True
        '
        'rbnAutoLoadLastSettings
        '
        Me.rbnAutoLoadLastSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbnAutoLoadLastSettings.Checked = True
        Me.rbnAutoLoadLastSettings.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rbnAutoLoadLastSettings.Location = New System.Drawing.Point(9, 22)
        Me.rbnAutoLoadLastSettings.Name = "rbnAutoLoadLastSettings"
        Me.rbnAutoLoadLastSettings.Size = New System.Drawing.Size(530, 17)
        Me.rbnAutoLoadLastSettings.TabIndex = 0
        Me.rbnAutoLoadLastSettings.TabStop = True
        Me.rbnAutoLoadLastSettings.Text = "Die letzten Einstellungen automatisch einladen"
        Me.rbnAutoLoadLastSettings.TextStringID = CType(56, Long)
        Me.rbnAutoLoadLastSettings.TextWithColon = False
        Me.rbnAutoLoadLastSettings.UseVisualStyleBackColor = True
        '
        'ProjectsPage
        '
        Me.ProjectsPage.AutoScroll = True
        Me.ProjectsPage.BackColor = System.Drawing.SystemColors.Window
        Me.ProjectsPage.Controls.Add(Me.grpAutoRecognition)
        Me.ProjectsPage.Controls.Add(Me.grpSecurityFeatures)
        Me.ProjectsPage.Controls.Add(Me.grpMultiPassVerification)
        Me.ProjectsPage.Controls.Add(Me.grpDataHandling)
        Me.ProjectsPage.Location = New System.Drawing.Point(4, 25)
        Me.ProjectsPage.Name = "ProjectsPage"
        Me.ProjectsPage.Padding = New System.Windows.Forms.Padding(5)
        Me.ProjectsPage.Size = New System.Drawing.Size(552, 558)
        Me.ProjectsPage.TabIndex = 1
        Me.ProjectsPage.Text = "Project"
        '
        'grpAutoRecognition
        '
        Me.grpAutoRecognition.BorderLineColor1 = System.Drawing.Color.Gray
        Me.grpAutoRecognition.BorderLineColor2 = System.Drawing.Color.White
        Me.grpAutoRecognition.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Round
        Me.grpAutoRecognition.Controls.Add(Me.verifyCheckNum)
        Me.grpAutoRecognition.Controls.Add(Me.BxLabel10)
        Me.grpAutoRecognition.Controls.Add(Me.BxLabel11)
        Me.grpAutoRecognition.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpAutoRecognition.Location = New System.Drawing.Point(5, 399)
        Me.grpAutoRecognition.Name = "grpAutoRecognition"
        Me.grpAutoRecognition.Size = New System.Drawing.Size(542, 75)
        Me.grpAutoRecognition.TabIndex = 51
        Me.grpAutoRecognition.TabStop = False
        Me.grpAutoRecognition.TextStringID = CType(1948, Long)
        Me.grpAutoRecognition.TextWithColon = False
        '
        'verifyCheckNum
        '
        Me.verifyCheckNum.BackColor = System.Drawing.SystemColors.Window
        Me.verifyCheckNum.ByteValue = CType(3, Byte)
        Me.verifyCheckNum.DisplayMode = Bridalio.Shared.BxTypes.BxNumberBase.Decimal
        Me.verifyCheckNum.IntValue = 3
        Me.verifyCheckNum.Location = New System.Drawing.Point(27, 37)
        Me.verifyCheckNum.LongValue = 3L
        Me.verifyCheckNum.Name = "verifyCheckNum"
        Me.verifyCheckNum.NumberRange = Bridalio.Windows.Forms.BxHexDecBox.NumberRangeEnum.Custom
        Me.verifyCheckNum.PreferedHexPreOrPostfix = Bridalio.Windows.Forms.BxHexDecBox.HexPreAndPostfixesEnum.VisualBasic
        Me.verifyCheckNum.Size = New System.Drawing.Size(37, 20)
        Me.verifyCheckNum.TabIndex = 23
        Me.verifyCheckNum.Text = "3"
        Me.verifyCheckNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BxLabel10
        '
        Me.BxLabel10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BxLabel10.Location = New System.Drawing.Point(70, 40)
        Me.BxLabel10.Name = "BxLabel10"
        Me.BxLabel10.Size = New System.Drawing.Size(469, 17)
        Me.BxLabel10.SkipEvents = False
        Me.BxLabel10.TabIndex = 6
        Me.BxLabel10.Text = "dez"
        Me.BxLabel10.TextStringID = CType(246, Long)
        '
        'BxLabel11
        '
        Me.BxLabel11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BxLabel11.Location = New System.Drawing.Point(6, 19)
        Me.BxLabel11.Name = "BxLabel11"
        Me.BxLabel11.Size = New System.Drawing.Size(526, 15)
        Me.BxLabel11.SkipEvents = False
        Me.BxLabel11.TabIndex = 4
        Me.BxLabel11.TextStringID = CType(1947, Long)
        '
        'grpSecurityFeatures
        '
        Me.grpSecurityFeatures.BorderLineColor1 = System.Drawing.Color.Gray
        Me.grpSecurityFeatures.BorderLineColor2 = System.Drawing.Color.White
        Me.grpSecurityFeatures.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Round
        Me.grpSecurityFeatures.Controls.Add(Me.chkCalculateChipChecksums)
        Me.grpSecurityFeatures.Controls.Add(Me.chkOvercurrentMonitoring)
        Me.grpSecurityFeatures.Controls.Add(Me.chkTestPinContacts)
        Me.grpSecurityFeatures.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpSecurityFeatures.Location = New System.Drawing.Point(5, 297)
        Me.grpSecurityFeatures.Name = "grpSecurityFeatures"
        Me.grpSecurityFeatures.Size = New System.Drawing.Size(542, 102)
        Me.grpSecurityFeatures.TabIndex = 50
        Me.grpSecurityFeatures.TabStop = False
        Me.grpSecurityFeatures.Text = "Sicherheits- und Prüffunktionen"
        Me.grpSecurityFeatures.TextStringID = CType(1697, Long)
        Me.grpSecurityFeatures.TextWithColon = False
        '
        'chkCalculateChipChecksums
        '
        Me.chkCalculateChipChecksums.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCalculateChipChecksums.Checked = True
        Me.chkCalculateChipChecksums.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCalculateChipChecksums.Location = New System.Drawing.Point(9, 68)
        Me.chkCalculateChipChecksums.Name = "chkCalculateChipChecksums"
        Me.chkCalculateChipChecksums.Size = New System.Drawing.Size(525, 17)
        Me.chkCalculateChipChecksums.TabIndex = 28
        Me.chkCalculateChipChecksums.Text = "Berechne Chip Checksummen und zeige diese im Logbereich"
        Me.chkCalculateChipChecksums.TextStringID = CType(1753, Long)
        Me.chkCalculateChipChecksums.UseVisualStyleBackColor = True
        '
        'chkOvercurrentMonitoring
        '
        Me.chkOvercurrentMonitoring.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkOvercurrentMonitoring.Checked = True
        Me.chkOvercurrentMonitoring.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOvercurrentMonitoring.Location = New System.Drawing.Point(9, 45)
        Me.chkOvercurrentMonitoring.Name = "chkOvercurrentMonitoring"
        Me.chkOvercurrentMonitoring.Size = New System.Drawing.Size(525, 17)
        Me.chkOvercurrentMonitoring.TabIndex = 27
        Me.chkOvercurrentMonitoring.Text = "Überwachung der Stromaufnahme (nur beim {1})"
        Me.chkOvercurrentMonitoring.TextStringID = CType(1699, Long)
        Me.chkOvercurrentMonitoring.UseMnemonic = False
        Me.chkOvercurrentMonitoring.UseVisualStyleBackColor = True
        '
        'chkTestPinContacts
        '
        Me.chkTestPinContacts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkTestPinContacts.Location = New System.Drawing.Point(9, 22)
        Me.chkTestPinContacts.Name = "chkTestPinContacts"
        Me.chkTestPinContacts.Size = New System.Drawing.Size(526, 17)
        Me.chkTestPinContacts.TabIndex = 26
        Me.chkTestPinContacts.Text = "Pinkontakttest durchführen (nur beim {1})"
        Me.chkTestPinContacts.TextStringID = CType(1700, Long)
        Me.chkTestPinContacts.UseMnemonic = False
        Me.chkTestPinContacts.UseVisualStyleBackColor = True
        '
        'grpMultiPassVerification
        '
        Me.grpMultiPassVerification.BorderLineColor1 = System.Drawing.Color.Gray
        Me.grpMultiPassVerification.BorderLineColor2 = System.Drawing.Color.White
        Me.grpMultiPassVerification.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Round
        Me.grpMultiPassVerification.Controls.Add(Me.chkVerifyMax)
        Me.grpMultiPassVerification.Controls.Add(Me.chkVerifyNominal)
        Me.grpMultiPassVerification.Controls.Add(Me.chkVerifyMin)
        Me.grpMultiPassVerification.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpMultiPassVerification.Location = New System.Drawing.Point(5, 198)
        Me.grpMultiPassVerification.Name = "grpMultiPassVerification"
        Me.grpMultiPassVerification.Size = New System.Drawing.Size(542, 99)
        Me.grpMultiPassVerification.TabIndex = 47
        Me.grpMultiPassVerification.TabStop = False
        Me.grpMultiPassVerification.Text = "Multi-Pass Vergleich (nur beim {1})"
        Me.grpMultiPassVerification.TextStringID = CType(131, Long)
        Me.grpMultiPassVerification.TextWithColon = False
        '
        'chkVerifyMax
        '
        Me.chkVerifyMax.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkVerifyMax.Location = New System.Drawing.Point(9, 68)
        Me.chkVerifyMax.Name = "chkVerifyMax"
        Me.chkVerifyMax.Size = New System.Drawing.Size(526, 17)
        Me.chkVerifyMax.TabIndex = 28
        Me.chkVerifyMax.Text = "Vergleich bei maximaler Spannung"
        Me.chkVerifyMax.TextStringID = CType(216, Long)
        Me.chkVerifyMax.UseVisualStyleBackColor = True
        '
        'chkVerifyNominal
        '
        Me.chkVerifyNominal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkVerifyNominal.Checked = True
        Me.chkVerifyNominal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVerifyNominal.Location = New System.Drawing.Point(9, 45)
        Me.chkVerifyNominal.Name = "chkVerifyNominal"
        Me.chkVerifyNominal.Size = New System.Drawing.Size(525, 17)
        Me.chkVerifyNominal.TabIndex = 27
        Me.chkVerifyNominal.Text = "Vergleich bei nominaler Spannung"
        Me.chkVerifyNominal.TextStringID = CType(218, Long)
        Me.chkVerifyNominal.UseVisualStyleBackColor = True
        '
        'chkVerifyMin
        '
        Me.chkVerifyMin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkVerifyMin.Location = New System.Drawing.Point(9, 22)
        Me.chkVerifyMin.Name = "chkVerifyMin"
        Me.chkVerifyMin.Size = New System.Drawing.Size(526, 17)
        Me.chkVerifyMin.TabIndex = 26
        Me.chkVerifyMin.Text = "Vergleich bei minimaler Spannung"
        Me.chkVerifyMin.TextStringID = CType(217, Long)
        Me.chkVerifyMin.UseVisualStyleBackColor = True
        '
        'grpDataHandling
        '
        Me.grpDataHandling.BorderLineColor1 = System.Drawing.Color.Gray
        Me.grpDataHandling.BorderLineColor2 = System.Drawing.Color.White
        Me.grpDataHandling.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Round
        Me.grpDataHandling.Controls.Add(Me.LblFillCompleteChipWithBuffer)
        Me.grpDataHandling.Controls.Add(Me.chkMirrorBufferDataOnHigherChipAddressLines)
        Me.grpDataHandling.Controls.Add(Me.rbnByteOrder16BitMSBLSB)
        Me.grpDataHandling.Controls.Add(Me.rbnByteOrder16BitLSBMSB)
        Me.grpDataHandling.Controls.Add(Me.Label3)
        Me.grpDataHandling.Controls.Add(Me.hdbFillUnusedWith2)
        Me.grpDataHandling.Controls.Add(Me.Label4)
        Me.grpDataHandling.Controls.Add(Me.L_FillUnusedBytesWith)
        Me.grpDataHandling.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpDataHandling.Location = New System.Drawing.Point(5, 5)
        Me.grpDataHandling.Name = "grpDataHandling"
        Me.grpDataHandling.Size = New System.Drawing.Size(542, 193)
        Me.grpDataHandling.TabIndex = 49
        Me.grpDataHandling.TabStop = False
        Me.grpDataHandling.Text = "Daten Handling"
        Me.grpDataHandling.TextStringID = CType(89, Long)
        Me.grpDataHandling.TextWithColon = False
        '
        'LblFillCompleteChipWithBuffer
        '
        Me.LblFillCompleteChipWithBuffer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblFillCompleteChipWithBuffer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LblFillCompleteChipWithBuffer.Location = New System.Drawing.Point(6, 64)
        Me.LblFillCompleteChipWithBuffer.Name = "LblFillCompleteChipWithBuffer"
        Me.LblFillCompleteChipWithBuffer.Size = New System.Drawing.Size(533, 15)
        Me.LblFillCompleteChipWithBuffer.SkipEvents = False
        Me.LblFillCompleteChipWithBuffer.TabIndex = 53
        Me.LblFillCompleteChipWithBuffer.Text = "Bufferdaten auf höhere freie Chip Adressbereiche spiegeln:"
        Me.LblFillCompleteChipWithBuffer.TextStringID = CType(1287, Long)
        '
        'chkMirrorBufferDataOnHigherChipAddressLines
        '
        Me.chkMirrorBufferDataOnHigherChipAddressLines.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMirrorBufferDataOnHigherChipAddressLines.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkMirrorBufferDataOnHigherChipAddressLines.Location = New System.Drawing.Point(27, 74)
        Me.chkMirrorBufferDataOnHigherChipAddressLines.Name = "chkMirrorBufferDataOnHigherChipAddressLines"
        Me.chkMirrorBufferDataOnHigherChipAddressLines.Size = New System.Drawing.Size(512, 42)
        Me.chkMirrorBufferDataOnHigherChipAddressLines.TabIndex = 52
        Me.chkMirrorBufferDataOnHigherChipAddressLines.Text = "Aktivieren Sie diese Option um z.B. die Daten von einem Chip auf einen Ersatzchip " & _
            "mit größerem Speicherbereich zu programmieren."
        Me.chkMirrorBufferDataOnHigherChipAddressLines.TextStringID = CType(1288, Long)
        Me.chkMirrorBufferDataOnHigherChipAddressLines.UseVisualStyleBackColor = True
        '
        'rbnByteOrder16BitMSBLSB
        '
        Me.rbnByteOrder16BitMSBLSB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbnByteOrder16BitMSBLSB.Location = New System.Drawing.Point(27, 158)
        Me.rbnByteOrder16BitMSBLSB.Name = "rbnByteOrder16BitMSBLSB"
        Me.rbnByteOrder16BitMSBLSB.Size = New System.Drawing.Size(512, 17)
        Me.rbnByteOrder16BitMSBLSB.TabIndex = 25
        Me.rbnByteOrder16BitMSBLSB.Text = "Zuerst das obere Byte, dann das untere Byte programmieren (MSB-LSB)"
        Me.rbnByteOrder16BitMSBLSB.TextStringID = CType(68, Long)
        Me.rbnByteOrder16BitMSBLSB.TextWithColon = False
        Me.rbnByteOrder16BitMSBLSB.UseVisualStyleBackColor = True
        '
        'rbnByteOrder16BitLSBMSB
        '
        Me.rbnByteOrder16BitLSBMSB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbnByteOrder16BitLSBMSB.Checked = True
        Me.rbnByteOrder16BitLSBMSB.Location = New System.Drawing.Point(27, 135)
        Me.rbnByteOrder16BitLSBMSB.Name = "rbnByteOrder16BitLSBMSB"
        Me.rbnByteOrder16BitLSBMSB.Size = New System.Drawing.Size(512, 17)
        Me.rbnByteOrder16BitLSBMSB.TabIndex = 24
        Me.rbnByteOrder16BitLSBMSB.TabStop = True
        Me.rbnByteOrder16BitLSBMSB.Text = "Zuerst das untere Byte, dann das obere Byte programmieren (LSB-MSB, standard)"
        Me.rbnByteOrder16BitLSBMSB.TextStringID = CType(67, Long)
        Me.rbnByteOrder16BitLSBMSB.TextWithColon = False
        Me.rbnByteOrder16BitLSBMSB.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(6, 117)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(533, 15)
        Me.Label3.SkipEvents = False
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "Byte Reihenfolge bei 16 Bit Chips:"
        Me.Label3.TextStringID = CType(66, Long)
        '
        'hdbFillUnusedWith2
        '
        Me.hdbFillUnusedWith2.BackColor = System.Drawing.Color.Red
        Me.hdbFillUnusedWith2.ByteValue = CType(255, Byte)
        Me.hdbFillUnusedWith2.DisplayMode = Bridalio.Shared.BxTypes.BxNumberBase.Hexadecimal
        Me.hdbFillUnusedWith2.IntValue = 255
        Me.hdbFillUnusedWith2.Location = New System.Drawing.Point(27, 37)
        Me.hdbFillUnusedWith2.LongValue = 255L
        Me.hdbFillUnusedWith2.Name = "hdbFillUnusedWith2"
        Me.hdbFillUnusedWith2.NumberRange = Bridalio.Windows.Forms.BxHexDecBox.NumberRangeEnum.Custom
        Me.hdbFillUnusedWith2.PreferedHexPreOrPostfix = Bridalio.Windows.Forms.BxHexDecBox.HexPreAndPostfixesEnum.VisualBasic
        Me.hdbFillUnusedWith2.Size = New System.Drawing.Size(37, 20)
        Me.hdbFillUnusedWith2.TabIndex = 23
        Me.hdbFillUnusedWith2.Text = "FF"
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(70, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(469, 17)
        Me.Label4.SkipEvents = False
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "hex"
        Me.Label4.TextStringID = CType(255, Long)
        '
        'L_FillUnusedBytesWith
        '
        Me.L_FillUnusedBytesWith.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_FillUnusedBytesWith.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.L_FillUnusedBytesWith.Location = New System.Drawing.Point(6, 19)
        Me.L_FillUnusedBytesWith.Name = "L_FillUnusedBytesWith"
        Me.L_FillUnusedBytesWith.Size = New System.Drawing.Size(526, 15)
        Me.L_FillUnusedBytesWith.SkipEvents = False
        Me.L_FillUnusedBytesWith.TabIndex = 4
        Me.L_FillUnusedBytesWith.Text = "Unbenutzte Bytes auffüllen mit:"
        Me.L_FillUnusedBytesWith.TextStringID = CType(102, Long)
        '
        'SecurityTabPage
        '
        Me.SecurityTabPage.BackColor = System.Drawing.SystemColors.Window
        Me.SecurityTabPage.Controls.Add(Me.grpOperatorMode)
        Me.SecurityTabPage.Location = New System.Drawing.Point(4, 25)
        Me.SecurityTabPage.Name = "SecurityTabPage"
        Me.SecurityTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.SecurityTabPage.Size = New System.Drawing.Size(552, 558)
        Me.SecurityTabPage.TabIndex = 4
        Me.SecurityTabPage.Text = "Sicherheit"
        Me.SecurityTabPage.TextStringID = CType(910, Long)
        '
        'grpOperatorMode
        '
        Me.grpOperatorMode.BorderLineColor1 = System.Drawing.Color.Gray
        Me.grpOperatorMode.BorderLineColor2 = System.Drawing.Color.White
        Me.grpOperatorMode.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Round
        Me.grpOperatorMode.Controls.Add(Me.OperatorModePanel)
        Me.grpOperatorMode.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpOperatorMode.Location = New System.Drawing.Point(3, 3)
        Me.grpOperatorMode.Name = "grpOperatorMode"
        Me.grpOperatorMode.Padding = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.grpOperatorMode.Size = New System.Drawing.Size(546, 466)
        Me.grpOperatorMode.TabIndex = 49
        Me.grpOperatorMode.TabStop = False
        Me.grpOperatorMode.Text = "Operator Modus"
        Me.grpOperatorMode.TextStringID = CType(153, Long)
        Me.grpOperatorMode.TextWithColon = False
        '
        'OperatorModePanel
        '
        Me.OperatorModePanel.Controls.Add(Me.SoftwareAutoActivateOpModeOnStartupCheckbox)
        Me.OperatorModePanel.Controls.Add(Me.BxLabel7)
        Me.OperatorModePanel.Controls.Add(Me.ProjectAutoActivateOpModeOnStartupCheckbox)
        Me.OperatorModePanel.Controls.Add(Me.PictureBox1)
        Me.OperatorModePanel.Controls.Add(Me.BxLabel6)
        Me.OperatorModePanel.Controls.Add(Me.SoftwarePasswordTextbox)
        Me.OperatorModePanel.Controls.Add(Me.Label2)
        Me.OperatorModePanel.Controls.Add(Me.BxLabel5)
        Me.OperatorModePanel.Controls.Add(Me.P_Lock)
        Me.OperatorModePanel.Controls.Add(Me.SoftwareSecureOpModeByPasswordCheckbox)
        Me.OperatorModePanel.Controls.Add(Me.SoftwareLockModeSelectionCheckbox)
        Me.OperatorModePanel.Controls.Add(Me.ProjectPasswordTextbox)
        Me.OperatorModePanel.Controls.Add(Me.Label1)
        Me.OperatorModePanel.Controls.Add(Me.BxLabel4)
        Me.OperatorModePanel.Controls.Add(Me.BxLabel3)
        Me.OperatorModePanel.Controls.Add(Me.BxLabel2)
        Me.OperatorModePanel.Controls.Add(Me.BxLabel1)
        Me.OperatorModePanel.Controls.Add(Me.ProjectLockModeSelectionCheckbox)
        Me.OperatorModePanel.Controls.Add(Me.ProjectSecureOpModeByPasswordCheckbox)
        Me.OperatorModePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.OperatorModePanel.Location = New System.Drawing.Point(3, 18)
        Me.OperatorModePanel.Name = "OperatorModePanel"
        Me.OperatorModePanel.PaintBackgroundGradient = False
        Me.OperatorModePanel.PaintTopBorder = False
        Me.OperatorModePanel.Size = New System.Drawing.Size(540, 468)
        Me.OperatorModePanel.TabIndex = 26
        '
        'SoftwareAutoActivateOpModeOnStartupCheckbox
        '
        Me.SoftwareAutoActivateOpModeOnStartupCheckbox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SoftwareAutoActivateOpModeOnStartupCheckbox.AutoSize = True
        Me.SoftwareAutoActivateOpModeOnStartupCheckbox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SoftwareAutoActivateOpModeOnStartupCheckbox.Location = New System.Drawing.Point(277, 38)
        Me.SoftwareAutoActivateOpModeOnStartupCheckbox.Name = "SoftwareAutoActivateOpModeOnStartupCheckbox"
        Me.SoftwareAutoActivateOpModeOnStartupCheckbox.Size = New System.Drawing.Size(15, 14)
        Me.SoftwareAutoActivateOpModeOnStartupCheckbox.TabIndex = 35
        Me.SoftwareAutoActivateOpModeOnStartupCheckbox.UseVisualStyleBackColor = True
        '
        'BxLabel7
        '
        Me.BxLabel7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel7.Location = New System.Drawing.Point(3, 38)
        Me.BxLabel7.Name = "BxLabel7"
        Me.BxLabel7.Size = New System.Drawing.Size(260, 45)
        Me.BxLabel7.SkipEvents = False
        Me.BxLabel7.TabIndex = 34
        Me.BxLabel7.Text = "Aktiviere den Operator Modus automatisch beim Programmstart"
        Me.BxLabel7.TextStringID = CType(1913, Long)
        '
        'ProjectAutoActivateOpModeOnStartupCheckbox
        '
        Me.ProjectAutoActivateOpModeOnStartupCheckbox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProjectAutoActivateOpModeOnStartupCheckbox.AutoSize = True
        Me.ProjectAutoActivateOpModeOnStartupCheckbox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ProjectAutoActivateOpModeOnStartupCheckbox.Location = New System.Drawing.Point(412, 38)
        Me.ProjectAutoActivateOpModeOnStartupCheckbox.Name = "ProjectAutoActivateOpModeOnStartupCheckbox"
        Me.ProjectAutoActivateOpModeOnStartupCheckbox.Size = New System.Drawing.Size(15, 14)
        Me.ProjectAutoActivateOpModeOnStartupCheckbox.TabIndex = 33
        Me.ProjectAutoActivateOpModeOnStartupCheckbox.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.help2_24x24_32
        Me.PictureBox1.Location = New System.Drawing.Point(6, 358)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(24, 31)
        Me.PictureBox1.TabIndex = 32
        Me.PictureBox1.TabStop = False
        '
        'BxLabel6
        '
        Me.BxLabel6.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BxLabel6.Location = New System.Drawing.Point(36, 358)
        Me.BxLabel6.Name = "BxLabel6"
        Me.BxLabel6.Size = New System.Drawing.Size(501, 73)
        Me.BxLabel6.SkipEvents = False
        Me.BxLabel6.TabIndex = 31
        Me.BxLabel6.Text = "Ist eine Operator Mode Option in den Software oder Projekt Einstellungen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "vorhanden, verwendet Prog-Expre" & _
            "ss immer die restriktivere von beiden."
        Me.BxLabel6.TextStringID = CType(1915, Long)
        '
        'SoftwarePasswordTextbox
        '
        Me.SoftwarePasswordTextbox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SoftwarePasswordTextbox.Location = New System.Drawing.Point(277, 204)
        Me.SoftwarePasswordTextbox.Name = "SoftwarePasswordTextbox"
        Me.SoftwarePasswordTextbox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.SoftwarePasswordTextbox.Size = New System.Drawing.Size(119, 20)
        Me.SoftwarePasswordTextbox.TabIndex = 30
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(36, 303)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(501, 55)
        Me.Label2.SkipEvents = False
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Klicken Sie auf das Schloss Symbol in der Prog-Express Titelleiste um den Operato" & _
            "r Modus zu aktivieren."
        Me.Label2.TextStringID = CType(46, Long)
        '
        'BxLabel5
        '
        Me.BxLabel5.AutoSize = True
        Me.BxLabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel5.Location = New System.Drawing.Point(3, 11)
        Me.BxLabel5.Name = "BxLabel5"
        Me.BxLabel5.Size = New System.Drawing.Size(69, 13)
        Me.BxLabel5.SkipEvents = False
        Me.BxLabel5.TabIndex = 29
        Me.BxLabel5.Text = "Einstellung"
        Me.BxLabel5.TextStringID = CType(1917, Long)
        '
        'P_Lock
        '
        Me.P_Lock.Image = My.Resources.Resources.lock_32x32_32
        Me.P_Lock.Location = New System.Drawing.Point(6, 303)
        Me.P_Lock.Name = "P_Lock"
        Me.P_Lock.Size = New System.Drawing.Size(24, 31)
        Me.P_Lock.TabIndex = 5
        Me.P_Lock.TabStop = False
        '
        'SoftwareSecureOpModeByPasswordCheckbox
        '
        Me.SoftwareSecureOpModeByPasswordCheckbox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SoftwareSecureOpModeByPasswordCheckbox.AutoSize = True
        Me.SoftwareSecureOpModeByPasswordCheckbox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SoftwareSecureOpModeByPasswordCheckbox.Location = New System.Drawing.Point(277, 150)
        Me.SoftwareSecureOpModeByPasswordCheckbox.Name = "SoftwareSecureOpModeByPasswordCheckbox"
        Me.SoftwareSecureOpModeByPasswordCheckbox.Size = New System.Drawing.Size(15, 14)
        Me.SoftwareSecureOpModeByPasswordCheckbox.TabIndex = 28
        Me.SoftwareSecureOpModeByPasswordCheckbox.UseVisualStyleBackColor = True
        '
        'SoftwareLockModeSelectionCheckbox
        '
        Me.SoftwareLockModeSelectionCheckbox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SoftwareLockModeSelectionCheckbox.AutoSize = True
        Me.SoftwareLockModeSelectionCheckbox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SoftwareLockModeSelectionCheckbox.Location = New System.Drawing.Point(277, 95)
        Me.SoftwareLockModeSelectionCheckbox.Name = "SoftwareLockModeSelectionCheckbox"
        Me.SoftwareLockModeSelectionCheckbox.Size = New System.Drawing.Size(15, 14)
        Me.SoftwareLockModeSelectionCheckbox.TabIndex = 27
        Me.SoftwareLockModeSelectionCheckbox.UseVisualStyleBackColor = True
        '
        'ProjectPasswordTextbox
        '
        Me.ProjectPasswordTextbox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProjectPasswordTextbox.Location = New System.Drawing.Point(412, 204)
        Me.ProjectPasswordTextbox.Name = "ProjectPasswordTextbox"
        Me.ProjectPasswordTextbox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.ProjectPasswordTextbox.Size = New System.Drawing.Size(119, 20)
        Me.ProjectPasswordTextbox.TabIndex = 22
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(3, 207)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(260, 45)
        Me.Label1.SkipEvents = False
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Passwort"
        Me.Label1.TextStringID = CType(155, Long)
        '
        'BxLabel4
        '
        Me.BxLabel4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel4.AutoSize = True
        Me.BxLabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel4.Location = New System.Drawing.Point(409, 11)
        Me.BxLabel4.Name = "BxLabel4"
        Me.BxLabel4.Size = New System.Drawing.Size(47, 13)
        Me.BxLabel4.SkipEvents = False
        Me.BxLabel4.TabIndex = 26
        Me.BxLabel4.Text = "Projekt"
        Me.BxLabel4.TextStringID = CType(165, Long)
        '
        'BxLabel3
        '
        Me.BxLabel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel3.AutoSize = True
        Me.BxLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel3.Location = New System.Drawing.Point(274, 11)
        Me.BxLabel3.Name = "BxLabel3"
        Me.BxLabel3.Size = New System.Drawing.Size(57, 13)
        Me.BxLabel3.SkipEvents = False
        Me.BxLabel3.TabIndex = 25
        Me.BxLabel3.Text = "Software"
        Me.BxLabel3.TextStringID = CType(1916, Long)
        '
        'BxLabel2
        '
        Me.BxLabel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel2.Location = New System.Drawing.Point(3, 150)
        Me.BxLabel2.Name = "BxLabel2"
        Me.BxLabel2.Size = New System.Drawing.Size(260, 45)
        Me.BxLabel2.SkipEvents = False
        Me.BxLabel2.TabIndex = 24
        Me.BxLabel2.Text = "Den Optionsdialog und den Operator Modus mit einem Passwort schützen"
        Me.BxLabel2.TextStringID = CType(123, Long)
        '
        'BxLabel1
        '
        Me.BxLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel1.Location = New System.Drawing.Point(3, 95)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(260, 45)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 23
        Me.BxLabel1.Text = "Die Modusauswahl auch deaktivieren"
        Me.BxLabel1.TextStringID = CType(124, Long)
        '
        'ProjectLockModeSelectionCheckbox
        '
        Me.ProjectLockModeSelectionCheckbox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProjectLockModeSelectionCheckbox.AutoSize = True
        Me.ProjectLockModeSelectionCheckbox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ProjectLockModeSelectionCheckbox.Location = New System.Drawing.Point(412, 95)
        Me.ProjectLockModeSelectionCheckbox.Name = "ProjectLockModeSelectionCheckbox"
        Me.ProjectLockModeSelectionCheckbox.Size = New System.Drawing.Size(15, 14)
        Me.ProjectLockModeSelectionCheckbox.TabIndex = 20
        Me.ProjectLockModeSelectionCheckbox.UseVisualStyleBackColor = True
        '
        'ProjectSecureOpModeByPasswordCheckbox
        '
        Me.ProjectSecureOpModeByPasswordCheckbox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProjectSecureOpModeByPasswordCheckbox.AutoSize = True
        Me.ProjectSecureOpModeByPasswordCheckbox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ProjectSecureOpModeByPasswordCheckbox.Location = New System.Drawing.Point(412, 150)
        Me.ProjectSecureOpModeByPasswordCheckbox.Name = "ProjectSecureOpModeByPasswordCheckbox"
        Me.ProjectSecureOpModeByPasswordCheckbox.Size = New System.Drawing.Size(15, 14)
        Me.ProjectSecureOpModeByPasswordCheckbox.TabIndex = 21
        Me.ProjectSecureOpModeByPasswordCheckbox.UseVisualStyleBackColor = True
        '
        'FileAssociationsPage
        '
        Me.FileAssociationsPage.AutoScroll = True
        Me.FileAssociationsPage.BackColor = System.Drawing.SystemColors.Window
        Me.FileAssociationsPage.Controls.Add(Me.UC_FileAssociation)
        Me.FileAssociationsPage.Location = New System.Drawing.Point(4, 25)
        Me.FileAssociationsPage.Name = "FileAssociationsPage"
        Me.FileAssociationsPage.Padding = New System.Windows.Forms.Padding(5)
        Me.FileAssociationsPage.Size = New System.Drawing.Size(552, 558)
        Me.FileAssociationsPage.TabIndex = 2
        Me.FileAssociationsPage.Text = "File Associations"
        '
        'UC_FileAssociation
        '
        Me.UC_FileAssociation.ApplicationName = "Microsoft® Visual Studio® 2008"
        Me.UC_FileAssociation.ApplicationPath = "C:\Programme\Microsoft Visual Studio 9.0\Common7\IDE\devenv.exe"
        Me.UC_FileAssociation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UC_FileAssociation.Location = New System.Drawing.Point(5, 5)
        Me.UC_FileAssociation.Name = "UC_FileAssociation"
        Me.UC_FileAssociation.Size = New System.Drawing.Size(542, 548)
        Me.UC_FileAssociation.TabIndex = 0
        '
        'LanguagePage
        '
        Me.LanguagePage.AutoScroll = True
        Me.LanguagePage.BackColor = System.Drawing.SystemColors.Window
        Me.LanguagePage.Location = New System.Drawing.Point(4, 25)
        Me.LanguagePage.Name = "LanguagePage"
        Me.LanguagePage.Padding = New System.Windows.Forms.Padding(5)
        Me.LanguagePage.Size = New System.Drawing.Size(552, 558)
        Me.LanguagePage.TabIndex = 0
        Me.LanguagePage.Text = "Language"
        '
        'ModulesPage
        '
        Me.ModulesPage.AutoScroll = True
        Me.ModulesPage.BackColor = System.Drawing.SystemColors.Window
        Me.ModulesPage.Controls.Add(Me.BxGroupBox3)
        Me.ModulesPage.Controls.Add(Me.ListView1)
        Me.ModulesPage.Location = New System.Drawing.Point(4, 25)
        Me.ModulesPage.Name = "ModulesPage"
        Me.ModulesPage.Padding = New System.Windows.Forms.Padding(5)
        Me.ModulesPage.Size = New System.Drawing.Size(552, 558)
        Me.ModulesPage.TabIndex = 3
        Me.ModulesPage.Text = "Modules"
        '
        'BxGroupBox3
        '
        Me.BxGroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxGroupBox3.BorderLineColor1 = System.Drawing.Color.Gray
        Me.BxGroupBox3.BorderLineColor2 = System.Drawing.Color.White
        Me.BxGroupBox3.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Round
        Me.BxGroupBox3.Controls.Add(Me.ActivateButton)
        Me.BxGroupBox3.Controls.Add(Me.RefreshLicenseListButton)
        Me.BxGroupBox3.Controls.Add(Me.RemoveLicenseButton)
        Me.BxGroupBox3.Controls.Add(Me.AddModuleButton)
        Me.BxGroupBox3.Location = New System.Drawing.Point(2, 2)
        Me.BxGroupBox3.Name = "BxGroupBox3"
        Me.BxGroupBox3.Size = New System.Drawing.Size(470, 58)
        Me.BxGroupBox3.TabIndex = 49
        Me.BxGroupBox3.TabStop = False
        Me.BxGroupBox3.Text = "Aktiv"
        Me.BxGroupBox3.TextStringID = CType(1738, Long)
        Me.BxGroupBox3.TextWithColon = False
        '
        'ActivateButton
        '
        Me.ActivateButton.BackColor = System.Drawing.Color.Transparent
        Me.ActivateButton.DialogResult = System.Windows.Forms.DialogResult.None
        Me.ActivateButton.FakeEnabled = False
        Me.ActivateButton.Image = Nothing
        Me.ActivateButton.Location = New System.Drawing.Point(348, 31)
        Me.ActivateButton.Name = "ActivateButton"
        Me.ActivateButton.RaiseClickedOnButtonClicked = False
        Me.ActivateButton.Renderer = Bridalio.Windows.Forms.BxRenderer.Vista
        Me.ActivateButton.Size = New System.Drawing.Size(107, 20)
        Me.ActivateButton.TabIndex = 54
        Me.ActivateButton.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.ActivateButton.TextStringID = CType(1024, Long)
        Me.ActivateButton.TextWithColon = False
        Me.ActivateButton.Title = Nothing
        Me.ActivateButton.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'RefreshLicenseListButton
        '
        Me.RefreshLicenseListButton.BackColor = System.Drawing.Color.Transparent
        Me.RefreshLicenseListButton.DialogResult = System.Windows.Forms.DialogResult.None
        Me.RefreshLicenseListButton.FakeEnabled = False
        Me.RefreshLicenseListButton.Image = Nothing
        Me.RefreshLicenseListButton.Location = New System.Drawing.Point(235, 31)
        Me.RefreshLicenseListButton.Name = "RefreshLicenseListButton"
        Me.RefreshLicenseListButton.RaiseClickedOnButtonClicked = False
        Me.RefreshLicenseListButton.Renderer = Bridalio.Windows.Forms.BxRenderer.Vista
        Me.RefreshLicenseListButton.Size = New System.Drawing.Size(107, 20)
        Me.RefreshLicenseListButton.TabIndex = 53
        Me.RefreshLicenseListButton.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.RefreshLicenseListButton.TextStringID = CType(170, Long)
        Me.RefreshLicenseListButton.TextWithColon = False
        Me.RefreshLicenseListButton.Title = Nothing
        Me.RefreshLicenseListButton.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'RemoveLicenseButton
        '
        Me.RemoveLicenseButton.BackColor = System.Drawing.Color.Transparent
        Me.RemoveLicenseButton.DialogResult = System.Windows.Forms.DialogResult.None
        Me.RemoveLicenseButton.FakeEnabled = False
        Me.RemoveLicenseButton.Image = Nothing
        Me.RemoveLicenseButton.Location = New System.Drawing.Point(122, 31)
        Me.RemoveLicenseButton.Name = "RemoveLicenseButton"
        Me.RemoveLicenseButton.RaiseClickedOnButtonClicked = False
        Me.RemoveLicenseButton.Renderer = Bridalio.Windows.Forms.BxRenderer.Vista
        Me.RemoveLicenseButton.Size = New System.Drawing.Size(107, 20)
        Me.RemoveLicenseButton.TabIndex = 52
        Me.RemoveLicenseButton.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.RemoveLicenseButton.TextStringID = CType(1399, Long)
        Me.RemoveLicenseButton.TextWithColon = False
        Me.RemoveLicenseButton.Title = Nothing
        Me.RemoveLicenseButton.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'AddModuleButton
        '
        Me.AddModuleButton.BackColor = System.Drawing.Color.Transparent
        Me.AddModuleButton.DialogResult = System.Windows.Forms.DialogResult.None
        Me.AddModuleButton.FakeEnabled = False
        Me.AddModuleButton.Image = Nothing
        Me.AddModuleButton.Location = New System.Drawing.Point(9, 31)
        Me.AddModuleButton.Name = "AddModuleButton"
        Me.AddModuleButton.RaiseClickedOnButtonClicked = False
        Me.AddModuleButton.Renderer = Bridalio.Windows.Forms.BxRenderer.Vista
        Me.AddModuleButton.Size = New System.Drawing.Size(107, 20)
        Me.AddModuleButton.TabIndex = 51
        Me.AddModuleButton.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.AddModuleButton.TextStringID = CType(1036, Long)
        Me.AddModuleButton.TextWithColon = False
        Me.AddModuleButton.Title = Nothing
        Me.AddModuleButton.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.LicNameColumn, Me.LicUserColumn, Me.LicCompanyColumn, Me.LicActivationState})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(11, 62)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(458, 491)
        Me.ListView1.TabIndex = 50
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'LicNameColumn
        '
        Me.LicNameColumn.Text = "Lizenz"
        Me.LicNameColumn.Width = 150
        '
        'LicUserColumn
        '
        Me.LicUserColumn.Text = "Lizenznehmer"
        Me.LicUserColumn.Width = 100
        '
        'LicCompanyColumn
        '
        Me.LicCompanyColumn.Text = "Firma"
        Me.LicCompanyColumn.Width = 120
        '
        'LicActivationState
        '
        Me.LicActivationState.Text = "Aktiviert"
        '
        'SettingsGUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TabControl1)
        Me.DoubleBuffered = True
        Me.Name = "SettingsGUI"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.Size = New System.Drawing.Size(570, 597)
        Me.TabControl1.ResumeLayout(False)
        Me.GeneralPage.ResumeLayout(False)
        Me.grpSound.ResumeLayout(False)
        Me.grpMessages.ResumeLayout(False)
        Me.grpAutoInternetUpdates.ResumeLayout(False)
        Me.grpWorkDirectory.ResumeLayout(False)
        Me.grpWorkDirectory.PerformLayout()
        Me.grpProgExpressExit.ResumeLayout(False)
        Me.grpStartOptions.ResumeLayout(False)
        Me.grpStartOptions.PerformLayout()
        Me.ProjectsPage.ResumeLayout(False)
        Me.grpAutoRecognition.ResumeLayout(False)
        Me.grpAutoRecognition.PerformLayout()
        Me.grpSecurityFeatures.ResumeLayout(False)
        Me.grpMultiPassVerification.ResumeLayout(False)
        Me.grpDataHandling.ResumeLayout(False)
        Me.grpDataHandling.PerformLayout()
        Me.SecurityTabPage.ResumeLayout(False)
        Me.grpOperatorMode.ResumeLayout(False)
        Me.OperatorModePanel.ResumeLayout(False)
        Me.OperatorModePanel.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P_Lock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FileAssociationsPage.ResumeLayout(False)
        Me.ModulesPage.ResumeLayout(False)
        Me.BxGroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
