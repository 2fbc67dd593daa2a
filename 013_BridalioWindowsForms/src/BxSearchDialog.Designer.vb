<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class BxSearchDialog
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ModeStrip = New System.Windows.Forms.ToolStrip()
        Me.BtnModeFind = New System.Windows.Forms.ToolStripButton()
        Me.BtnModeReplace = New System.Windows.Forms.ToolStripButton()
        Me.SearchBox = New Bridalio.Windows.Forms.BxSearchDialogTextbox()
        Me.ReplaceBox = New Bridalio.Windows.Forms.BxSearchDialogTextbox()
        Me.LocationChooser = New Bridalio.Windows.Forms.BxSearchDialogLocation()
        Me.OptionsPanel = New Bridalio.Windows.Forms.BxSearchDialogOptions()
        Me.ButtonsPanel = New Bridalio.Windows.Forms.BxSearchDialogButtons()
        Me.ModeStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'ModeStrip
        '
        Me.ModeStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ModeStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnModeFind, Me.BtnModeReplace})
        Me.ModeStrip.Location = New System.Drawing.Point(0, 0)
        Me.ModeStrip.Name = "ModeStrip"
        Me.ModeStrip.Size = New System.Drawing.Size(342, 25)
        Me.ModeStrip.TabIndex = 0
        '
        'BtnModeFind
        '
        Me.BtnModeFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnModeFind.Name = "BtnModeFind"
        Me.BtnModeFind.Text = "Find"
        '
        'BtnModeReplace
        '
        Me.BtnModeReplace.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnModeReplace.Name = "BtnModeReplace"
        Me.BtnModeReplace.Text = "Replace"
        '
        'SearchBox
        '
        Me.SearchBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.SearchBox.Location = New System.Drawing.Point(0, 25)
        Me.SearchBox.Name = "SearchBox"
        Me.SearchBox.Size = New System.Drawing.Size(342, 65)
        Me.SearchBox.TabIndex = 1
        '
        'ReplaceBox
        '
        Me.ReplaceBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.ReplaceBox.Location = New System.Drawing.Point(0, 90)
        Me.ReplaceBox.Name = "ReplaceBox"
        Me.ReplaceBox.Size = New System.Drawing.Size(342, 65)
        Me.ReplaceBox.TabIndex = 2
        '
        'LocationChooser
        '
        Me.LocationChooser.Dock = System.Windows.Forms.DockStyle.Top
        Me.LocationChooser.Location = New System.Drawing.Point(0, 155)
        Me.LocationChooser.Name = "LocationChooser"
        Me.LocationChooser.TabIndex = 3
        '
        'OptionsPanel
        '
        Me.OptionsPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.OptionsPanel.Name = "OptionsPanel"
        Me.OptionsPanel.TabIndex = 4
        '
        'ButtonsPanel
        '
        Me.ButtonsPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ButtonsPanel.Name = "ButtonsPanel"
        Me.ButtonsPanel.TabIndex = 5
        '
        'BxSearchDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(342, 500)
        Me.Controls.Add(Me.ButtonsPanel)
        Me.Controls.Add(Me.OptionsPanel)
        Me.Controls.Add(Me.LocationChooser)
        Me.Controls.Add(Me.ReplaceBox)
        Me.Controls.Add(Me.SearchBox)
        Me.Controls.Add(Me.ModeStrip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BxSearchDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Find"
        Me.ModeStrip.ResumeLayout(False)
        Me.ModeStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents ModeStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents BtnModeFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnModeReplace As System.Windows.Forms.ToolStripButton
    Friend WithEvents SearchBox As Bridalio.Windows.Forms.BxSearchDialogTextbox
    Friend WithEvents ReplaceBox As Bridalio.Windows.Forms.BxSearchDialogTextbox
    Friend WithEvents LocationChooser As Bridalio.Windows.Forms.BxSearchDialogLocation
    Friend WithEvents OptionsPanel As Bridalio.Windows.Forms.BxSearchDialogOptions
    Friend WithEvents ButtonsPanel As Bridalio.Windows.Forms.BxSearchDialogButtons
End Class
