Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExternalRam
    Inherits System.Windows.Forms.UserControl

    'ExternalRam overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim FastColumn1 As Bridalio.Windows.Forms.FastColumn = New Bridalio.Windows.Forms.FastColumn()
        Dim FastColumn2 As Bridalio.Windows.Forms.FastColumn = New Bridalio.Windows.Forms.FastColumn()
        Dim FastColumn3 As Bridalio.Windows.Forms.FastColumn = New Bridalio.Windows.Forms.FastColumn()
        Dim FastColumn4 As Bridalio.Windows.Forms.FastColumn = New Bridalio.Windows.Forms.FastColumn()
        Dim FastColumn5 As Bridalio.Windows.Forms.FastColumn = New Bridalio.Windows.Forms.FastColumn()
        Dim FastColumn6 As Bridalio.Windows.Forms.FastColumn = New Bridalio.Windows.Forms.FastColumn()
        Dim FastColumn7 As Bridalio.Windows.Forms.FastColumn = New Bridalio.Windows.Forms.FastColumn()
        Dim FastColumn8 As Bridalio.Windows.Forms.FastColumn = New Bridalio.Windows.Forms.FastColumn()
        Dim FastColumn9 As Bridalio.Windows.Forms.FastColumn = New Bridalio.Windows.Forms.FastColumn()
        Me.ToolBar1 = New TD.SandBar.ToolBar()
        Me.BtnBin = New Bridalio.Windows.Forms.BxSandbarButtonItem()
        Me.BtnDec = New Bridalio.Windows.Forms.BxSandbarButtonItem()
        Me.BtnHex = New Bridalio.Windows.Forms.BxSandbarButtonItem()
        Me.RefreshBtn = New Bridalio.Windows.Forms.BxSandbarButtonItem()
        Me.DropDownMenuItem1 = New TD.SandBar.DropDownMenuItem()
        Me.OnDebuggerStartMenu = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.DeleteChipOnStartBtn = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.LoadFileOnDebuggerStartBtn = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.EraseChipBtn = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.LoadBtn = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.SaveBtn = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.FastGrid1 = New Bridalio.Windows.Forms.FastGrid()
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.Guid = New System.Guid("b695448c-2c51-466b-abe8-41488e5f18f9")
        Me.ToolBar1.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnBin, Me.BtnDec, Me.BtnHex, Me.RefreshBtn, Me.DropDownMenuItem1})
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Renderer = New TD.SandBar.WhidbeyRenderer()
        Me.ToolBar1.Size = New System.Drawing.Size(400, 24)
        Me.ToolBar1.TabIndex = 0
        Me.ToolBar1.Text = "ToolBar1"
        '
        'BtnBin
        '
        Me.BtnBin.ExtraText = ""
        Me.BtnBin.Image = Global.My.Resources.Resources.binary_range_16x16
        Me.BtnBin.TooltipStringID = 750
        Me.BtnBin.ToolTipText = 750
        '
        'BtnDec
        '
        Me.BtnDec.ExtraText = ""
        Me.BtnDec.Image = Global.My.Resources.Resources.decimal_range_16x16
        Me.BtnDec.TooltipStringID = 751
        Me.BtnDec.ToolTipText = 751
        '
        'BtnHex
        '
        Me.BtnHex.Checked = True
        Me.BtnHex.ExtraText = ""
        Me.BtnHex.Image = Global.My.Resources.Resources.hex_range_16x16
        Me.BtnHex.TooltipStringID = 752
        Me.BtnHex.ToolTipText = 752
        '
        'RefreshBtn
        '
        Me.RefreshBtn.ExtraText = ""
        Me.RefreshBtn.Image = Global.My.Resources.Resources.refresh_16x16_32
        Me.RefreshBtn.TooltipStringID = 170
        Me.RefreshBtn.ToolTipText = 170
        '
        'DropDownMenuItem1
        '
        Me.DropDownMenuItem1.BeginGroup = True
        Me.DropDownMenuItem1.Image = Global.My.Resources.Resources.gear_2_16x16_32
        Me.DropDownMenuItem1.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.OnDebuggerStartMenu, Me.EraseChipBtn, Me.LoadBtn, Me.SaveBtn})
        '
        'OnDebuggerStartMenu
        '
        Me.OnDebuggerStartMenu.ExtraText = ""
        Me.OnDebuggerStartMenu.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.DeleteChipOnStartBtn, Me.LoadFileOnDebuggerStartBtn})
        Me.OnDebuggerStartMenu.Text = "Start Options"
        Me.OnDebuggerStartMenu.TextStringID = 1910
        '
        'DeleteChipOnStartBtn
        '
        Me.DeleteChipOnStartBtn.Checked = True
        Me.DeleteChipOnStartBtn.ExtraText = ""
        Me.DeleteChipOnStartBtn.Text = "Delete"
        Me.DeleteChipOnStartBtn.TextStringID = 98
        '
        'LoadFileOnDebuggerStartBtn
        '
        Me.LoadFileOnDebuggerStartBtn.ExtraText = ""
        Me.LoadFileOnDebuggerStartBtn.Text = "Load File"
        Me.LoadFileOnDebuggerStartBtn.TextStringID = 1911
        '
        'EraseChipBtn
        '
        Me.EraseChipBtn.BeginGroup = True
        Me.EraseChipBtn.ExtraText = ""
        Me.EraseChipBtn.Image = Global.My.Resources.Resources.delete_16x16_32
        Me.EraseChipBtn.Text = "Erase Chip"
        Me.EraseChipBtn.TextStringID = 98
        '
        'LoadBtn
        '
        Me.LoadBtn.BeginGroup = True
        Me.LoadBtn.ExtraText = ""
        Me.LoadBtn.Image = Global.My.Resources.Resources.folder_open_16x16_32
        Me.LoadBtn.Text = "Load Data"
        Me.LoadBtn.TextStringID = 1911
        '
        'SaveBtn
        '
        Me.SaveBtn.ExtraText = ""
        Me.SaveBtn.Image = Global.My.Resources.Resources.floppy_disk_16x16_32
        Me.SaveBtn.Text = "Save"
        Me.SaveBtn.TextStringID = 176
        '
        'FastGrid1
        '
        Me.FastGrid1.BackColor = System.Drawing.SystemColors.Window
        FastColumn1.ImageIndex = -1
        FastColumn1.Name = "Address"
        FastColumn1.Text = "Address"
        FastColumn1.Width = 80
        FastColumn2.ImageIndex = -1
        FastColumn2.IsSortable = False
        FastColumn2.Name = "Column0"
        FastColumn2.Text = "7"
        FastColumn2.Width = 30
        FastColumn3.ImageIndex = -1
        FastColumn3.IsSortable = False
        FastColumn3.Name = "Column1"
        FastColumn3.Text = "6"
        FastColumn3.Width = 30
        FastColumn4.ImageIndex = -1
        FastColumn4.IsSortable = False
        FastColumn4.Name = "Column2"
        FastColumn4.Text = "5"
        FastColumn4.Width = 30
        FastColumn5.ImageIndex = -1
        FastColumn5.IsSortable = False
        FastColumn5.Name = "Column3"
        FastColumn5.Text = "4"
        FastColumn5.Width = 30
        FastColumn6.ImageIndex = -1
        FastColumn6.IsSortable = False
        FastColumn6.Name = "Column4"
        FastColumn6.Text = "3"
        FastColumn6.Width = 30
        FastColumn7.ImageIndex = -1
        FastColumn7.IsSortable = False
        FastColumn7.Name = "Column5"
        FastColumn7.Text = "2"
        FastColumn7.Width = 30
        FastColumn8.ImageIndex = -1
        FastColumn8.IsSortable = False
        FastColumn8.Name = "Column6"
        FastColumn8.Text = "1"
        FastColumn8.Width = 30
        FastColumn9.ImageIndex = -1
        FastColumn9.IsSortable = False
        FastColumn9.Name = "Column7"
        FastColumn9.Text = "0"
        FastColumn9.Width = 30
        Me.FastGrid1.Columns.AddRange(New Bridalio.Windows.Forms.FastColumn() {FastColumn1, FastColumn2, FastColumn3, FastColumn4, FastColumn5, FastColumn6, FastColumn7, FastColumn8, FastColumn9})
        Me.FastGrid1.Cursor = System.Windows.Forms.Cursors.Default
        Me.FastGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FastGrid1.DragBox = New System.Drawing.Rectangle(0, 0, 0, 0)
        Me.FastGrid1.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.FastGrid1.HotColumn = Nothing
        Me.FastGrid1.Location = New System.Drawing.Point(0, 24)
        Me.FastGrid1.Name = "FastGrid1"
        Me.FastGrid1.RowHeaderWidth = 0
        Me.FastGrid1.ShowFullGrid = False
        Me.FastGrid1.ShowRowHeaders = False
        Me.FastGrid1.Size = New System.Drawing.Size(400, 280)
        Me.FastGrid1.TabIndex = 1
        Me.FastGrid1.TopRow = Nothing
        Me.FastGrid1.UserDragDrop = True
        '
        'ExternalRam
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FastGrid1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Name = "ExternalRam"
        Me.Size = New System.Drawing.Size(400, 304)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolBar1 As TD.SandBar.ToolBar
    Friend WithEvents BtnBin As Bridalio.Windows.Forms.BxSandbarButtonItem
    Friend WithEvents BtnDec As Bridalio.Windows.Forms.BxSandbarButtonItem
    Friend WithEvents BtnHex As Bridalio.Windows.Forms.BxSandbarButtonItem
    Friend WithEvents FastGrid1 As Bridalio.Windows.Forms.FastGrid
    Friend WithEvents DropDownMenuItem1 As TD.SandBar.DropDownMenuItem
    Friend WithEvents OnDebuggerStartMenu As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents DeleteChipOnStartBtn As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents LoadFileOnDebuggerStartBtn As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents LoadBtn As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents SaveBtn As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents EraseChipBtn As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents RefreshBtn As Bridalio.Windows.Forms.BxSandbarButtonItem

End Class
End Namespace
