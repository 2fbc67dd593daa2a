Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxCodeExplorer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxCodeExplorer))
        Me.ToolBar1 = New TD.SandBar.ToolBar
        Me.ButtonItem1 = New TD.SandBar.ButtonItem
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.FastGrid1 = New Bridalio.Windows.Forms.FastGrid
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.Guid = New System.Guid("8dae1408-1cff-4ae1-893b-1049db01ddb1")
        Me.ToolBar1.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.ButtonItem1})
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Size = New System.Drawing.Size(186, 24)
        Me.ToolBar1.TabIndex = 0
        Me.ToolBar1.Text = "ToolBar1"
        '
        'ButtonItem1
        '
        Me.ButtonItem1.Image = My.Resources.Resources.GoToCode
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "category.png")
        Me.ImageList1.Images.SetKeyName(1, "function.png")
        '
        'FastGrid1
        '
        Me.FastGrid1.BackColor = System.Drawing.SystemColors.Window
        Me.FastGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FastGrid1.HotColumn = Nothing
        Me.FastGrid1.HotTracking = False
        Me.FastGrid1.ImageList = Me.ImageList1
        Me.FastGrid1.Location = New System.Drawing.Point(0, 24)
        Me.FastGrid1.Name = "FastGrid1"
        Me.FastGrid1.NormalDragDrop = True
        Me.FastGrid1.Readonly = True
        Me.FastGrid1.RowHeaderWidth = 0
        Me.FastGrid1.RowResizing = False
        Me.FastGrid1.ShowColumnHeaders = False
        Me.FastGrid1.ShowRowHeaders = False
        Me.FastGrid1.Size = New System.Drawing.Size(186, 217)
        Me.FastGrid1.TabIndex = 1
        Me.FastGrid1.TopRow = Nothing
        Me.FastGrid1.UserDragDrop = True
        '
        'BxCodeExplorer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FastGrid1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Name = "BxCodeExplorer"
        Me.Size = New System.Drawing.Size(186, 241)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolBar1 As TD.SandBar.ToolBar
    Friend WithEvents ButtonItem1 As TD.SandBar.ButtonItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents FastGrid1 As Bridalio.Windows.Forms.FastGrid
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList

End Class
End Namespace
