Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MonitorControl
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
        Me.ToolBar1 = New TD.SandBar.ToolBar
        Me.FastMonitor1 = New Bridalio.Monitor.FastMonitor
        Me.BtnMonitorEnabled = New TD.SandBar.ButtonItem
        Me.BtnNewChannel = New TD.SandBar.ButtonItem
        Me.BtnRemoveChannel = New TD.SandBar.ButtonItem
        Me.BtnRemoveAllChannels = New TD.SandBar.ButtonItem
        Me.BtnBinBase = New TD.SandBar.ButtonItem
        Me.BtnDecBase = New TD.SandBar.ButtonItem
        Me.BtnHexBase = New TD.SandBar.ButtonItem
        Me.BtnZoomIn = New TD.SandBar.ButtonItem
        Me.BtnZoomOut = New TD.SandBar.ButtonItem
        Me.BtnDefaultZoom = New TD.SandBar.ButtonItem
        Me.BtnDrawPeeks = New TD.SandBar.ButtonItem
        Me.BtnDrawLines = New TD.SandBar.ButtonItem
        Me.BtnDrawBars = New TD.SandBar.ButtonItem
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.Guid = New System.Guid("da29d08d-092a-46ea-9a87-e2b2ad6b5db4")
        Me.ToolBar1.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnMonitorEnabled, Me.BtnNewChannel, Me.BtnRemoveChannel, Me.BtnRemoveAllChannels, Me.BtnBinBase, Me.BtnDecBase, Me.BtnHexBase, Me.BtnZoomIn, Me.BtnZoomOut, Me.BtnDefaultZoom, Me.BtnDrawPeeks, Me.BtnDrawLines, Me.BtnDrawBars})
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Renderer = New TD.SandBar.WhidbeyRenderer
        Me.ToolBar1.Size = New System.Drawing.Size(454, 24)
        Me.ToolBar1.TabIndex = 0
        Me.ToolBar1.Text = "ToolBar1"
        '
        'FastMonitor1
        '
        Me.FastMonitor1.AllowDrop = True
        Me.FastMonitor1.ChannelDrawMethod = Bridalio.Monitor.ChannelDrawMethod.Continuous
        Me.FastMonitor1.Debugging = False
        Me.FastMonitor1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FastMonitor1.Location = New System.Drawing.Point(0, 24)
        Me.FastMonitor1.Name = "FastMonitor1"
        Me.FastMonitor1.Size = New System.Drawing.Size(454, 126)
        Me.FastMonitor1.TabIndex = 1
        '
        'BtnMonitorEnabled
        '
        Me.BtnMonitorEnabled.Image = Global.My.Resources.Resources.record_16x16
        '
        'BtnNewChannel
        '
        Me.BtnNewChannel.BeginGroup = True
        Me.BtnNewChannel.Image = Global.My.Resources.Resources.add_channel_16x16
        '
        'BtnRemoveChannel
        '
        Me.BtnRemoveChannel.Image = Global.My.Resources.Resources.delete_channel
        '
        'BtnRemoveAllChannels
        '
        Me.BtnRemoveAllChannels.Image = Global.My.Resources.Resources.delete_all_channels_16x16
        '
        'BtnBinBase
        '
        Me.BtnBinBase.BeginGroup = True
        Me.BtnBinBase.Image = Global.My.Resources.Resources.binary_range_16x16
        '
        'BtnDecBase
        '
        Me.BtnDecBase.Checked = True
        Me.BtnDecBase.Image = Global.My.Resources.Resources.decimal_range_16x16
        '
        'BtnHexBase
        '
        Me.BtnHexBase.Image = Global.My.Resources.Resources.hex_range_16x16
        '
        'BtnZoomIn
        '
        Me.BtnZoomIn.BeginGroup = True
        Me.BtnZoomIn.Image = Global.My.Resources.Resources.zoom_in_16x16
        '
        'BtnZoomOut
        '
        Me.BtnZoomOut.Image = Global.My.Resources.Resources.zoom_out_16x16
        '
        'BtnDefaultZoom
        '
        Me.BtnDefaultZoom.Image = Global.My.Resources.Resources.zoom_16x16
        '
        'BtnDrawPeeks
        '
        Me.BtnDrawPeeks.BeginGroup = True
        Me.BtnDrawPeeks.Checked = True
        Me.BtnDrawPeeks.Image = Global.My.Resources.Resources.peeks_16x16
        '
        'BtnDrawLines
        '
        Me.BtnDrawLines.Image = Global.My.Resources.Resources.lines_16x16
        '
        'BtnDrawBars
        '
        Me.BtnDrawBars.Image = Global.My.Resources.Resources.bars_16x16
        '
        'MonitorControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FastMonitor1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Name = "MonitorControl"
        Me.Size = New System.Drawing.Size(454, 150)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolBar1 As TD.SandBar.ToolBar
    Friend WithEvents FastMonitor1 As Bridalio.Monitor.FastMonitor
    Friend WithEvents BtnZoomIn As TD.SandBar.ButtonItem
    Friend WithEvents BtnZoomOut As TD.SandBar.ButtonItem
    Friend WithEvents BtnDefaultZoom As TD.SandBar.ButtonItem
    Friend WithEvents BtnBinBase As TD.SandBar.ButtonItem
    Friend WithEvents BtnDecBase As TD.SandBar.ButtonItem
    Friend WithEvents BtnHexBase As TD.SandBar.ButtonItem
    Friend WithEvents BtnDrawPeeks As TD.SandBar.ButtonItem
    Friend WithEvents BtnDrawLines As TD.SandBar.ButtonItem
    Friend WithEvents BtnDrawBars As TD.SandBar.ButtonItem
    Friend WithEvents BtnNewChannel As TD.SandBar.ButtonItem
    Friend WithEvents BtnRemoveChannel As TD.SandBar.ButtonItem
    Friend WithEvents BtnRemoveAllChannels As TD.SandBar.ButtonItem
    Friend WithEvents BtnMonitorEnabled As TD.SandBar.ButtonItem

End Class
End Namespace
