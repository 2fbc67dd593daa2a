Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxDeviceList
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

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ToolBar1 = New TD.SandBar.ToolBar
        Me.UpdateDeviceListButton = New TD.SandBar.ButtonItem
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.Guid = New System.Guid("b1215d4d-c037-4d6e-b6b3-5d4b7a478490")
        Me.ToolBar1.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.UpdateDeviceListButton})
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Size = New System.Drawing.Size(313, 24)
        Me.ToolBar1.TabIndex = 1
        Me.ToolBar1.Text = "ToolBar1"
        '
        'UpdateDeviceListButton
        '
        Me.UpdateDeviceListButton.Image = My.Resources.Resources.refresh_16x16
        Me.UpdateDeviceListButton.ToolTipText = "Update device list"
        '
        'ListBox1
        '
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.IntegralHeight = False
        Me.ListBox1.Location = New System.Drawing.Point(0, 24)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(313, 315)
        Me.ListBox1.TabIndex = 2
        '
        'BxDeviceList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Name = "BxDeviceList"
        Me.Size = New System.Drawing.Size(313, 339)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ToolBar1 As TD.SandBar.ToolBar
    Private WithEvents UpdateDeviceListButton As TD.SandBar.ButtonItem
    Private WithEvents ListBox1 As System.Windows.Forms.ListBox
End Class
End Namespace
