Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SourceEditorTopMenu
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
        Me.ToolBar1 = New TD.SandBar.ToolBar
        Me.FilterButton = New TD.SandBar.ButtonItem
        Me.SortButton = New TD.SandBar.ButtonItem
        Me.ComboboxHost = New Bridalio.Windows.Forms.BxSandbarCombobox
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolBar1.Guid = New System.Guid("5aa34314-9cba-4649-9615-7df1345b63b8")
        Me.ToolBar1.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.FilterButton, Me.SortButton, Me.ComboboxHost})
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Size = New System.Drawing.Size(255, 24)
        Me.ToolBar1.TabIndex = 0
        Me.ToolBar1.Text = "ToolBar1"
        '
        'FilterButton
        '
        Me.FilterButton.Image = My.Resources.Resources.funnel
        '
        'SortButton
        '
        Me.SortButton.Image = My.Resources.Resources.sort_az_descending
        '
        'ComboboxHost
        '
        Me.ComboboxHost.ControlHeight = 21
        Me.ComboboxHost.MinimumControlWidth = 200
        '
        'SourceEditorTopMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolBar1)
        Me.Name = "SourceEditorTopMenu"
        Me.Size = New System.Drawing.Size(255, 24)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolBar1 As TD.SandBar.ToolBar
    Friend WithEvents FilterButton As TD.SandBar.ButtonItem
    Friend WithEvents SortButton As TD.SandBar.ButtonItem
    Friend WithEvents ComboboxHost As Bridalio.Windows.Forms.BxSandbarCombobox

End Class
End Namespace
