<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxASTView
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxASTView))
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.SymbolImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.AstToolbar = New TD.SandBar.ToolBar()
        Me.ShowRootButton = New TD.SandBar.ButtonItem()
        Me.ShowInformationPanelButton = New TD.SandBar.ButtonItem()
        Me.ExpandAllButton = New TD.SandBar.ButtonItem()
        Me.CollapseAllButton = New TD.SandBar.ButtonItem()
        Me.RefreshButton = New TD.SandBar.ButtonItem()
        Me.ButtonItem1 = New TD.SandBar.ButtonItem()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New TD.SandDock.TabControl()
        Me.TabPage1 = New TD.SandDock.TabPage()
        Me.InfoRichTextBox = New System.Windows.Forms.RichTextBox()
        Me.TabPage2 = New TD.SandDock.TabPage()
        Me.TypeTreeView = New System.Windows.Forms.TreeView()
        Me.ToolBar1 = New TD.SandBar.ToolBar()
        Me.CollapseInformationButton = New TD.SandBar.ButtonItem()
        Me.AdditionalInformationLabel = New TD.SandBar.LabelItem()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.SymbolImageList
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.ShowNodeToolTips = True
        Me.TreeView1.Size = New System.Drawing.Size(224, 183)
        Me.TreeView1.TabIndex = 0
        '
        'SymbolImageList
        '
        Me.SymbolImageList.ImageStream = CType(resources.GetObject("SymbolImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.SymbolImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.SymbolImageList.Images.SetKeyName(0, "")
        Me.SymbolImageList.Images.SetKeyName(1, "")
        Me.SymbolImageList.Images.SetKeyName(2, "")
        Me.SymbolImageList.Images.SetKeyName(3, "")
        Me.SymbolImageList.Images.SetKeyName(4, "")
        Me.SymbolImageList.Images.SetKeyName(5, "")
        Me.SymbolImageList.Images.SetKeyName(6, "")
        Me.SymbolImageList.Images.SetKeyName(7, "")
        Me.SymbolImageList.Images.SetKeyName(8, "")
        Me.SymbolImageList.Images.SetKeyName(9, "")
        Me.SymbolImageList.Images.SetKeyName(10, "")
        Me.SymbolImageList.Images.SetKeyName(11, "")
        Me.SymbolImageList.Images.SetKeyName(12, "")
        Me.SymbolImageList.Images.SetKeyName(13, "")
        Me.SymbolImageList.Images.SetKeyName(14, "")
        Me.SymbolImageList.Images.SetKeyName(15, "")
        Me.SymbolImageList.Images.SetKeyName(16, "")
        Me.SymbolImageList.Images.SetKeyName(17, "")
        Me.SymbolImageList.Images.SetKeyName(18, "")
        Me.SymbolImageList.Images.SetKeyName(19, "")
        Me.SymbolImageList.Images.SetKeyName(20, "")
        Me.SymbolImageList.Images.SetKeyName(21, "")
        Me.SymbolImageList.Images.SetKeyName(22, "")
        Me.SymbolImageList.Images.SetKeyName(23, "")
        Me.SymbolImageList.Images.SetKeyName(24, "")
        Me.SymbolImageList.Images.SetKeyName(25, "")
        Me.SymbolImageList.Images.SetKeyName(26, "")
        Me.SymbolImageList.Images.SetKeyName(27, "")
        Me.SymbolImageList.Images.SetKeyName(28, "")
        Me.SymbolImageList.Images.SetKeyName(29, "")
        Me.SymbolImageList.Images.SetKeyName(30, "")
        Me.SymbolImageList.Images.SetKeyName(31, "")
        Me.SymbolImageList.Images.SetKeyName(32, "")
        Me.SymbolImageList.Images.SetKeyName(33, "")
        Me.SymbolImageList.Images.SetKeyName(34, "")
        Me.SymbolImageList.Images.SetKeyName(35, "")
        Me.SymbolImageList.Images.SetKeyName(36, "")
        Me.SymbolImageList.Images.SetKeyName(37, "")
        Me.SymbolImageList.Images.SetKeyName(38, "")
        Me.SymbolImageList.Images.SetKeyName(39, "")
        Me.SymbolImageList.Images.SetKeyName(40, "")
        Me.SymbolImageList.Images.SetKeyName(41, "")
        Me.SymbolImageList.Images.SetKeyName(42, "")
        Me.SymbolImageList.Images.SetKeyName(43, "")
        Me.SymbolImageList.Images.SetKeyName(44, "")
        Me.SymbolImageList.Images.SetKeyName(45, "")
        Me.SymbolImageList.Images.SetKeyName(46, "")
        '
        'AstToolbar
        '
        Me.AstToolbar.Guid = New System.Guid("c7e95ddb-4d2b-4f11-88cc-da7baaf669d1")
        Me.AstToolbar.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.ShowRootButton, Me.ShowInformationPanelButton, Me.ExpandAllButton, Me.CollapseAllButton, Me.RefreshButton})
        Me.AstToolbar.Location = New System.Drawing.Point(0, 0)
        Me.AstToolbar.Name = "AstToolbar"
        Me.AstToolbar.Size = New System.Drawing.Size(224, 24)
        Me.AstToolbar.TabIndex = 2
        Me.AstToolbar.Text = "ToolBar1"
        '
        'ShowRootButton
        '
        Me.ShowRootButton.Image = Global.Bridalio.Compiler.My.Resources.Resources.Modul_Img
        Me.ShowRootButton.ToolTipText = "Zeige Wurzelelement"
        '
        'ShowInformationPanelButton
        '
        Me.ShowInformationPanelButton.Image = Global.Bridalio.Compiler.My.Resources.Resources.Information3
        Me.ShowInformationPanelButton.ToolTipText = "Zeige zusätzliche Informationen"
        '
        'ExpandAllButton
        '
        Me.ExpandAllButton.BeginGroup = True
        Me.ExpandAllButton.Image = Global.Bridalio.Compiler.My.Resources.Resources.ExpandAll4
        '
        'CollapseAllButton
        '
        Me.CollapseAllButton.Image = Global.Bridalio.Compiler.My.Resources.Resources.CollapeAll4
        '
        'RefreshButton
        '
        Me.RefreshButton.Image = Global.Bridalio.Compiler.My.Resources.Resources.refresh
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 24)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolBar1)
        Me.SplitContainer1.Size = New System.Drawing.Size(224, 297)
        Me.SplitContainer1.SplitterDistance = 183
        Me.SplitContainer1.TabIndex = 3
        '
        'TabControl1
        '
        Me.TabControl1.BorderStyle = TD.SandDock.Rendering.BorderStyle.None
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 24)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Renderer = New TD.SandDock.Rendering.MilborneRenderer()
        Me.TabControl1.Size = New System.Drawing.Size(224, 86)
        Me.TabControl1.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.InfoRichTextBox)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(216, 57)
        Me.TabPage1.TabImage = Global.Bridalio.Compiler.My.Resources.Resources.Information3
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Information"
        '
        'InfoRichTextBox
        '
        Me.InfoRichTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.InfoRichTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InfoRichTextBox.Location = New System.Drawing.Point(0, 0)
        Me.InfoRichTextBox.Name = "InfoRichTextBox"
        Me.InfoRichTextBox.Size = New System.Drawing.Size(216, 57)
        Me.InfoRichTextBox.TabIndex = 0
        Me.InfoRichTextBox.Text = ""
        Me.InfoRichTextBox.WordWrap = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TypeTreeView)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(216, 57)
        Me.TabPage2.TabImage = Global.Bridalio.Compiler.My.Resources.Resources.type_table
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Typ-Tabelle"
        '
        'TypeTreeView
        '
        Me.TypeTreeView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TypeTreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TypeTreeView.ImageIndex = 0
        Me.TypeTreeView.ImageList = Me.SymbolImageList
        Me.TypeTreeView.Location = New System.Drawing.Point(0, 0)
        Me.TypeTreeView.Name = "TypeTreeView"
        Me.TypeTreeView.SelectedImageIndex = 0
        Me.TypeTreeView.Size = New System.Drawing.Size(216, 57)
        Me.TypeTreeView.TabIndex = 0
        '
        'ToolBar1
        '
        Me.ToolBar1.Guid = New System.Guid("bcf6727c-45f0-48b9-80c6-0b3ac8a8eda3")
        Me.ToolBar1.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.CollapseInformationButton, Me.AdditionalInformationLabel})
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Size = New System.Drawing.Size(224, 24)
        Me.ToolBar1.TabIndex = 3
        Me.ToolBar1.Text = "ToolBar1"
        '
        'CollapseInformationButton
        '
        Me.CollapseInformationButton.Image = Global.Bridalio.Compiler.My.Resources.Resources.arrow_down_blue
        '
        'AdditionalInformationLabel
        '
        Me.AdditionalInformationLabel.Text = "Keine Zusatzinformationen"
        '
        'BxASTView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.AstToolbar)
        Me.Name = "BxASTView"
        Me.Size = New System.Drawing.Size(224, 321)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents SymbolImageList As System.Windows.Forms.ImageList
    Friend WithEvents AstToolbar As TD.SandBar.ToolBar
    Friend WithEvents ExpandAllButton As TD.SandBar.ButtonItem
    Friend WithEvents CollapseAllButton As TD.SandBar.ButtonItem
    Friend WithEvents RefreshButton As TD.SandBar.ButtonItem
    Friend WithEvents ShowRootButton As TD.SandBar.ButtonItem
    Friend WithEvents ButtonItem1 As TD.SandBar.ButtonItem
    Friend WithEvents ShowInformationPanelButton As TD.SandBar.ButtonItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents InfoRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolBar1 As TD.SandBar.ToolBar
    Friend WithEvents AdditionalInformationLabel As TD.SandBar.LabelItem
    Friend WithEvents CollapseInformationButton As TD.SandBar.ButtonItem
    Friend WithEvents TabControl1 As TD.SandDock.TabControl
    Friend WithEvents TabPage1 As TD.SandDock.TabPage
    Friend WithEvents TabPage2 As TD.SandDock.TabPage
    Friend WithEvents TypeTreeView As System.Windows.Forms.TreeView

End Class
