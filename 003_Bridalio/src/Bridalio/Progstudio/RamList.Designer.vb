Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RamList
    Inherits System.Windows.Forms.UserControl

    'Das UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim FastColumn1 As Bridalio.Windows.Forms.FastColumn = New Bridalio.Windows.Forms.FastColumn
        Dim FastColumn2 As Bridalio.Windows.Forms.FastColumn = New Bridalio.Windows.Forms.FastColumn
        Me.ToolBar1 = New TD.SandBar.ToolBar
        Me.BtnBin = New TD.SandBar.ButtonItem
        Me.BtnDec = New TD.SandBar.ButtonItem
        Me.BtnHex = New TD.SandBar.ButtonItem
        Me.LabelItem1 = New TD.SandBar.LabelItem
        Me.FastGrid1 = New Bridalio.Windows.Forms.FastGrid
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.Guid = New System.Guid("19580f38-8436-4063-bd6a-c4c172918d99")
        Me.ToolBar1.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnBin, Me.BtnDec, Me.BtnHex, Me.LabelItem1})
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Renderer = New TD.SandBar.WhidbeyRenderer
        Me.ToolBar1.Size = New System.Drawing.Size(400, 24)
        Me.ToolBar1.TabIndex = 0
        Me.ToolBar1.Text = "ToolBar1"
        '
        'BtnBin
        '
        Me.BtnBin.Image = My.Resources.Resources.binary_range_16x16
        '
        'BtnDec
        '
        Me.BtnDec.Image = My.Resources.Resources.decimal_range_16x16
        '
        'BtnHex
        '
        Me.BtnHex.Checked = True
        Me.BtnHex.Image = My.Resources.Resources.hex_range_16x16
        '
        'LabelItem1
        '
        Me.LabelItem1.BeginGroup = True
        Me.LabelItem1.Text = "Number Base"
        '
        'FastGrid1
        '
        Me.FastGrid1.AllowDrop = True
        Me.FastGrid1.BackColor = System.Drawing.SystemColors.Window
        FastColumn1.Bounds = New System.Drawing.Rectangle(0, 0, 80, 20)
        FastColumn1.Height = 20
        FastColumn1.ImageIndex = -1
        FastColumn1.Text = "R0"
        FastColumn1.Width = 80
        FastColumn1.X = 0
        FastColumn1.Y = 0
        FastColumn2.Bounds = New System.Drawing.Rectangle(80, 0, 200, 20)
        FastColumn2.Height = 20
        FastColumn2.ImageIndex = -1
        FastColumn2.IsSortable = False
        FastColumn2.Text = "Wert"
        FastColumn2.Width = 200
        FastColumn2.X = 80
        FastColumn2.Y = 0
        Me.FastGrid1.Columns.Add(FastColumn1)
        Me.FastGrid1.Columns.Add(FastColumn2)
        Me.FastGrid1.Cursor = System.Windows.Forms.Cursors.Default
        Me.FastGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FastGrid1.HotColumn = Nothing
        Me.FastGrid1.HotTracking = False
        Me.FastGrid1.ImageList = Nothing
        Me.FastGrid1.Location = New System.Drawing.Point(0, 24)
        Me.FastGrid1.Name = "FastGrid1"
        Me.FastGrid1.RowHeaderWidth = 0
        Me.FastGrid1.RowResizing = False
        Me.FastGrid1.ShowRowHeaders = False
        Me.FastGrid1.Size = New System.Drawing.Size(400, 126)
        Me.FastGrid1.TabIndex = 1
        Me.FastGrid1.TopRow = Nothing
        Me.FastGrid1.UserDragDrop = True
        '
        'RamList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FastGrid1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Name = "RamList"
        Me.Size = New System.Drawing.Size(400, 150)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolBar1 As TD.SandBar.ToolBar
    Friend WithEvents BtnBin As TD.SandBar.ButtonItem
    Friend WithEvents BtnDec As TD.SandBar.ButtonItem
    Friend WithEvents BtnHex As TD.SandBar.ButtonItem
    Friend WithEvents FastGrid1 As Bridalio.Windows.Forms.FastGrid
    Friend WithEvents LabelItem1 As TD.SandBar.LabelItem

End Class
End Namespace
