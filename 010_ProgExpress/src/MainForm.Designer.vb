Imports Bridalio.Shared
Imports Bridalio.Windows.Forms

Partial Public Class MainForm
    Inherits BxCustomForm

    ''' <summary>
    ''' Carries out the remote commands of the command line, of a second start and of the remote
    ''' file. Created in New before anything else, because the process controls report their
    ''' finished jobs to it.
    ''' </summary>
    Friend RemoteControl As BxRemoteControl

    ''' <summary>
    ''' The product this session runs as. UpdateProductKind sets it from the licences and the
    ''' connected programmers; the hex editor is built with it.
    ''' </summary>
    Public Property BxSoftwareProduct As BxTypes.BxSoftwareProduct
        Get
            Return _mBxSoftwareProduct
        End Get
        Set(value As BxTypes.BxSoftwareProduct)
            _mBxSoftwareProduct = value
        End Set
    End Property

    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.hctlMainDisplay = New Bridalio.Windows.Forms.BxHeaderControl()
        Me.LoadFile = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TopToolbar = New Bridalio.Windows.Forms.BxWindowsFormsToolbar()
        Me.BxToolStripLabel1 = New Bridalio.Windows.Forms.BxToolStripLabel()
        Me.btnOpenProject = New System.Windows.Forms.ToolStripSplitButton()
        Me.btnSaveProject = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnOperatorLock = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.FirmwareUpdateButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.BxToolStripButton2 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.BtnUpdateDatabase = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.BxToolStripLabel2 = New Bridalio.Windows.Forms.BxToolStripLabel()
        Me.BxToolStripButton3 = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.AboutProgExpressButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.Label = New System.Windows.Forms.ToolStripLabel()
        Me.LeftToolbar = New Bridalio.Windows.Forms.BxWindowsFormsToolbar()
        Me.StartButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ProgramModeButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyChipModeButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReadChipModeButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ProductionModeButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.EditModeButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.SettingsModeButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.BackgroundPanelLoader = New System.ComponentModel.BackgroundWorker()
        Me.SplitContainer1 = New Bridalio.Windows.Forms.BxSplitContainer2()
        Me.LoadFile.SuspendLayout()
        Me.TopToolbar.SuspendLayout()
        Me.LeftToolbar.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'hctlMainDisplay
        '
        Me.hctlMainDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.hctlMainDisplay.Location = New System.Drawing.Point(0, 0)
        Me.hctlMainDisplay.Name = "hctlMainDisplay"
        Me.hctlMainDisplay.Size = New System.Drawing.Size(660, 560)
        Me.hctlMainDisplay.TabIndex = 0
        '
        'LoadFile
        '
        Me.LoadFile.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2})
        Me.LoadFile.Name = "LoadFile"
        Me.LoadFile.Size = New System.Drawing.Size(181, 48)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(180, 22)
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(180, 22)
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.Filter = "*.pep|*.pep"
        '
        'SaveFileDialog
        '
        Me.SaveFileDialog.Filter = "*.pep|*.pep"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'TopToolbar
        '
        Me.TopToolbar.AutoSize = False
        Me.TopToolbar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TopToolbar.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.TopToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BxToolStripLabel1, Me.btnOpenProject, Me.btnSaveProject, Me.ToolStripSeparator1, Me.btnOperatorLock, Me.FirmwareUpdateButton, Me.BxToolStripButton2, Me.BtnUpdateDatabase, Me.BxToolStripLabel2, Me.AboutProgExpressButton, Me.BxToolStripButton3, Me.Label})
        Me.TopToolbar.Location = New System.Drawing.Point(0, 0)
        Me.TopToolbar.Name = "TopToolbar"
        Me.TopToolbar.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.TopToolbar.Size = New System.Drawing.Size(1004, 48)
        Me.TopToolbar.TabIndex = 2
        '
        'BxToolStripLabel1
        '
        Me.BxToolStripLabel1.AutoSize = False
        Me.BxToolStripLabel1.Name = "BxToolStripLabel1"
        Me.BxToolStripLabel1.Size = New System.Drawing.Size(180, 45)
        '
        'btnOpenProject
        '
        Me.btnOpenProject.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.btnOpenProject.Image = My.Resources.Resources.Open_32x32
        Me.btnOpenProject.Name = "btnOpenProject"
        Me.btnOpenProject.Size = New System.Drawing.Size(48, 45)
        Me.btnOpenProject.Text = "Open"
        Me.btnOpenProject.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnSaveProject
        '
        Me.btnSaveProject.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.btnSaveProject.Image = My.Resources.Resources.floppy_disk_24x24_32
        Me.btnSaveProject.Name = "btnSaveProject"
        Me.btnSaveProject.Size = New System.Drawing.Size(36, 45)
        Me.btnSaveProject.Text = "Save"
        Me.btnSaveProject.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 48)
        '
        'btnOperatorLock
        '
        Me.btnOperatorLock.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.btnOperatorLock.Image = My.Resources.Resources.lock_open_32x32_32
        Me.btnOperatorLock.Name = "btnOperatorLock"
        Me.btnOperatorLock.Size = New System.Drawing.Size(36, 45)
        Me.btnOperatorLock.Text = "Lock"
        Me.btnOperatorLock.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'FirmwareUpdateButton
        '
        Me.FirmwareUpdateButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.FirmwareUpdateButton.Image = My.Resources.Resources.flash_yellow_24x24_32
        Me.FirmwareUpdateButton.Name = "FirmwareUpdateButton"
        Me.FirmwareUpdateButton.Size = New System.Drawing.Size(60, 45)
        Me.FirmwareUpdateButton.Text = "Firmware"
        Me.FirmwareUpdateButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'BxToolStripButton2
        '
        Me.BxToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.BxToolStripButton2.Image = My.Resources.Resources.pci_card_preferences_24x24_32
        Me.BxToolStripButton2.Name = "BxToolStripButton2"
        Me.BxToolStripButton2.Size = New System.Drawing.Size(36, 45)
        Me.BxToolStripButton2.Text = "Test"
        Me.BxToolStripButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'BtnUpdateDatabase
        '
        Me.BtnUpdateDatabase.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.BtnUpdateDatabase.Image = My.Resources.Resources.data_up_32x32_32
        Me.BtnUpdateDatabase.Name = "BtnUpdateDatabase"
        Me.BtnUpdateDatabase.Size = New System.Drawing.Size(60, 45)
        Me.BtnUpdateDatabase.Text = "Database"
        Me.BtnUpdateDatabase.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'BxToolStripLabel2
        '
        Me.BxToolStripLabel2.Name = "BxToolStripLabel2"
        Me.BxToolStripLabel2.Size = New System.Drawing.Size(0, 45)
        '
        'AboutProgExpressButton
        '
        Me.AboutProgExpressButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.AboutProgExpressButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.AboutProgExpressButton.Image = My.Resources.Resources.about_24x24_32
        Me.AboutProgExpressButton.Name = "AboutProgExpressButton"
        Me.AboutProgExpressButton.Size = New System.Drawing.Size(44, 45)
        Me.AboutProgExpressButton.Text = "About"
        Me.AboutProgExpressButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'BxToolStripButton3
        '
        Me.BxToolStripButton3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.BxToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.BxToolStripButton3.Image = My.Resources.Resources.help2_24x24_32
        Me.BxToolStripButton3.Name = "BxToolStripButton3"
        Me.BxToolStripButton3.Size = New System.Drawing.Size(36, 45)
        Me.BxToolStripButton3.Text = "Help"
        Me.BxToolStripButton3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Label
        '
        Me.Label.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Label.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(0, 45)
        Me.Label.Visible = False
        '
        'LeftToolbar
        '
        Me.LeftToolbar.AutoSize = False
        Me.LeftToolbar.Dock = System.Windows.Forms.DockStyle.Left
        Me.LeftToolbar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.LeftToolbar.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.LeftToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartButton, Me.ToolStripSeparator2, Me.ProgramModeButton, Me.ToolStripSeparator3, Me.CopyChipModeButton, Me.ToolStripSeparator4, Me.ReadChipModeButton, Me.ToolStripSeparator5, Me.ProductionModeButton, Me.ToolStripSeparator6, Me.EditModeButton, Me.ToolStripSeparator7, Me.SettingsModeButton})
        Me.LeftToolbar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.LeftToolbar.Location = New System.Drawing.Point(0, 48)
        Me.LeftToolbar.Name = "LeftToolbar"
        Me.LeftToolbar.Size = New System.Drawing.Size(80, 574)
        Me.LeftToolbar.TabIndex = 1
        '
        'StartButton
        '
        Me.StartButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.StartButton.Image = My.Resources.Resources.pe_signpost_mode
        Me.StartButton.Name = "StartButton"
        Me.StartButton.Size = New System.Drawing.Size(78, 56)
        Me.StartButton.Text = "Start"
        Me.StartButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(78, 6)
        '
        'ProgramModeButton
        '
        Me.ProgramModeButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ProgramModeButton.Image = My.Resources.Resources.pe_program_mode
        Me.ProgramModeButton.Name = "ProgramModeButton"
        Me.ProgramModeButton.Size = New System.Drawing.Size(78, 56)
        Me.ProgramModeButton.Text = "Program"
        Me.ProgramModeButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(78, 6)
        '
        'CopyChipModeButton
        '
        Me.CopyChipModeButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.CopyChipModeButton.Image = My.Resources.Resources.pe_copy_mode
        Me.CopyChipModeButton.Name = "CopyChipModeButton"
        Me.CopyChipModeButton.Size = New System.Drawing.Size(78, 56)
        Me.CopyChipModeButton.Text = "Copy"
        Me.CopyChipModeButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(78, 6)
        '
        'ReadChipModeButton
        '
        Me.ReadChipModeButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ReadChipModeButton.Image = My.Resources.Resources.pe_read_mode3
        Me.ReadChipModeButton.Name = "ReadChipModeButton"
        Me.ReadChipModeButton.Size = New System.Drawing.Size(78, 56)
        Me.ReadChipModeButton.Text = "Read"
        Me.ReadChipModeButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(78, 6)
        '
        'ProductionModeButton
        '
        Me.ProductionModeButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ProductionModeButton.Image = My.Resources.Resources.pe_production_mode3
        Me.ProductionModeButton.Name = "ProductionModeButton"
        Me.ProductionModeButton.Size = New System.Drawing.Size(78, 56)
        Me.ProductionModeButton.Text = "Production"
        Me.ProductionModeButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(78, 6)
        '
        'EditModeButton
        '
        Me.EditModeButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.EditModeButton.Image = My.Resources.Resources.pe_edit_mode
        Me.EditModeButton.Name = "EditModeButton"
        Me.EditModeButton.Size = New System.Drawing.Size(78, 56)
        Me.EditModeButton.Text = "Editor"
        Me.EditModeButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(78, 6)
        '
        'SettingsModeButton
        '
        Me.SettingsModeButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.SettingsModeButton.Image = My.Resources.Resources.pe_options_mode1
        Me.SettingsModeButton.Name = "SettingsModeButton"
        Me.SettingsModeButton.Size = New System.Drawing.Size(78, 56)
        Me.SettingsModeButton.Text = "Options"
        Me.SettingsModeButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(80, 48)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.hctlMainDisplay)
        Me.SplitContainer1.Panel1MinSize = 300
        Me.SplitContainer1.Size = New System.Drawing.Size(924, 574)
        Me.SplitContainer1.SplitterDistance = 660
        Me.SplitContainer1.TabIndex = 0
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1004, 622)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.LeftToolbar)
        Me.Controls.Add(Me.TopToolbar)
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Prog-Express"
        Me.LoadFile.ResumeLayout(False)
        Me.TopToolbar.ResumeLayout(False)
        Me.TopToolbar.PerformLayout()
        Me.LeftToolbar.ResumeLayout(False)
        Me.LeftToolbar.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
