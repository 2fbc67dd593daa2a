<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StartScreen
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.lblSpace = New Bridalio.Windows.Forms.BxLabel()
        Me.btnSoftwareOptions = New Bridalio.Windows.Forms.BxGdiButton()
        Me.btnHexEditor = New Bridalio.Windows.Forms.BxGdiButton()
        Me.btnProduction = New Bridalio.Windows.Forms.BxGdiButton()
        Me.btnReadChip = New Bridalio.Windows.Forms.BxGdiButton()
        Me.btnCopyChip = New Bridalio.Windows.Forms.BxGdiButton()
        Me.btnProgramChip = New Bridalio.Windows.Forms.BxGdiButton()
        Me.btnShowVideo = New Bridalio.Windows.Forms.BxGdiButton()
        Me.LeftSpacerPanel = New System.Windows.Forms.Panel()
        Me.RightSpacerPanel = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'lblSpace
        '
        Me.lblSpace.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSpace.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpace.Location = New System.Drawing.Point(30, 0)
        Me.lblSpace.Name = "lblSpace"
        Me.lblSpace.Padding = New System.Windows.Forms.Padding(20, 0, 0, 7)
        Me.lblSpace.Size = New System.Drawing.Size(485, 50)
        Me.lblSpace.SkipEvents = False
        Me.lblSpace.TabIndex = 153
        Me.lblSpace.Text = "Was möchten Sie tun?"
        Me.lblSpace.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lblSpace.TextStringID = 1242
        '
        'btnSoftwareOptions
        '
        Me.btnSoftwareOptions.BackColor = System.Drawing.Color.Transparent
        Me.btnSoftwareOptions.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSoftwareOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnSoftwareOptions.FakeEnabled = False
        Me.btnSoftwareOptions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSoftwareOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSoftwareOptions.HideButtonBounds = True
        Me.btnSoftwareOptions.Image = My.Resources.Resources.pe_options_mode1
        Me.btnSoftwareOptions.Location = New System.Drawing.Point(30, 338)
        Me.btnSoftwareOptions.Name = "btnSoftwareOptions"
        Me.btnSoftwareOptions.RaiseClickedOnButtonClicked = False
        Me.btnSoftwareOptions.Renderer = Bridalio.Windows.Forms.BxRenderer.Flat
        Me.btnSoftwareOptions.Size = New System.Drawing.Size(485, 48)
        Me.btnSoftwareOptions.TabIndex = 151
        Me.btnSoftwareOptions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSoftwareOptions.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnSoftwareOptions.TextStringID = 1240
        Me.btnSoftwareOptions.TextWithColon = False
        Me.btnSoftwareOptions.Title = Nothing
        Me.btnSoftwareOptions.TitleColor = System.Drawing.SystemColors.ControlText
        '
        'btnHexEditor
        '
        Me.btnHexEditor.BackColor = System.Drawing.Color.Transparent
        Me.btnHexEditor.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnHexEditor.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnHexEditor.FakeEnabled = False
        Me.btnHexEditor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHexEditor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnHexEditor.HideButtonBounds = True
        Me.btnHexEditor.Image = My.Resources.Resources.pe_edit_mode
        Me.btnHexEditor.Location = New System.Drawing.Point(30, 290)
        Me.btnHexEditor.Name = "btnHexEditor"
        Me.btnHexEditor.RaiseClickedOnButtonClicked = False
        Me.btnHexEditor.Renderer = Bridalio.Windows.Forms.BxRenderer.Flat
        Me.btnHexEditor.Size = New System.Drawing.Size(485, 48)
        Me.btnHexEditor.TabIndex = 150
        Me.btnHexEditor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHexEditor.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnHexEditor.TextStringID = 1239
        Me.btnHexEditor.TextWithColon = False
        Me.btnHexEditor.Title = Nothing
        Me.btnHexEditor.TitleColor = System.Drawing.SystemColors.ControlText
        '
        'btnProduction
        '
        Me.btnProduction.BackColor = System.Drawing.Color.Transparent
        Me.btnProduction.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnProduction.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnProduction.FakeEnabled = False
        Me.btnProduction.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProduction.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnProduction.HideButtonBounds = True
        Me.btnProduction.Image = My.Resources.Resources.pe_production_mode3
        Me.btnProduction.Location = New System.Drawing.Point(30, 242)
        Me.btnProduction.Name = "btnProduction"
        Me.btnProduction.RaiseClickedOnButtonClicked = False
        Me.btnProduction.Renderer = Bridalio.Windows.Forms.BxRenderer.Flat
        Me.btnProduction.Size = New System.Drawing.Size(485, 48)
        Me.btnProduction.TabIndex = 149
        Me.btnProduction.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnProduction.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnProduction.TextStringID = 1238
        Me.btnProduction.TextWithColon = False
        Me.btnProduction.Title = Nothing
        Me.btnProduction.TitleColor = System.Drawing.SystemColors.ControlText
        '
        'btnReadChip
        '
        Me.btnReadChip.BackColor = System.Drawing.Color.Transparent
        Me.btnReadChip.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnReadChip.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnReadChip.FakeEnabled = False
        Me.btnReadChip.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReadChip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnReadChip.HideButtonBounds = True
        Me.btnReadChip.Image = My.Resources.Resources.pe_read_mode3
        Me.btnReadChip.Location = New System.Drawing.Point(30, 194)
        Me.btnReadChip.Name = "btnReadChip"
        Me.btnReadChip.RaiseClickedOnButtonClicked = False
        Me.btnReadChip.Renderer = Bridalio.Windows.Forms.BxRenderer.Flat
        Me.btnReadChip.Size = New System.Drawing.Size(485, 48)
        Me.btnReadChip.TabIndex = 148
        Me.btnReadChip.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnReadChip.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnReadChip.TextStringID = 1237
        Me.btnReadChip.TextWithColon = False
        Me.btnReadChip.Title = Nothing
        Me.btnReadChip.TitleColor = System.Drawing.SystemColors.ControlText
        '
        'btnCopyChip
        '
        Me.btnCopyChip.BackColor = System.Drawing.Color.Transparent
        Me.btnCopyChip.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCopyChip.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnCopyChip.FakeEnabled = False
        Me.btnCopyChip.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopyChip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCopyChip.HideButtonBounds = True
        Me.btnCopyChip.Image = My.Resources.Resources.pe_copy_mode
        Me.btnCopyChip.Location = New System.Drawing.Point(30, 146)
        Me.btnCopyChip.Name = "btnCopyChip"
        Me.btnCopyChip.RaiseClickedOnButtonClicked = False
        Me.btnCopyChip.Renderer = Bridalio.Windows.Forms.BxRenderer.Flat
        Me.btnCopyChip.Size = New System.Drawing.Size(485, 48)
        Me.btnCopyChip.TabIndex = 147
        Me.btnCopyChip.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCopyChip.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnCopyChip.TextStringID = 1236
        Me.btnCopyChip.TextWithColon = False
        Me.btnCopyChip.Title = Nothing
        Me.btnCopyChip.TitleColor = System.Drawing.SystemColors.ControlText
        '
        'btnProgramChip
        '
        Me.btnProgramChip.BackColor = System.Drawing.Color.Transparent
        Me.btnProgramChip.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnProgramChip.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnProgramChip.FakeEnabled = False
        Me.btnProgramChip.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProgramChip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnProgramChip.HideButtonBounds = True
        Me.btnProgramChip.Image = My.Resources.Resources.pe_program_mode
        Me.btnProgramChip.Location = New System.Drawing.Point(30, 98)
        Me.btnProgramChip.Name = "btnProgramChip"
        Me.btnProgramChip.RaiseClickedOnButtonClicked = False
        Me.btnProgramChip.Renderer = Bridalio.Windows.Forms.BxRenderer.Flat
        Me.btnProgramChip.Size = New System.Drawing.Size(485, 48)
        Me.btnProgramChip.TabIndex = 146
        Me.btnProgramChip.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnProgramChip.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnProgramChip.TextStringID = 1235
        Me.btnProgramChip.TextWithColon = False
        Me.btnProgramChip.Title = Nothing
        Me.btnProgramChip.TitleColor = System.Drawing.SystemColors.ControlText
        '
        'btnShowVideo
        '
        Me.btnShowVideo.BackColor = System.Drawing.Color.Transparent
        Me.btnShowVideo.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnShowVideo.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnShowVideo.FakeEnabled = False
        Me.btnShowVideo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnShowVideo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnShowVideo.HideButtonBounds = True
        Me.btnShowVideo.Image = My.Resources.Resources.pe_watch_movie_mode
        Me.btnShowVideo.Location = New System.Drawing.Point(30, 50)
        Me.btnShowVideo.Name = "btnShowVideo"
        Me.btnShowVideo.RaiseClickedOnButtonClicked = False
        Me.btnShowVideo.Renderer = Bridalio.Windows.Forms.BxRenderer.Flat
        Me.btnShowVideo.Size = New System.Drawing.Size(485, 48)
        Me.btnShowVideo.TabIndex = 152
        Me.btnShowVideo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnShowVideo.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnShowVideo.TextStringID = 1241
        Me.btnShowVideo.TextWithColon = False
        Me.btnShowVideo.Title = Nothing
        Me.btnShowVideo.TitleColor = System.Drawing.SystemColors.ControlText
        '
        'LeftSpacerPanel
        '
        Me.LeftSpacerPanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.LeftSpacerPanel.Location = New System.Drawing.Point(0, 0)
        Me.LeftSpacerPanel.Name = "LeftSpacerPanel"
        Me.LeftSpacerPanel.Size = New System.Drawing.Size(30, 475)
        Me.LeftSpacerPanel.TabIndex = 154
        '
        'RightSpacerPanel
        '
        Me.RightSpacerPanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.RightSpacerPanel.Location = New System.Drawing.Point(515, 0)
        Me.RightSpacerPanel.Name = "RightSpacerPanel"
        Me.RightSpacerPanel.Size = New System.Drawing.Size(30, 475)
        Me.RightSpacerPanel.TabIndex = 155
        '
        'StartScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.btnSoftwareOptions)
        Me.Controls.Add(Me.btnHexEditor)
        Me.Controls.Add(Me.btnProduction)
        Me.Controls.Add(Me.btnReadChip)
        Me.Controls.Add(Me.btnCopyChip)
        Me.Controls.Add(Me.btnProgramChip)
        Me.Controls.Add(Me.btnShowVideo)
        Me.Controls.Add(Me.lblSpace)
        Me.Controls.Add(Me.LeftSpacerPanel)
        Me.Controls.Add(Me.RightSpacerPanel)
        Me.Name = "StartScreen"
        Me.Size = New System.Drawing.Size(545, 475)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnShowVideo As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents btnProgramChip As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents btnCopyChip As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents btnReadChip As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents btnProduction As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents btnHexEditor As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents btnSoftwareOptions As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents lblSpace As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents LeftSpacerPanel As Panel
    Friend WithEvents RightSpacerPanel As Panel
End Class
