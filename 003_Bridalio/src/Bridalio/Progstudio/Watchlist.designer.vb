Imports Bridalio.Shared
Imports Bridalio.Shared.Collections
Imports TD.SandBar
Imports Bridalio.Localizer

Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Watchlist
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Watchlist))
        Me.ToolBar1 = New TD.SandBar.ToolBar()
        Me.BtnAdd = New Bridalio.Windows.Forms.BxSandbarButtonItem()
        Me.BtnNewFolder = New Bridalio.Windows.Forms.BxSandbarButtonItem()
        Me.BtnDelete = New Bridalio.Windows.Forms.BxSandbarButtonItem()
        Me.BtnDisplayBin = New Bridalio.Windows.Forms.BxSandbarButtonItem()
        Me.BtnDisplayDec = New Bridalio.Windows.Forms.BxSandbarButtonItem()
        Me.BtnDisplayHex = New Bridalio.Windows.Forms.BxSandbarButtonItem()
        Me.ButtonItem1 = New TD.SandBar.ButtonItem()
        Me.SelectGridLineButton = New TD.SandBar.ButtonItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.WatchGridControl = New Bridalio.Progstudio.WatchGrid()
        Me.EditTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.Guid = New System.Guid("a38b6eaa-9ab6-4663-9f05-28f4916053f7")
        Me.ToolBar1.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnAdd, Me.BtnNewFolder, Me.BtnDelete, Me.BtnDisplayBin, Me.BtnDisplayDec, Me.BtnDisplayHex, Me.ButtonItem1, Me.SelectGridLineButton})
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Renderer = New TD.SandBar.WhidbeyRenderer()
        Me.ToolBar1.Size = New System.Drawing.Size(271, 24)
        Me.ToolBar1.TabIndex = 0
        Me.ToolBar1.Text = "ToolBar1"
        '
        'BtnAdd
        '
        Me.BtnAdd.ExtraText = ""
        Me.BtnAdd.Image = My.Resources.Resources.add2_16x16
        Me.BtnAdd.TooltipStringID = 1036
        Me.BtnAdd.ToolTipText = "Add new symbol"
        '
        'BtnNewFolder
        '
        Me.BtnNewFolder.ExtraText = ""
        Me.BtnNewFolder.Image = My.Resources.Resources.vista_folder_new_16x16_321
        Me.BtnNewFolder.TooltipStringID = 551
        Me.BtnNewFolder.ToolTipText = "Create Folder"
        '
        'BtnDelete
        '
        Me.BtnDelete.BeginGroup = True
        Me.BtnDelete.Enabled = False
        Me.BtnDelete.ExtraText = ""
        Me.BtnDelete.Image = My.Resources.Resources.delete_16x16_32
        Me.BtnDelete.TooltipStringID = 94
        Me.BtnDelete.ToolTipText = "Delete"
        '
        'BtnDisplayBin
        '
        Me.BtnDisplayBin.BeginGroup = True
        Me.BtnDisplayBin.ExtraText = ""
        Me.BtnDisplayBin.Image = My.Resources.Resources.binary_range_16x16
        Me.BtnDisplayBin.TooltipStringID = 750
        Me.BtnDisplayBin.ToolTipText = "Binary Base"
        '
        'BtnDisplayDec
        '
        Me.BtnDisplayDec.Checked = True
        Me.BtnDisplayDec.ExtraText = ""
        Me.BtnDisplayDec.Image = My.Resources.Resources.decimal_range_16x16
        Me.BtnDisplayDec.TooltipStringID = 751
        Me.BtnDisplayDec.ToolTipText = "Decimal Base"
        '
        'BtnDisplayHex
        '
        Me.BtnDisplayHex.ExtraText = ""
        Me.BtnDisplayHex.Image = My.Resources.Resources.hex_range_16x16
        Me.BtnDisplayHex.TooltipStringID = 752
        Me.BtnDisplayHex.ToolTipText = "Hexadecimal Base"
        '
        'ButtonItem1
        '
        Me.ButtonItem1.Image = My.Resources.Resources.refresh_16x16_32
        '
        'SelectGridLineButton
        '
        Me.SelectGridLineButton.Image = My.Resources.Resources.table2_vertical_Grid_16x16_32
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Zoom16x16.ico")
        Me.ImageList1.Images.SetKeyName(1, "Portmap16x16.ico")
        Me.ImageList1.Images.SetKeyName(2, "16x16Cross.ico")
        Me.ImageList1.Images.SetKeyName(3, "Register4_16x16.ico")
        Me.ImageList1.Images.SetKeyName(4, "circuit_16x16.ico")
        Me.ImageList1.Images.SetKeyName(5, "chip_16x16.ico")
        '
        'WatchGridControl
        '
        Me.WatchGridControl.BackColor = System.Drawing.SystemColors.Window
        Me.WatchGridControl.Cursor = System.Windows.Forms.Cursors.Default
        Me.WatchGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WatchGridControl.DragBox = New System.Drawing.Rectangle(0, 0, 0, 0)
        Me.WatchGridControl.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WatchGridControl.HotColumn = Nothing
        Me.WatchGridControl.ImageList = Me.ImageList1
        Me.WatchGridControl.Location = New System.Drawing.Point(0, 24)
        Me.WatchGridControl.Name = "Watchgrid"
        Me.WatchGridControl.NumberBase = Bridalio.Shared.BxTypes.BxNumberBase.Decimal
        Me.WatchGridControl.RowHeaderWidth = 0
        Me.WatchGridControl.ShowFullGrid = False
        Me.WatchGridControl.ShowRowHeaders = False
        Me.WatchGridControl.ShowTreeLines = True
        Me.WatchGridControl.Size = New System.Drawing.Size(271, 244)
        Me.WatchGridControl.TabIndex = 1
        Me.WatchGridControl.TopRow = Nothing
        Me.WatchGridControl.UserDragDrop = True
        '
        'EditTimer
        '
        '
        'Watchlist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.WatchGridControl)
        Me.Controls.Add(Me.ToolBar1)
        Me.Name = "Watchlist"
        Me.Size = New System.Drawing.Size(271, 268)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ToolBar1 As TD.SandBar.ToolBar
    Private WithEvents BtnNewFolder As Bridalio.Windows.Forms.BxSandbarButtonItem
    Private WithEvents BtnDelete As Bridalio.Windows.Forms.BxSandbarButtonItem
    Private WithEvents BtnDisplayBin As Bridalio.Windows.Forms.BxSandbarButtonItem
    Private WithEvents BtnDisplayDec As Bridalio.Windows.Forms.BxSandbarButtonItem
    Private WithEvents BtnDisplayHex As Bridalio.Windows.Forms.BxSandbarButtonItem
    Private WithEvents WatchGridControl As WatchGrid
    Private WithEvents ImageList1 As System.Windows.Forms.ImageList
    Private WithEvents BtnAdd As Bridalio.Windows.Forms.BxSandbarButtonItem
    Friend WithEvents ButtonItem1 As TD.SandBar.ButtonItem
    Friend WithEvents SelectGridLineButton As TD.SandBar.ButtonItem
    Friend WithEvents EditTimer As System.Windows.Forms.Timer

End Class
End Namespace
