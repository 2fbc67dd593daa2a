Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EnvironmentOptions
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.BxGroupBox1 = New Bridalio.Windows.Forms.BxGroupBox
        Me.BxLabel2 = New Bridalio.Windows.Forms.BxLabel
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel
        Me.RecentProjectCount = New System.Windows.Forms.NumericUpDown
        Me.RecentFileCount = New System.Windows.Forms.NumericUpDown
        Me.RestoreFileAssocButton = New Bridalio.Windows.Forms.BxButton
        Me.ShowStatusbarCheckBox = New Bridalio.Windows.Forms.BxCheckBox
        Me.LogFolderPath = New Bridalio.Windows.Forms.BxFileChooser
        Me.LogPathLabel = New Bridalio.Windows.Forms.BxLabel
        Me.BxGroupBox2 = New Bridalio.Windows.Forms.BxGroupBox
        Me.OpenLoggingFolderBtn = New Bridalio.Windows.Forms.BxButton
        Me.IncludeDebugMessagesCheckbox = New Bridalio.Windows.Forms.BxCheckBox
        Me.LoggingEnabledCheckbox = New Bridalio.Windows.Forms.BxCheckBox
        Me.BxContextMenu1 = New Bridalio.Windows.Forms.BxContextMenu(Me.components)
        Me.CheckForUpdatesOnStartupCheckbox = New Bridalio.Windows.Forms.BxCheckBox
        Me.BxGroupBox1.SuspendLayout()
        CType(Me.RecentProjectCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RecentFileCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BxGroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'BxGroupBox1
        '
        Me.BxGroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxGroupBox1.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BxGroupBox1.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BxGroupBox1.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Recessed
        Me.BxGroupBox1.Controls.Add(Me.BxLabel2)
        Me.BxGroupBox1.Controls.Add(Me.BxLabel1)
        Me.BxGroupBox1.Controls.Add(Me.RecentProjectCount)
        Me.BxGroupBox1.Controls.Add(Me.RecentFileCount)
        Me.BxGroupBox1.Location = New System.Drawing.Point(0, 3)
        Me.BxGroupBox1.Name = "BxGroupBox1"
        Me.BxGroupBox1.Size = New System.Drawing.Size(448, 80)
        Me.BxGroupBox1.TabIndex = 0
        Me.BxGroupBox1.TabStop = False
        Me.BxGroupBox1.Text = "File associations"
        Me.BxGroupBox1.TextStringID = 810
        Me.BxGroupBox1.TextWithColon = False
        '
        'BxLabel2
        '
        Me.BxLabel2.AutoSize = True
        Me.BxLabel2.Location = New System.Drawing.Point(71, 50)
        Me.BxLabel2.Name = "BxLabel2"
        Me.BxLabel2.Size = New System.Drawing.Size(199, 13)
        Me.BxLabel2.SkipEvents = False
        Me.BxLabel2.TabIndex = 3
        Me.BxLabel2.Text = "recently opened project(s)"
        Me.BxLabel2.TextStringID = 1340
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Location = New System.Drawing.Point(71, 24)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(196, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 2
        Me.BxLabel1.Text = "recently opened files(s)"
        Me.BxLabel1.TextStringID = 1339
        '
        'RecentProjectCount
        '
        Me.RecentProjectCount.Location = New System.Drawing.Point(9, 48)
        Me.RecentProjectCount.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.RecentProjectCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.RecentProjectCount.Name = "RecentProjectCount"
        Me.RecentProjectCount.Size = New System.Drawing.Size(59, 20)
        Me.RecentProjectCount.TabIndex = 1
        Me.RecentProjectCount.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'RecentFileCount
        '
        Me.RecentFileCount.Location = New System.Drawing.Point(9, 22)
        Me.RecentFileCount.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.RecentFileCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.RecentFileCount.Name = "RecentFileCount"
        Me.RecentFileCount.Size = New System.Drawing.Size(59, 20)
        Me.RecentFileCount.TabIndex = 0
        Me.RecentFileCount.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'RestoreFileAssocButton
        '
        Me.RestoreFileAssocButton.Location = New System.Drawing.Point(6, 231)
        Me.RestoreFileAssocButton.Name = "RestoreFileAssocButton"
        Me.RestoreFileAssocButton.Size = New System.Drawing.Size(272, 21)
        Me.RestoreFileAssocButton.TabIndex = 15
        Me.RestoreFileAssocButton.Text = "&Restore file associations"
        Me.RestoreFileAssocButton.TextStringID = 1300
        Me.RestoreFileAssocButton.TextWithColon = False
        Me.RestoreFileAssocButton.UseVisualStyleBackColor = True
        '
        'ShowStatusbarCheckBox
        '
        Me.ShowStatusbarCheckBox.AutoSize = True
        Me.ShowStatusbarCheckBox.Location = New System.Drawing.Point(9, 258)
        Me.ShowStatusbarCheckBox.Name = "ShowStatusbarCheckBox"
        Me.ShowStatusbarCheckBox.Size = New System.Drawing.Size(126, 17)
        Me.ShowStatusbarCheckBox.TabIndex = 16
        Me.ShowStatusbarCheckBox.Text = "Show Statusbar"
        Me.ShowStatusbarCheckBox.TextStringID = 1341
        Me.ShowStatusbarCheckBox.UseVisualStyleBackColor = True
        '
        'LogFolderPath
        '
        Me.LogFolderPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LogFolderPath.Enabled = False
        Me.LogFolderPath.InitialDirectory = Nothing
        Me.LogFolderPath.Location = New System.Drawing.Point(6, 78)
        Me.LogFolderPath.Name = "LogFolderPath"
        Me.LogFolderPath.SelectedPath = ""
        Me.LogFolderPath.Size = New System.Drawing.Size(424, 21)
        Me.LogFolderPath.Style = Bridalio.Windows.Forms.BxFileChooserStyle.ChooseFolder
        Me.LogFolderPath.TabIndex = 21
        '
        'LogPathLabel
        '
        Me.LogPathLabel.AutoSize = True
        Me.LogPathLabel.Enabled = False
        Me.LogPathLabel.Location = New System.Drawing.Point(6, 62)
        Me.LogPathLabel.Name = "LogPathLabel"
        Me.LogPathLabel.Size = New System.Drawing.Size(242, 13)
        Me.LogPathLabel.SkipEvents = False
        Me.LogPathLabel.TabIndex = 22
        Me.LogPathLabel.Text = "Log file path"
        Me.LogPathLabel.TextStringID = 1881
        Me.LogPathLabel.TextWithColon = True
        '
        'BxGroupBox2
        '
        Me.BxGroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxGroupBox2.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BxGroupBox2.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BxGroupBox2.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Recessed
        Me.BxGroupBox2.Controls.Add(Me.OpenLoggingFolderBtn)
        Me.BxGroupBox2.Controls.Add(Me.IncludeDebugMessagesCheckbox)
        Me.BxGroupBox2.Controls.Add(Me.LoggingEnabledCheckbox)
        Me.BxGroupBox2.Controls.Add(Me.LogPathLabel)
        Me.BxGroupBox2.Controls.Add(Me.LogFolderPath)
        Me.BxGroupBox2.Location = New System.Drawing.Point(0, 89)
        Me.BxGroupBox2.Name = "BxGroupBox2"
        Me.BxGroupBox2.Size = New System.Drawing.Size(448, 136)
        Me.BxGroupBox2.TabIndex = 23
        Me.BxGroupBox2.TabStop = False
        Me.BxGroupBox2.Text = "Logging"
        Me.BxGroupBox2.TextStringID = 1882
        Me.BxGroupBox2.TextWithColon = False
        '
        'OpenLoggingFolderBtn
        '
        Me.OpenLoggingFolderBtn.Enabled = False
        Me.OpenLoggingFolderBtn.Location = New System.Drawing.Point(6, 105)
        Me.OpenLoggingFolderBtn.Name = "OpenLoggingFolderBtn"
        Me.OpenLoggingFolderBtn.Size = New System.Drawing.Size(272, 21)
        Me.OpenLoggingFolderBtn.TabIndex = 25
        Me.OpenLoggingFolderBtn.Text = "Browse log file output folder..."
        Me.OpenLoggingFolderBtn.TextStringID = 1317
        Me.OpenLoggingFolderBtn.TextWithColon = False
        Me.OpenLoggingFolderBtn.UseVisualStyleBackColor = True
        '
        'IncludeDebugMessagesCheckbox
        '
        Me.IncludeDebugMessagesCheckbox.AutoSize = True
        Me.IncludeDebugMessagesCheckbox.Enabled = False
        Me.IncludeDebugMessagesCheckbox.Location = New System.Drawing.Point(9, 42)
        Me.IncludeDebugMessagesCheckbox.Name = "IncludeDebugMessagesCheckbox"
        Me.IncludeDebugMessagesCheckbox.Size = New System.Drawing.Size(204, 17)
        Me.IncludeDebugMessagesCheckbox.TabIndex = 24
        Me.IncludeDebugMessagesCheckbox.Text = "Include debug messages in log file"
        Me.IncludeDebugMessagesCheckbox.TextStringID = 1883
        Me.IncludeDebugMessagesCheckbox.UseVisualStyleBackColor = True
        '
        'LoggingEnabledCheckbox
        '
        Me.LoggingEnabledCheckbox.AutoSize = True
        Me.LoggingEnabledCheckbox.Location = New System.Drawing.Point(9, 19)
        Me.LoggingEnabledCheckbox.Name = "LoggingEnabledCheckbox"
        Me.LoggingEnabledCheckbox.Size = New System.Drawing.Size(50, 17)
        Me.LoggingEnabledCheckbox.TabIndex = 23
        Me.LoggingEnabledCheckbox.Text = "Enable"
        Me.LoggingEnabledCheckbox.TextStringID = 592
        Me.LoggingEnabledCheckbox.UseVisualStyleBackColor = True
        '
        'BxContextMenu1
        '
        Me.BxContextMenu1.Name = "BxContextMenu1"
        Me.BxContextMenu1.Size = New System.Drawing.Size(61, 4)
        '
        'CheckForUpdatesOnStartupCheckbox
        '
        Me.CheckForUpdatesOnStartupCheckbox.AutoSize = True
        Me.CheckForUpdatesOnStartupCheckbox.Location = New System.Drawing.Point(9, 281)
        Me.CheckForUpdatesOnStartupCheckbox.Name = "CheckForUpdatesOnStartupCheckbox"
        Me.CheckForUpdatesOnStartupCheckbox.Size = New System.Drawing.Size(426, 17)
        Me.CheckForUpdatesOnStartupCheckbox.TabIndex = 24
        Me.CheckForUpdatesOnStartupCheckbox.Text = "Search for Updates on Startup (connects to the internet, disable if you have a fi" & _
            "rewall)"
        Me.CheckForUpdatesOnStartupCheckbox.TextStringID = 1217
        Me.CheckForUpdatesOnStartupCheckbox.UseVisualStyleBackColor = True
        '
        'EnvironmentOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CheckForUpdatesOnStartupCheckbox)
        Me.Controls.Add(Me.BxGroupBox1)
        Me.Controls.Add(Me.BxGroupBox2)
        Me.Controls.Add(Me.RestoreFileAssocButton)
        Me.Controls.Add(Me.ShowStatusbarCheckBox)
        Me.Name = "EnvironmentOptions"
        Me.Size = New System.Drawing.Size(448, 326)
        Me.BxGroupBox1.ResumeLayout(False)
        Me.BxGroupBox1.PerformLayout()
        CType(Me.RecentProjectCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RecentFileCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BxGroupBox2.ResumeLayout(False)
        Me.BxGroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BxGroupBox1 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents RecentProjectCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents RecentFileCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents BxLabel2 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents RestoreFileAssocButton As Bridalio.Windows.Forms.BxButton
    Friend WithEvents ShowStatusbarCheckBox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents LogFolderPath As Bridalio.Windows.Forms.BxFileChooser
    Friend WithEvents LogPathLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxGroupBox2 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents LoggingEnabledCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxContextMenu1 As Bridalio.Windows.Forms.BxContextMenu
    Friend WithEvents IncludeDebugMessagesCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents OpenLoggingFolderBtn As Bridalio.Windows.Forms.BxButton
    Friend WithEvents CheckForUpdatesOnStartupCheckbox As Bridalio.Windows.Forms.BxCheckBox

End Class
End Namespace
