Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxGlobalLabelViewCtrl
    Inherits System.Windows.Forms.UserControl

#Region " Vom Windows Form Designer generierter Code "

    'UserControl überschreibt den Löschvorgang zum Bereinigen der Komponentenliste.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'HINWEIS: Die folgende Prozedur ist für den Windows Form Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolBar1 = New TD.SandBar.ToolBar
        Me.BinButton = New TD.SandBar.ButtonItem
        Me.DecButton = New TD.SandBar.ButtonItem
        Me.HexButton = New TD.SandBar.ButtonItem
        Me.RefreshButton = New TD.SandBar.ButtonItem
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Progress1 = New Bridalio.Windows.Forms.Progress
        Me.FastGrid1 = New Bridalio.Windows.Forms.FastGrid
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.Guid = New System.Guid("b0a28c6f-655a-4432-a1a4-0bd4511ff1ce")
        Me.ToolBar1.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BinButton, Me.DecButton, Me.HexButton, Me.RefreshButton})
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Size = New System.Drawing.Size(487, 24)
        Me.ToolBar1.TabIndex = 1
        Me.ToolBar1.Text = "ToolBar1"
        '
        'BinButton
        '
        Me.BinButton.Image = My.Resources.Resources.binary_range_16x16
        '
        'DecButton
        '
        Me.DecButton.Image = My.Resources.Resources.decimal_range_16x16
        '
        'HexButton
        '
        Me.HexButton.Checked = True
        Me.HexButton.Image = My.Resources.Resources.hex_range_16x16
        '
        'RefreshButton
        '
        Me.RefreshButton.BeginGroup = True
        Me.RefreshButton.Image = My.Resources.Resources.refresh_16x16
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'Progress1
        '
        Me.Progress1.BackColor = System.Drawing.Color.White
        Me.Progress1.Description = "Please wait... Analyzing"
        Me.Progress1.Location = New System.Drawing.Point(69, 169)
        Me.Progress1.Name = "Progress1"
        Me.Progress1.ShowBorder = False
        Me.Progress1.Size = New System.Drawing.Size(221, 45)
        Me.Progress1.TabIndex = 2
        Me.Progress1.Visible = False
        Me.Progress1.WaitAnimationON = False
        '
        'FastGrid1
        '
        Me.FastGrid1.BackColor = System.Drawing.SystemColors.Window
        Me.FastGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FastGrid1.ShowTreeLines = False
        Me.FastGrid1.HotColumn = Nothing
        Me.FastGrid1.HotTracking = False
        Me.FastGrid1.ImageList = Nothing
        Me.FastGrid1.Location = New System.Drawing.Point(0, 24)
        Me.FastGrid1.Name = "FastGrid1"
        Me.FastGrid1.RowHeaderWidth = 0
        Me.FastGrid1.RowResizing = False
        Me.FastGrid1.ShowRowHeaders = False
        Me.FastGrid1.Size = New System.Drawing.Size(487, 357)
        Me.FastGrid1.TabIndex = 0
        Me.FastGrid1.TopRow = Nothing
        Me.FastGrid1.UserDragDrop = False
        '
        'BxGlobalLabelViewCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.Progress1)
        Me.Controls.Add(Me.FastGrid1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Name = "BxGlobalLabelViewCtrl"
        Me.Size = New System.Drawing.Size(487, 381)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FastGrid1 As Bridalio.Windows.Forms.FastGrid
    Friend WithEvents ToolBar1 As TD.SandBar.ToolBar
    Friend WithEvents BinButton As TD.SandBar.ButtonItem
    Friend WithEvents DecButton As TD.SandBar.ButtonItem
    Friend WithEvents HexButton As TD.SandBar.ButtonItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents RefreshButton As TD.SandBar.ButtonItem
    Friend WithEvents Progress1 As Bridalio.Windows.Forms.Progress
#End Region

End Class
End Namespace
