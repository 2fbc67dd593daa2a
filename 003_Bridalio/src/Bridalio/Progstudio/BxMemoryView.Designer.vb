Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxMemoryView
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
        Me.DirectButton = New TD.SandBar.ButtonItem
        Me.IDataButton = New TD.SandBar.ButtonItem
        Me.XDataButton = New TD.SandBar.ButtonItem
        Me.CodeButton = New TD.SandBar.ButtonItem
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.Guid = New System.Guid("1e009505-58b9-4b2a-bc95-48d1f64db7c0")
        Me.ToolBar1.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.DirectButton, Me.IDataButton, Me.XDataButton, Me.CodeButton})
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Size = New System.Drawing.Size(597, 21)
        Me.ToolBar1.TabIndex = 0
        Me.ToolBar1.Text = "ToolBar1"
        '
        'DirectButton
        '
        Me.DirectButton.Checked = True
        Me.DirectButton.Text = "Direct"
        '
        'IDataButton
        '
        Me.IDataButton.Text = "IData"
        '
        'XDataButton
        '
        Me.XDataButton.Text = "XData"
        '
        'CodeButton
        '
        Me.CodeButton.Text = "Code"
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.HideSelection = False
        Me.TextBox1.Location = New System.Drawing.Point(0, 21)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(597, 229)
        Me.TextBox1.TabIndex = 1
        '
        'BxMemoryView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Name = "BxMemoryView"
        Me.Size = New System.Drawing.Size(597, 250)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolBar1 As TD.SandBar.ToolBar
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents DirectButton As TD.SandBar.ButtonItem
    Friend WithEvents IDataButton As TD.SandBar.ButtonItem
    Friend WithEvents CodeButton As TD.SandBar.ButtonItem
    Friend WithEvents XDataButton As TD.SandBar.ButtonItem
End Class
End Namespace
