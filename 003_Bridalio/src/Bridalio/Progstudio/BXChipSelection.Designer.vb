Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BXChipSelection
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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.CompanyNameLabel = New System.Windows.Forms.Label
        Me.ManufacturerLabel = New Bridalio.Windows.Forms.BxLabel
        Me.BxFastObjectCombobox1 = New Bridalio.Windows.Forms.BxFastObjectCombobox
        Me.MicrocontrollerLabel = New Bridalio.Windows.Forms.BxLabel
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(280, 74)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'CompanyNameLabel
        '
        Me.CompanyNameLabel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CompanyNameLabel.Location = New System.Drawing.Point(0, 106)
        Me.CompanyNameLabel.Name = "CompanyNameLabel"
        Me.CompanyNameLabel.Size = New System.Drawing.Size(280, 25)
        Me.CompanyNameLabel.TabIndex = 3
        Me.CompanyNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ManufacturerLabel
        '
        Me.ManufacturerLabel.BackColor = System.Drawing.Color.Transparent
        Me.ManufacturerLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ManufacturerLabel.Location = New System.Drawing.Point(0, 0)
        Me.ManufacturerLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.ManufacturerLabel.Name = "ManufacturerLabel"
        Me.ManufacturerLabel.Size = New System.Drawing.Size(280, 13)
        Me.ManufacturerLabel.SkipEvents = False
        Me.ManufacturerLabel.TabIndex = 40
        Me.ManufacturerLabel.Text = "112"
        Me.ManufacturerLabel.TextStringID = 266
        Me.ManufacturerLabel.TextWithColon = True
        '
        'BxFastObjectCombobox1
        '
        Me.BxFastObjectCombobox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BxFastObjectCombobox1.Enabled = False
        Me.BxFastObjectCombobox1.Location = New System.Drawing.Point(0, 144)
        Me.BxFastObjectCombobox1.Name = "BxFastObjectCombobox1"
        Me.BxFastObjectCombobox1.SelectedIndex = -1
        Me.BxFastObjectCombobox1.SelectedValue = Nothing
        Me.BxFastObjectCombobox1.Size = New System.Drawing.Size(280, 23)
        Me.BxFastObjectCombobox1.TabIndex = 41
        '
        'MicrocontrollerLabel
        '
        Me.MicrocontrollerLabel.BackColor = System.Drawing.Color.Transparent
        Me.MicrocontrollerLabel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.MicrocontrollerLabel.Location = New System.Drawing.Point(0, 131)
        Me.MicrocontrollerLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.MicrocontrollerLabel.Name = "MicrocontrollerLabel"
        Me.MicrocontrollerLabel.Size = New System.Drawing.Size(280, 13)
        Me.MicrocontrollerLabel.SkipEvents = False
        Me.MicrocontrollerLabel.TabIndex = 42
        Me.MicrocontrollerLabel.Text = "614"
        Me.MicrocontrollerLabel.TextStringID = 614
        Me.MicrocontrollerLabel.TextWithColon = True
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HScrollBar1.Enabled = False
        Me.HScrollBar1.LargeChange = 1
        Me.HScrollBar1.Location = New System.Drawing.Point(0, 87)
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(280, 19)
        Me.HScrollBar1.TabIndex = 43
        '
        'BXChipSelection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.HScrollBar1)
        Me.Controls.Add(Me.CompanyNameLabel)
        Me.Controls.Add(Me.MicrocontrollerLabel)
        Me.Controls.Add(Me.BxFastObjectCombobox1)
        Me.Controls.Add(Me.ManufacturerLabel)
        Me.MinimumSize = New System.Drawing.Size(280, 156)
        Me.Name = "BXChipSelection"
        Me.Size = New System.Drawing.Size(280, 167)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ManufacturerLabel As Bridalio.Windows.Forms.BxLabel
    Private WithEvents MicrocontrollerLabel As Bridalio.Windows.Forms.BxLabel
    Private WithEvents BxFastObjectCombobox1 As Bridalio.Windows.Forms.BxFastObjectCombobox
    Private WithEvents CompanyNameLabel As System.Windows.Forms.Label
    Private WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Private WithEvents PictureBox1 As System.Windows.Forms.PictureBox

End Class
End Namespace
