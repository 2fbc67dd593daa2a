Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxWikiViewer
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.ToolBar1 = New TD.SandBar.ToolBar
        Me.GotoProjectHomeButton = New Bridalio.Windows.Forms.BxSandbarButtonItem
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser
        Me.BxSandbarButtonItem1 = New Bridalio.Windows.Forms.BxSandbarButtonItem
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.Guid = New System.Guid("7a2eea39-5c88-45f4-86d2-983136fd4d53")
        Me.ToolBar1.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.GotoProjectHomeButton, Me.BxSandbarButtonItem1})
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Size = New System.Drawing.Size(594, 24)
        Me.ToolBar1.TabIndex = 0
        Me.ToolBar1.Text = "ToolBar1"
        '
        'GotoProjectHomeButton
        '
        Me.GotoProjectHomeButton.ExtraText = ""
        Me.GotoProjectHomeButton.Image = Global.My.Resources.Resources.home_16x16
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 24)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(594, 385)
        Me.WebBrowser1.TabIndex = 1
        '
        'BxSandbarButtonItem1
        '
        Me.BxSandbarButtonItem1.ExtraText = ""
        Me.BxSandbarButtonItem1.Image = Global.My.Resources.Resources.refresh_16x16
        '
        'BxWikiViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Name = "BxWikiViewer"
        Me.Size = New System.Drawing.Size(594, 409)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolBar1 As TD.SandBar.ToolBar
    Friend WithEvents GotoProjectHomeButton As Bridalio.Windows.Forms.BxSandbarButtonItem
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents BxSandbarButtonItem1 As Bridalio.Windows.Forms.BxSandbarButtonItem

End Class
End Namespace
