Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxExternalToolsDialog
    Inherits Bridalio.Windows.Forms.BxForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxExternalToolsDialog))
        Me.OK_Button = New System.Windows.Forms.Button
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.TitleTextbox = New System.Windows.Forms.TextBox
        Me.TitleLabel = New Bridalio.Windows.Forms.BxLabel
        Me.CommandTextbox = New System.Windows.Forms.TextBox
        Me.BrowseForFileButton = New System.Windows.Forms.Button
        Me.CommandLabel = New Bridalio.Windows.Forms.BxLabel
        Me.ArgumentsTextbox = New System.Windows.Forms.TextBox
        Me.ArgumentLabel = New Bridalio.Windows.Forms.BxLabel
        Me.WorkingDirLabel = New Bridalio.Windows.Forms.BxLabel
        Me.WorkingDirectoryTextbox = New System.Windows.Forms.TextBox
        Me.UseOutputWindowCheckbox = New Bridalio.Windows.Forms.BxCheckBox
        Me.PromptForArgumentsCheckbox = New Bridalio.Windows.Forms.BxCheckBox
        Me.UseUnicodeCheckbox = New Bridalio.Windows.Forms.BxCheckBox
        Me.CloseOnExitCheckbox = New Bridalio.Windows.Forms.BxCheckBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ShortcutsWorkingDirButton = New System.Windows.Forms.Button
        Me.ShortcutsArgumentsButton = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.ExternalArgumentMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.InsertElementPathButton = New System.Windows.Forms.ToolStripMenuItem
        Me.ElementFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ItemFileNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ItemExtentionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.CurrentLineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CurrentColumnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CurrentTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.TargetPathToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TargetDirectoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TargetNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TargetExtentionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.SystemDirectoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SystemFileNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProjectDirectoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProjectFileNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WorkingDirMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripMenuItem
        Me.ApplyButton = New Bridalio.Windows.Forms.BxButton
        Me.MyCancelButton = New Bridalio.Windows.Forms.BxButton
        Me.MoveUpButton = New Bridalio.Windows.Forms.BxButton
        Me.AddButton = New Bridalio.Windows.Forms.BxButton
        Me.MoveDownButton = New Bridalio.Windows.Forms.BxButton
        Me.DeleteButton = New Bridalio.Windows.Forms.BxButton
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.ExternalArgumentMenu.SuspendLayout()
        Me.WorkingDirMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.Location = New System.Drawing.Point(82, 439)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(116, 36)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Übernehmen"
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Location = New System.Drawing.Point(9, 9)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(88, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 1
        Me.BxLabel1.Text = "Liste konfigurierter Externen:"
        Me.BxLabel1.TextStringID = 1412
        Me.BxLabel1.TextWithColon = True
        '
        'ListBox1
        '
        Me.ListBox1.DisplayMember = "ExtToolText"
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(12, 25)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(366, 225)
        Me.ListBox1.TabIndex = 2
        '
        'TitleTextbox
        '
        Me.TitleTextbox.Location = New System.Drawing.Point(143, 5)
        Me.TitleTextbox.Name = "TitleTextbox"
        Me.TitleTextbox.Size = New System.Drawing.Size(287, 20)
        Me.TitleTextbox.TabIndex = 7
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Location = New System.Drawing.Point(1, 8)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(33, 13)
        Me.TitleLabel.SkipEvents = False
        Me.TitleLabel.TabIndex = 8
        Me.TitleLabel.Text = "Titel:"
        Me.TitleLabel.TextStringID = 1415
        Me.TitleLabel.TextWithColon = True
        '
        'CommandTextbox
        '
        Me.CommandTextbox.Location = New System.Drawing.Point(143, 33)
        Me.CommandTextbox.Name = "CommandTextbox"
        Me.CommandTextbox.Size = New System.Drawing.Size(252, 20)
        Me.CommandTextbox.TabIndex = 9
        '
        'BrowseForFileButton
        '
        Me.BrowseForFileButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BrowseForFileButton.Location = New System.Drawing.Point(401, 31)
        Me.BrowseForFileButton.Name = "BrowseForFileButton"
        Me.BrowseForFileButton.Size = New System.Drawing.Size(29, 20)
        Me.BrowseForFileButton.TabIndex = 10
        Me.BrowseForFileButton.Text = "..."
        Me.BrowseForFileButton.UseVisualStyleBackColor = True
        '
        'CommandLabel
        '
        Me.CommandLabel.AutoSize = True
        Me.CommandLabel.Location = New System.Drawing.Point(1, 37)
        Me.CommandLabel.Name = "CommandLabel"
        Me.CommandLabel.Size = New System.Drawing.Size(43, 13)
        Me.CommandLabel.SkipEvents = False
        Me.CommandLabel.TabIndex = 11
        Me.CommandLabel.Text = "Befehl:"
        Me.CommandLabel.TextStringID = 1416
        Me.CommandLabel.TextWithColon = True
        '
        'ArgumentsTextbox
        '
        Me.ArgumentsTextbox.Location = New System.Drawing.Point(143, 62)
        Me.ArgumentsTextbox.Name = "ArgumentsTextbox"
        Me.ArgumentsTextbox.Size = New System.Drawing.Size(252, 20)
        Me.ArgumentsTextbox.TabIndex = 12
        '
        'ArgumentLabel
        '
        Me.ArgumentLabel.AutoSize = True
        Me.ArgumentLabel.Location = New System.Drawing.Point(1, 66)
        Me.ArgumentLabel.Name = "ArgumentLabel"
        Me.ArgumentLabel.Size = New System.Drawing.Size(64, 13)
        Me.ArgumentLabel.SkipEvents = False
        Me.ArgumentLabel.TabIndex = 14
        Me.ArgumentLabel.Text = "Argument:"
        Me.ArgumentLabel.TextStringID = 1417
        Me.ArgumentLabel.TextWithColon = True
        '
        'WorkingDirLabel
        '
        Me.WorkingDirLabel.AutoSize = True
        Me.WorkingDirLabel.Location = New System.Drawing.Point(1, 94)
        Me.WorkingDirLabel.Name = "WorkingDirLabel"
        Me.WorkingDirLabel.Size = New System.Drawing.Size(98, 13)
        Me.WorkingDirLabel.SkipEvents = False
        Me.WorkingDirLabel.TabIndex = 17
        Me.WorkingDirLabel.Text = "Working Directory:"
        Me.WorkingDirLabel.TextStringID = 1298
        Me.WorkingDirLabel.TextWithColon = True
        '
        'WorkingDirectoryTextbox
        '
        Me.WorkingDirectoryTextbox.Location = New System.Drawing.Point(143, 90)
        Me.WorkingDirectoryTextbox.Name = "WorkingDirectoryTextbox"
        Me.WorkingDirectoryTextbox.Size = New System.Drawing.Size(252, 20)
        Me.WorkingDirectoryTextbox.TabIndex = 15
        '
        'UseOutputWindowCheckbox
        '
        Me.UseOutputWindowCheckbox.AutoSize = True
        Me.UseOutputWindowCheckbox.Enabled = False
        Me.UseOutputWindowCheckbox.Location = New System.Drawing.Point(0, 3)
        Me.UseOutputWindowCheckbox.Name = "UseOutputWindowCheckbox"
        Me.UseOutputWindowCheckbox.Size = New System.Drawing.Size(215, 17)
        Me.UseOutputWindowCheckbox.TabIndex = 18
        Me.UseOutputWindowCheckbox.Text = ""
        Me.UseOutputWindowCheckbox.TextStringID = 1418
        Me.UseOutputWindowCheckbox.UseVisualStyleBackColor = True
        '
        'PromptForArgumentsCheckbox
        '
        Me.PromptForArgumentsCheckbox.AutoSize = True
        Me.PromptForArgumentsCheckbox.Enabled = False
        Me.PromptForArgumentsCheckbox.Location = New System.Drawing.Point(232, 3)
        Me.PromptForArgumentsCheckbox.Name = "PromptForArgumentsCheckbox"
        Me.PromptForArgumentsCheckbox.Size = New System.Drawing.Size(179, 17)
        Me.PromptForArgumentsCheckbox.TabIndex = 19
        Me.PromptForArgumentsCheckbox.Text = ""
        Me.PromptForArgumentsCheckbox.TextStringID = 1419
        Me.PromptForArgumentsCheckbox.UseVisualStyleBackColor = True
        '
        'UseUnicodeCheckbox
        '
        Me.UseUnicodeCheckbox.AutoSize = True
        Me.UseUnicodeCheckbox.Enabled = False
        Me.UseUnicodeCheckbox.Location = New System.Drawing.Point(0, 26)
        Me.UseUnicodeCheckbox.Name = "UseUnicodeCheckbox"
        Me.UseUnicodeCheckbox.Size = New System.Drawing.Size(180, 17)
        Me.UseUnicodeCheckbox.TabIndex = 20
        Me.UseUnicodeCheckbox.Text = ""
        Me.UseUnicodeCheckbox.TextStringID = 1420
        Me.UseUnicodeCheckbox.UseVisualStyleBackColor = True
        '
        'CloseOnExitCheckbox
        '
        Me.CloseOnExitCheckbox.AutoSize = True
        Me.CloseOnExitCheckbox.Enabled = False
        Me.CloseOnExitCheckbox.Location = New System.Drawing.Point(232, 26)
        Me.CloseOnExitCheckbox.Name = "CloseOnExitCheckbox"
        Me.CloseOnExitCheckbox.Size = New System.Drawing.Size(87, 17)
        Me.CloseOnExitCheckbox.TabIndex = 21
        Me.CloseOnExitCheckbox.Text = ""
        Me.CloseOnExitCheckbox.TextStringID = 1421
        Me.CloseOnExitCheckbox.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TitleLabel)
        Me.Panel1.Controls.Add(Me.TitleTextbox)
        Me.Panel1.Controls.Add(Me.CommandTextbox)
        Me.Panel1.Controls.Add(Me.BrowseForFileButton)
        Me.Panel1.Controls.Add(Me.CommandLabel)
        Me.Panel1.Controls.Add(Me.WorkingDirLabel)
        Me.Panel1.Controls.Add(Me.ArgumentsTextbox)
        Me.Panel1.Controls.Add(Me.ShortcutsWorkingDirButton)
        Me.Panel1.Controls.Add(Me.ShortcutsArgumentsButton)
        Me.Panel1.Controls.Add(Me.WorkingDirectoryTextbox)
        Me.Panel1.Controls.Add(Me.ArgumentLabel)
        Me.Panel1.Enabled = False
        Me.Panel1.Location = New System.Drawing.Point(12, 256)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(430, 122)
        Me.Panel1.TabIndex = 22
        '
        'ShortcutsWorkingDirButton
        '
        Me.ShortcutsWorkingDirButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ShortcutsWorkingDirButton.Image = My.Resources.miniArrow
        Me.ShortcutsWorkingDirButton.Location = New System.Drawing.Point(401, 90)
        Me.ShortcutsWorkingDirButton.Name = "ShortcutsWorkingDirButton"
        Me.ShortcutsWorkingDirButton.Size = New System.Drawing.Size(29, 20)
        Me.ShortcutsWorkingDirButton.TabIndex = 16
        Me.ShortcutsWorkingDirButton.UseVisualStyleBackColor = True
        '
        'ShortcutsArgumentsButton
        '
        Me.ShortcutsArgumentsButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ShortcutsArgumentsButton.Font = New System.Drawing.Font("", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ShortcutsArgumentsButton.Image = My.Resources.miniArrow
        Me.ShortcutsArgumentsButton.Location = New System.Drawing.Point(401, 61)
        Me.ShortcutsArgumentsButton.Name = "ShortcutsArgumentsButton"
        Me.ShortcutsArgumentsButton.Size = New System.Drawing.Size(29, 20)
        Me.ShortcutsArgumentsButton.TabIndex = 13
        Me.ShortcutsArgumentsButton.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.UseOutputWindowCheckbox)
        Me.Panel2.Controls.Add(Me.PromptForArgumentsCheckbox)
        Me.Panel2.Controls.Add(Me.CloseOnExitCheckbox)
        Me.Panel2.Controls.Add(Me.UseUnicodeCheckbox)
        Me.Panel2.Location = New System.Drawing.Point(12, 384)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(430, 49)
        Me.Panel2.TabIndex = 23
        '
        'ExternalArgumentMenu
        '
        Me.ExternalArgumentMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InsertElementPathButton, Me.ElementFolderToolStripMenuItem, Me.ItemFileNameToolStripMenuItem, Me.ItemExtentionToolStripMenuItem, Me.ToolStripMenuItem1, Me.CurrentLineToolStripMenuItem, Me.CurrentColumnToolStripMenuItem, Me.CurrentTextToolStripMenuItem, Me.ToolStripMenuItem2, Me.TargetPathToolStripMenuItem, Me.TargetDirectoryToolStripMenuItem, Me.TargetNameToolStripMenuItem, Me.TargetExtentionToolStripMenuItem, Me.ToolStripMenuItem3, Me.SystemDirectoryToolStripMenuItem, Me.SystemFileNameToolStripMenuItem, Me.ProjectDirectoryToolStripMenuItem, Me.ProjectFileNameToolStripMenuItem})
        Me.ExternalArgumentMenu.Name = "ExternalArgumentMenu"
        Me.ExternalArgumentMenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ExternalArgumentMenu.Size = New System.Drawing.Size(169, 352)
        '
        'InsertElementPathButton
        '
        Me.InsertElementPathButton.Name = "InsertElementPathButton"
        Me.InsertElementPathButton.Size = New System.Drawing.Size(168, 22)
        Me.InsertElementPathButton.Tag = "$(ElementPath)"
        Me.InsertElementPathButton.Text = "Elementpfad"
        '
        'ElementFolderToolStripMenuItem
        '
        Me.ElementFolderToolStripMenuItem.Name = "ElementFolderToolStripMenuItem"
        Me.ElementFolderToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ElementFolderToolStripMenuItem.Tag = "$(ElementDir)"
        Me.ElementFolderToolStripMenuItem.Text = "Elementverzeichnis"
        '
        'ItemFileNameToolStripMenuItem
        '
        Me.ItemFileNameToolStripMenuItem.Name = "ItemFileNameToolStripMenuItem"
        Me.ItemFileNameToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ItemFileNameToolStripMenuItem.Tag = "$(ElementName)"
        Me.ItemFileNameToolStripMenuItem.Text = "Elementname"
        '
        'ItemExtentionToolStripMenuItem
        '
        Me.ItemExtentionToolStripMenuItem.Name = "ItemExtentionToolStripMenuItem"
        Me.ItemExtentionToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ItemExtentionToolStripMenuItem.Tag = "$(ElementExt)"
        Me.ItemExtentionToolStripMenuItem.Text = "Elementtyp"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(165, 6)
        '
        'CurrentLineToolStripMenuItem
        '
        Me.CurrentLineToolStripMenuItem.Name = "CurrentLineToolStripMenuItem"
        Me.CurrentLineToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.CurrentLineToolStripMenuItem.Tag = "$(Line)"
        Me.CurrentLineToolStripMenuItem.Text = "Aktuelle Zeile"
        '
        'CurrentColumnToolStripMenuItem
        '
        Me.CurrentColumnToolStripMenuItem.Name = "CurrentColumnToolStripMenuItem"
        Me.CurrentColumnToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.CurrentColumnToolStripMenuItem.Tag = "$(Column)"
        Me.CurrentColumnToolStripMenuItem.Text = "Aktuelle Spalte"
        '
        'CurrentTextToolStripMenuItem
        '
        Me.CurrentTextToolStripMenuItem.Name = "CurrentTextToolStripMenuItem"
        Me.CurrentTextToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.CurrentTextToolStripMenuItem.Tag = "$(Text)"
        Me.CurrentTextToolStripMenuItem.Text = "Aktueller Text"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(165, 6)
        '
        'TargetPathToolStripMenuItem
        '
        Me.TargetPathToolStripMenuItem.Name = "TargetPathToolStripMenuItem"
        Me.TargetPathToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.TargetPathToolStripMenuItem.Tag = "$(TargetPath)"
        Me.TargetPathToolStripMenuItem.Text = "Targetdateipfad"
        '
        'TargetDirectoryToolStripMenuItem
        '
        Me.TargetDirectoryToolStripMenuItem.Name = "TargetDirectoryToolStripMenuItem"
        Me.TargetDirectoryToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.TargetDirectoryToolStripMenuItem.Tag = "$(TargetDir)"
        Me.TargetDirectoryToolStripMenuItem.Text = "Targetverzeichnis"
        '
        'TargetNameToolStripMenuItem
        '
        Me.TargetNameToolStripMenuItem.Name = "TargetNameToolStripMenuItem"
        Me.TargetNameToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.TargetNameToolStripMenuItem.Tag = "$(TargetFileName)"
        Me.TargetNameToolStripMenuItem.Text = "Targetdateiname"
        '
        'TargetExtentionToolStripMenuItem
        '
        Me.TargetExtentionToolStripMenuItem.Name = "TargetExtentionToolStripMenuItem"
        Me.TargetExtentionToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.TargetExtentionToolStripMenuItem.Tag = "$(TargetExt)"
        Me.TargetExtentionToolStripMenuItem.Text = "Targetextention"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(165, 6)
        '
        'SystemDirectoryToolStripMenuItem
        '
        Me.SystemDirectoryToolStripMenuItem.Name = "SystemDirectoryToolStripMenuItem"
        Me.SystemDirectoryToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.SystemDirectoryToolStripMenuItem.Tag = "$(SystemDir)"
        Me.SystemDirectoryToolStripMenuItem.Text = "Systemverzeichnis"
        '
        'SystemFileNameToolStripMenuItem
        '
        Me.SystemFileNameToolStripMenuItem.Name = "SystemFileNameToolStripMenuItem"
        Me.SystemFileNameToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.SystemFileNameToolStripMenuItem.Tag = "$(SystemFileName)"
        Me.SystemFileNameToolStripMenuItem.Text = "Systemdateiname"
        '
        'ProjectDirectoryToolStripMenuItem
        '
        Me.ProjectDirectoryToolStripMenuItem.Name = "ProjectDirectoryToolStripMenuItem"
        Me.ProjectDirectoryToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ProjectDirectoryToolStripMenuItem.Tag = "$(ProjectDir)"
        Me.ProjectDirectoryToolStripMenuItem.Text = "Projektverzeichnis"
        '
        'ProjectFileNameToolStripMenuItem
        '
        Me.ProjectFileNameToolStripMenuItem.Name = "ProjectFileNameToolStripMenuItem"
        Me.ProjectFileNameToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ProjectFileNameToolStripMenuItem.Tag = "$(ProjectFileName)"
        Me.ProjectFileNameToolStripMenuItem.Text = "Projektdateiname"
        '
        'WorkingDirMenu
        '
        Me.WorkingDirMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem5, Me.ToolStripSeparator3, Me.ToolStripMenuItem12, Me.ToolStripMenuItem4, Me.ToolStripMenuItem15, Me.ToolStripMenuItem6, Me.ToolStripMenuItem17})
        Me.WorkingDirMenu.Name = "WorkingDirMenu"
        Me.WorkingDirMenu.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.WorkingDirMenu.Size = New System.Drawing.Size(164, 110)
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(163, 22)
        Me.ToolStripMenuItem5.Tag = "$(ElementDir)"
        Me.ToolStripMenuItem5.Text = "Elementverzeichnis"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(160, 6)
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(163, 22)
        Me.ToolStripMenuItem12.Tag = "$(TargetDir)"
        Me.ToolStripMenuItem12.Text = "Targetverzeichnis"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(160, 6)
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(163, 22)
        Me.ToolStripMenuItem15.Tag = "$(SystemDir)"
        Me.ToolStripMenuItem15.Text = "Systemverzeichnis"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(160, 6)
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.Size = New System.Drawing.Size(163, 22)
        Me.ToolStripMenuItem17.Tag = "$(ProjectDir)"
        Me.ToolStripMenuItem17.Text = "Projektverzeichnis"
        '
        'ApplyButton
        '
        Me.ApplyButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ApplyButton.Location = New System.Drawing.Point(204, 439)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(116, 36)
        Me.ApplyButton.TabIndex = 24
        Me.ApplyButton.Text = "OK"
        Me.ApplyButton.TextStringID = 727
        Me.ApplyButton.TextWithColon = False
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'MyCancelButton
        '
        Me.MyCancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.MyCancelButton.Location = New System.Drawing.Point(326, 439)
        Me.MyCancelButton.Name = "MyCancelButton"
        Me.MyCancelButton.Size = New System.Drawing.Size(116, 36)
        Me.MyCancelButton.TabIndex = 25
        Me.MyCancelButton.Text = "Abbrechen"
        Me.MyCancelButton.TextStringID = 544
        Me.MyCancelButton.TextWithColon = False
        Me.MyCancelButton.UseVisualStyleBackColor = True
        '
        'MoveUpButton
        '
        Me.MoveUpButton.Enabled = False
        Me.MoveUpButton.Image = My.Resources.arrow_up_blue
        Me.MoveUpButton.Location = New System.Drawing.Point(384, 172)
        Me.MoveUpButton.Name = "MoveUpButton"
        Me.MoveUpButton.Size = New System.Drawing.Size(58, 36)
        Me.MoveUpButton.TabIndex = 6
        Me.MoveUpButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MoveUpButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MoveUpButton.TextStringID = -1
        Me.MoveUpButton.TextWithColon = False
        Me.MoveUpButton.UseVisualStyleBackColor = True
        '
        'AddButton
        '
        Me.AddButton.Enabled = False
        Me.AddButton.Image = My.Resources.add2_16x16
        Me.AddButton.Location = New System.Drawing.Point(384, 25)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(58, 36)
        Me.AddButton.TabIndex = 3
        Me.AddButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.AddButton.TextStringID = -1
        Me.AddButton.TextWithColon = False
        Me.AddButton.UseVisualStyleBackColor = True
        '
        'MoveDownButton
        '
        Me.MoveDownButton.Enabled = False
        Me.MoveDownButton.Image = My.Resources.arrow_down_blue_16x16
        Me.MoveDownButton.Location = New System.Drawing.Point(384, 214)
        Me.MoveDownButton.Name = "MoveDownButton"
        Me.MoveDownButton.Size = New System.Drawing.Size(58, 36)
        Me.MoveDownButton.TabIndex = 5
        Me.MoveDownButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.MoveDownButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.MoveDownButton.TextStringID = -1
        Me.MoveDownButton.TextWithColon = False
        Me.MoveDownButton.UseVisualStyleBackColor = True
        '
        'DeleteButton
        '
        Me.DeleteButton.Enabled = False
        Me.DeleteButton.Image = My.Resources.delete_16x16_32
        Me.DeleteButton.Location = New System.Drawing.Point(384, 67)
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Size = New System.Drawing.Size(58, 36)
        Me.DeleteButton.TabIndex = 4
        Me.DeleteButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.DeleteButton.TextStringID = -1
        Me.DeleteButton.TextWithColon = False
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'BxExternalToolsDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.MyCancelButton
        Me.ClientSize = New System.Drawing.Size(454, 487)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.MyCancelButton)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.MoveUpButton)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.AddButton)
        Me.Controls.Add(Me.BxLabel1)
        Me.Controls.Add(Me.MoveDownButton)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.DeleteButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BxExternalToolsDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Externe Tools"
        Me.TextStringID = 1422
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ExternalArgumentMenu.ResumeLayout(False)
        Me.WorkingDirMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents AddButton As Bridalio.Windows.Forms.BxButton
    Friend WithEvents DeleteButton As Bridalio.Windows.Forms.BxButton
    Friend WithEvents MoveDownButton As Bridalio.Windows.Forms.BxButton
    Friend WithEvents MoveUpButton As Bridalio.Windows.Forms.BxButton
    Friend WithEvents TitleTextbox As System.Windows.Forms.TextBox
    Friend WithEvents TitleLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents CommandTextbox As System.Windows.Forms.TextBox
    Friend WithEvents BrowseForFileButton As System.Windows.Forms.Button
    Friend WithEvents CommandLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents ShortcutsArgumentsButton As System.Windows.Forms.Button
    Friend WithEvents ArgumentsTextbox As System.Windows.Forms.TextBox
    Friend WithEvents ArgumentLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents WorkingDirLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents ShortcutsWorkingDirButton As System.Windows.Forms.Button
    Friend WithEvents WorkingDirectoryTextbox As System.Windows.Forms.TextBox
    Friend WithEvents UseOutputWindowCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents PromptForArgumentsCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents UseUnicodeCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents CloseOnExitCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ExternalArgumentMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents InsertElementPathButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ElementFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemFileNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemExtentionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CurrentLineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CurrentColumnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CurrentTextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TargetPathToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TargetDirectoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TargetNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TargetExtentionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SystemDirectoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SystemFileNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProjectDirectoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProjectFileNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WorkingDirMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem17 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ApplyButton As Bridalio.Windows.Forms.BxButton
    Friend WithEvents MyCancelButton As Bridalio.Windows.Forms.BxButton

End Class
End Namespace
