Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxSystemProperties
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim BxVSLikeTabPage1 As Global.Bridalio.Windows.Forms.BXVSLikeTabPage = New Global.Bridalio.Windows.Forms.BXVSLikeTabPage
        Dim BxVSLikeTabPage2 As Global.Bridalio.Windows.Forms.BXVSLikeTabPage = New Global.Bridalio.Windows.Forms.BXVSLikeTabPage
        Dim BxVSLikeTabPage3 As Global.Bridalio.Windows.Forms.BXVSLikeTabPage = New Global.Bridalio.Windows.Forms.BXVSLikeTabPage
        Dim BxVSLikeTabPage4 As Global.Bridalio.Windows.Forms.BXVSLikeTabPage = New Global.Bridalio.Windows.Forms.BXVSLikeTabPage
        Me.ToolBar1 = New TD.SandBar.ToolBar
        Me.LabelItem1 = New TD.SandBar.LabelItem
        Me.BxPropertiesTabControl1 = New Global.Bridalio.Windows.Forms.BxVSLikeTabControl
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.Guid = New System.Guid("6f1c2a3e-0b4d-4e5f-9a7b-1c2d3e4f5a6b")
        Me.ToolBar1.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.LabelItem1})
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Size = New System.Drawing.Size(706, 21)
        Me.ToolBar1.TabIndex = 1
        Me.ToolBar1.Text = "ToolBar1"
        '
        'LabelItem1
        '
        Me.LabelItem1.Text = "LabelItem1"
        '
        'BxPropertiesTabControl1
        '
        Me.BxPropertiesTabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxPropertiesTabControl1.Location = New System.Drawing.Point(10, 27)
        Me.BxPropertiesTabControl1.Name = "BxPropertiesTabControl1"
        BxVSLikeTabPage1.Text = "Page1"
        BxVSLikeTabPage1.TextStringID = 630
        BxVSLikeTabPage2.Text = "Page2"
        BxVSLikeTabPage2.TextStringID = 1772
        BxVSLikeTabPage3.Text = "Page3"
        BxVSLikeTabPage3.TextStringID = 937
        BxVSLikeTabPage4.Text = "Page4"
        Me.BxPropertiesTabControl1.Pages.Add(BxVSLikeTabPage1)
        Me.BxPropertiesTabControl1.Pages.Add(BxVSLikeTabPage2)
        Me.BxPropertiesTabControl1.Pages.Add(BxVSLikeTabPage3)
        Me.BxPropertiesTabControl1.Pages.Add(BxVSLikeTabPage4)
        Me.BxPropertiesTabControl1.SelectedIndex = 0
        Me.BxPropertiesTabControl1.Size = New System.Drawing.Size(693, 573)
        Me.BxPropertiesTabControl1.TabIndex = 5
        '
        'BxSystemProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BxPropertiesTabControl1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Name = "BxSystemProperties"
        Me.Size = New System.Drawing.Size(706, 603)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolBar1 As TD.SandBar.ToolBar
    Friend WithEvents LabelItem1 As TD.SandBar.LabelItem
    Friend WithEvents BxPropertiesTabControl1 As Global.Bridalio.Windows.Forms.BxVSLikeTabControl
End Class
End Namespace
