Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PromtForArgumentsDialog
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
        Me.MyCancelButton = New Bridalio.Windows.Forms.BxButton
        Me.OkButton = New Bridalio.Windows.Forms.BxButton
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel
        Me.ArgumentTextBox = New System.Windows.Forms.TextBox
        Me.CommandLinePreviewTextbox = New System.Windows.Forms.TextBox
        Me.ShortcutsArgumentsButton = New System.Windows.Forms.Button
        Me.BxLabel2 = New Bridalio.Windows.Forms.BxLabel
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
        Me.ExternalArgumentMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'MyCancelButton
        '
        Me.MyCancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.MyCancelButton.Location = New System.Drawing.Point(307, 198)
        Me.MyCancelButton.Name = "MyCancelButton"
        Me.MyCancelButton.Size = New System.Drawing.Size(116, 36)
        Me.MyCancelButton.TabIndex = 0
        Me.MyCancelButton.Text = "Cancel"
        Me.MyCancelButton.TextStringID = 544
        Me.MyCancelButton.TextWithColon = False
        Me.MyCancelButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Location = New System.Drawing.Point(185, 198)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(116, 36)
        Me.OkButton.TabIndex = 1
        Me.OkButton.Text = "&Ok"
        Me.OkButton.TextStringID = 148
        Me.OkButton.TextWithColon = False
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Location = New System.Drawing.Point(12, 9)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(64, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 2
        Me.BxLabel1.Text = "Arguments"
        Me.BxLabel1.TextStringID = 1417
        Me.BxLabel1.TextWithColon = True
        '
        'ArgumentTextBox
        '
        Me.ArgumentTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ArgumentTextBox.Location = New System.Drawing.Point(107, 6)
        Me.ArgumentTextBox.Name = "ArgumentTextBox"
        Me.ArgumentTextBox.Size = New System.Drawing.Size(278, 20)
        Me.ArgumentTextBox.TabIndex = 3
        '
        'CommandLinePreviewTextbox
        '
        Me.CommandLinePreviewTextbox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CommandLinePreviewTextbox.Location = New System.Drawing.Point(107, 32)
        Me.CommandLinePreviewTextbox.Multiline = True
        Me.CommandLinePreviewTextbox.Name = "CommandLinePreviewTextbox"
        Me.CommandLinePreviewTextbox.ReadOnly = True
        Me.CommandLinePreviewTextbox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.CommandLinePreviewTextbox.Size = New System.Drawing.Size(316, 160)
        Me.CommandLinePreviewTextbox.TabIndex = 4
        '
        'ShortcutsArgumentsButton
        '
        Me.ShortcutsArgumentsButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ShortcutsArgumentsButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ShortcutsArgumentsButton.Image = My.Resources.Resources.miniArrow
        Me.ShortcutsArgumentsButton.Location = New System.Drawing.Point(394, 6)
        Me.ShortcutsArgumentsButton.Name = "ShortcutsArgumentsButton"
        Me.ShortcutsArgumentsButton.Size = New System.Drawing.Size(29, 20)
        Me.ShortcutsArgumentsButton.TabIndex = 14
        Me.ShortcutsArgumentsButton.UseVisualStyleBackColor = True
        '
        'BxLabel2
        '
        Me.BxLabel2.AutoSize = True
        Me.BxLabel2.Location = New System.Drawing.Point(12, 35)
        Me.BxLabel2.Name = "BxLabel2"
        Me.BxLabel2.Size = New System.Drawing.Size(87, 13)
        Me.BxLabel2.SkipEvents = False
        Me.BxLabel2.TabIndex = 15
        Me.BxLabel2.Text = "Commanline"
        Me.BxLabel2.TextStringID = 1433
        Me.BxLabel2.TextWithColon = True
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
        Me.InsertElementPathButton.Tag = "$(ItemPath)"
        Me.InsertElementPathButton.Text = "&Target Path"
        '
        'ElementFolderToolStripMenuItem
        '
        Me.ElementFolderToolStripMenuItem.Name = "ElementFolderToolStripMenuItem"
        Me.ElementFolderToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ElementFolderToolStripMenuItem.Tag = "$(ItemFolder)"
        Me.ElementFolderToolStripMenuItem.Text = "Target &Folder"
        '
        'ItemFileNameToolStripMenuItem
        '
        Me.ItemFileNameToolStripMenuItem.Name = "ItemFileNameToolStripMenuItem"
        Me.ItemFileNameToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ItemFileNameToolStripMenuItem.Tag = "$(ItemFileName)"
        Me.ItemFileNameToolStripMenuItem.Text = "Target &Name"
        '
        'ItemExtentionToolStripMenuItem
        '
        Me.ItemExtentionToolStripMenuItem.Name = "ItemExtentionToolStripMenuItem"
        Me.ItemExtentionToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ItemExtentionToolStripMenuItem.Tag = "$(ItemExt)"
        Me.ItemExtentionToolStripMenuItem.Text = "Target Ext&ention"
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
        Me.CurrentLineToolStripMenuItem.Text = "Current &Line"
        '
        'CurrentColumnToolStripMenuItem
        '
        Me.CurrentColumnToolStripMenuItem.Name = "CurrentColumnToolStripMenuItem"
        Me.CurrentColumnToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.CurrentColumnToolStripMenuItem.Tag = "$(Column)"
        Me.CurrentColumnToolStripMenuItem.Text = "Current Colu&mn"
        '
        'CurrentTextToolStripMenuItem
        '
        Me.CurrentTextToolStripMenuItem.Name = "CurrentTextToolStripMenuItem"
        Me.CurrentTextToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.CurrentTextToolStripMenuItem.Tag = "$(CurrentLine)"
        Me.CurrentTextToolStripMenuItem.Text = "Current Te&xt"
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
        Me.TargetPathToolStripMenuItem.Text = "Target &Path"
        '
        'TargetDirectoryToolStripMenuItem
        '
        Me.TargetDirectoryToolStripMenuItem.Name = "TargetDirectoryToolStripMenuItem"
        Me.TargetDirectoryToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.TargetDirectoryToolStripMenuItem.Tag = "$(TargetDir)"
        Me.TargetDirectoryToolStripMenuItem.Text = "Target &Directory"
        '
        'TargetNameToolStripMenuItem
        '
        Me.TargetNameToolStripMenuItem.Name = "TargetNameToolStripMenuItem"
        Me.TargetNameToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.TargetNameToolStripMenuItem.Tag = "$(TargetName)"
        Me.TargetNameToolStripMenuItem.Text = "Target &Name"
        '
        'TargetExtentionToolStripMenuItem
        '
        Me.TargetExtentionToolStripMenuItem.Name = "TargetExtentionToolStripMenuItem"
        Me.TargetExtentionToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.TargetExtentionToolStripMenuItem.Tag = "$(TargetExt)"
        Me.TargetExtentionToolStripMenuItem.Text = "Target Ex&tention"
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
        Me.SystemDirectoryToolStripMenuItem.Tag = "$(ApplicationDir)"
        Me.SystemDirectoryToolStripMenuItem.Text = "&Application Directory"
        '
        'SystemFileNameToolStripMenuItem
        '
        Me.SystemFileNameToolStripMenuItem.Name = "SystemFileNameToolStripMenuItem"
        Me.SystemFileNameToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.SystemFileNameToolStripMenuItem.Tag = "$(ApplicationFileName)"
        Me.SystemFileNameToolStripMenuItem.Text = "Application FileName"
        '
        'ProjectDirectoryToolStripMenuItem
        '
        Me.ProjectDirectoryToolStripMenuItem.Name = "ProjectDirectoryToolStripMenuItem"
        Me.ProjectDirectoryToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ProjectDirectoryToolStripMenuItem.Tag = "$(ProjectDirectory)"
        Me.ProjectDirectoryToolStripMenuItem.Text = "P&roject Directory"
        '
        'ProjectFileNameToolStripMenuItem
        '
        Me.ProjectFileNameToolStripMenuItem.Name = "ProjectFileNameToolStripMenuItem"
        Me.ProjectFileNameToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ProjectFileNameToolStripMenuItem.Tag = "$(ProjectFileName)"
        Me.ProjectFileNameToolStripMenuItem.Text = "Pro&ject FileName"
        '
        'PromtForArgumentsDialog
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.MyCancelButton
        Me.ClientSize = New System.Drawing.Size(435, 246)
        Me.Controls.Add(Me.BxLabel2)
        Me.Controls.Add(Me.ShortcutsArgumentsButton)
        Me.Controls.Add(Me.CommandLinePreviewTextbox)
        Me.Controls.Add(Me.ArgumentTextBox)
        Me.Controls.Add(Me.BxLabel1)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.MyCancelButton)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PromtForArgumentsDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PromtForArgumentsDialog"
        Me.TextStringID = 1432
        Me.ExternalArgumentMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MyCancelButton As Bridalio.Windows.Forms.BxButton
    Friend WithEvents OkButton As Bridalio.Windows.Forms.BxButton
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents ArgumentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CommandLinePreviewTextbox As System.Windows.Forms.TextBox
    Friend WithEvents ShortcutsArgumentsButton As System.Windows.Forms.Button
    Friend WithEvents BxLabel2 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents ExternalArgumentMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents InsertElementPathButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ElementFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemFileNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItemExtentionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CurrentLineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CurrentColumnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CurrentTextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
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
End Class
End Namespace
