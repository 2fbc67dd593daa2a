Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProgStudioOptionsDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProgStudioOptionsDialog))
        Me.CategoryTreeview = New Bridalio.Windows.Forms.BxTreeview
        Me.CancelButton = New Bridalio.Windows.Forms.BxButton
        Me.OKButton = New Bridalio.Windows.Forms.BxButton
        Me.OptionPanel = New System.Windows.Forms.Panel
        Me.InitializeWorker = New System.ComponentModel.BackgroundWorker
        Me.OptionsSplitter = New System.Windows.Forms.SplitContainer
        Me.OptionsSplitter.Panel1.SuspendLayout()
        Me.OptionsSplitter.Panel2.SuspendLayout()
        Me.OptionsSplitter.SuspendLayout()
        Me.SuspendLayout()
        '
        'CategoryTreeview
        '
        Me.CategoryTreeview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CategoryTreeview.Location = New System.Drawing.Point(0, 0)
        Me.CategoryTreeview.Name = "OptionCategoryTreeview"
        Me.CategoryTreeview.Size = New System.Drawing.Size(172, 370)
        Me.CategoryTreeview.TabIndex = 0
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(523, 396)
        Me.CancelButton.Name = "Cancel_Button"
        Me.CancelButton.Size = New System.Drawing.Size(116, 36)
        Me.CancelButton.TabIndex = 1
        Me.CancelButton.Text = "Abbrechen"
        Me.CancelButton.TextStringID = 544
        Me.CancelButton.TextWithColon = False
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKButton.Enabled = False
        Me.OKButton.Location = New System.Drawing.Point(401, 396)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(116, 36)
        Me.OKButton.TabIndex = 2
        Me.OKButton.Text = "OK"
        Me.OKButton.TextStringID = 148
        Me.OKButton.TextWithColon = False
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'OptionPanel
        '
        Me.OptionPanel.AutoScroll = True
        Me.OptionPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OptionPanel.Location = New System.Drawing.Point(0, 0)
        Me.OptionPanel.Name = "PanelForOptionControl"
        Me.OptionPanel.Padding = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.OptionPanel.Size = New System.Drawing.Size(451, 378)
        Me.OptionPanel.TabIndex = 3
        '
        'InitializeWorker
        '
        Me.InitializeWorker.WorkerSupportsCancellation = True
        '
        'OptionsSplitter
        '
        Me.OptionsSplitter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OptionsSplitter.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.OptionsSplitter.Location = New System.Drawing.Point(12, 12)
        Me.OptionsSplitter.Name = "SplitContainer1"
        '
        'OptionsSplitter.Panel1
        '
        Me.OptionsSplitter.Panel1.Controls.Add(Me.CategoryTreeview)
        Me.OptionsSplitter.Panel1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.OptionsSplitter.Panel1MinSize = 150
        '
        'OptionsSplitter.Panel2
        '
        Me.OptionsSplitter.Panel2.Controls.Add(Me.OptionPanel)
        Me.OptionsSplitter.Size = New System.Drawing.Size(627, 378)
        Me.OptionsSplitter.SplitterDistance = 172
        Me.OptionsSplitter.TabIndex = 4
        '
        'ProgStudioOptionsDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        MyBase.CancelButton = Me.CancelButton
        Me.ClientSize = New System.Drawing.Size(651, 444)
        Me.Controls.Add(Me.OptionsSplitter)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.CancelButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 400)
        Me.Name = "ProgStudioOptionsDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.TextStringID = 154
        Me.OptionsSplitter.Panel1.ResumeLayout(False)
        Me.OptionsSplitter.Panel2.ResumeLayout(False)
        Me.OptionsSplitter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CategoryTreeview As Bridalio.Windows.Forms.BxTreeview
    Friend Shadows WithEvents CancelButton As Bridalio.Windows.Forms.BxButton
    Friend WithEvents OKButton As Bridalio.Windows.Forms.BxButton
    Friend WithEvents OptionPanel As System.Windows.Forms.Panel
    Friend WithEvents InitializeWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents OptionsSplitter As System.Windows.Forms.SplitContainer
End Class
End Namespace
