Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxSystem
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
        Me.SystemNameTextbox = New Bridalio.Windows.Forms.BxClearableTextbox
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.BxRadioButton2 = New Bridalio.Windows.Forms.BxRadioButton
        Me.AssemblerCheckbox = New Bridalio.Windows.Forms.BxRadioButton
        Me.BxLabel4 = New Bridalio.Windows.Forms.BxLabel
        Me.UseProjectNameCheckbox = New Bridalio.Windows.Forms.BxCheckBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Controls1Panel = New System.Windows.Forms.Panel
        Me.BxChipSelection1 = New Bridalio.Progstudio.BXChipSelection
        Me.BxmcS51SpeedSelectionControl1 = New Bridalio.Progstudio.BXMCS51SpeedSelectionControl
        Me.BxmcS51MemorySizeSelectionControl1 = New Bridalio.Progstudio.BXMCS51MemorySizeSelectionControl
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Controls1Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SystemNameTextbox
        '
        Me.SystemNameTextbox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SystemNameTextbox.Enabled = False
        Me.SystemNameTextbox.Location = New System.Drawing.Point(117, 22)
        Me.SystemNameTextbox.Name = "SystemNameTextbox"
        Me.SystemNameTextbox.Size = New System.Drawing.Size(400, 20)
        Me.SystemNameTextbox.TabIndex = 17
        Me.SystemNameTextbox.Visible = False
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BxRadioButton2)
        Me.Panel1.Controls.Add(Me.AssemblerCheckbox)
        Me.Panel1.Controls.Add(Me.BxLabel4)
        Me.Panel1.Location = New System.Drawing.Point(3, 303)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(108, 58)
        Me.Panel1.TabIndex = 41
        Me.Panel1.Visible = False
        '
        'BxRadioButton2
        '
        Me.BxRadioButton2.Appearance = System.Windows.Forms.Appearance.Button
        Me.BxRadioButton2.Location = New System.Drawing.Point(75, 16)
        Me.BxRadioButton2.Name = "BxRadioButton2"
        Me.BxRadioButton2.Size = New System.Drawing.Size(30, 36)
        Me.BxRadioButton2.TabIndex = 1
        Me.BxRadioButton2.Text = "C"
        Me.BxRadioButton2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BxRadioButton2.TextStringID = 1372
        Me.BxRadioButton2.TextWithColon = False
        Me.BxRadioButton2.UseVisualStyleBackColor = True
        '
        'AssemblerCheckbox
        '
        Me.AssemblerCheckbox.Appearance = System.Windows.Forms.Appearance.Button
        Me.AssemblerCheckbox.Checked = True
        Me.AssemblerCheckbox.Location = New System.Drawing.Point(0, 16)
        Me.AssemblerCheckbox.Name = "AssemblerCheckbox"
        Me.AssemblerCheckbox.Size = New System.Drawing.Size(69, 36)
        Me.AssemblerCheckbox.TabIndex = 0
        Me.AssemblerCheckbox.TabStop = True
        Me.AssemblerCheckbox.Text = "ASM"
        Me.AssemblerCheckbox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.AssemblerCheckbox.TextStringID = 935
        Me.AssemblerCheckbox.TextWithColon = False
        Me.AssemblerCheckbox.UseVisualStyleBackColor = True
        '
        'BxLabel4
        '
        Me.BxLabel4.AutoSize = True
        Me.BxLabel4.Location = New System.Drawing.Point(23, 0)
        Me.BxLabel4.Name = "BxLabel4"
        Me.BxLabel4.Size = New System.Drawing.Size(68, 13)
        Me.BxLabel4.SkipEvents = False
        Me.BxLabel4.TabIndex = 42
        Me.BxLabel4.Text = "SYSTEMTYPE:"
        Me.BxLabel4.TextStringID = 1373
        Me.BxLabel4.TextWithColon = True
        Me.BxLabel4.Visible = False
        '
        'UseProjectNameCheckbox
        '
        Me.UseProjectNameCheckbox.AutoSize = True
        Me.UseProjectNameCheckbox.Checked = True
        Me.UseProjectNameCheckbox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.UseProjectNameCheckbox.Location = New System.Drawing.Point(117, 3)
        Me.UseProjectNameCheckbox.Name = "UseProjectNameCheckbox"
        Me.UseProjectNameCheckbox.Size = New System.Drawing.Size(263, 17)
        Me.UseProjectNameCheckbox.TabIndex = 13
        Me.UseProjectNameCheckbox.Text = "Use project name as system name"
        Me.UseProjectNameCheckbox.TextStringID = 657
        Me.UseProjectNameCheckbox.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Speedometer
        Me.PictureBox1.Location = New System.Drawing.Point(22, 182)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(72, 72)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 46
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.SOIC20_IC
        Me.PictureBox2.Location = New System.Drawing.Point(22, 52)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(75, 50)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 12
        Me.PictureBox2.TabStop = False
        '
        'Controls1Panel
        '
        Me.Controls1Panel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Controls1Panel.Controls.Add(Me.BxChipSelection1)
        Me.Controls1Panel.Controls.Add(Me.PictureBox1)
        Me.Controls1Panel.Controls.Add(Me.PictureBox2)
        Me.Controls1Panel.Controls.Add(Me.Panel1)
        Me.Controls1Panel.Controls.Add(Me.BxmcS51SpeedSelectionControl1)
        Me.Controls1Panel.Controls.Add(Me.BxmcS51MemorySizeSelectionControl1)
        Me.Controls1Panel.Location = New System.Drawing.Point(0, 23)
        Me.Controls1Panel.Name = "Controls1Panel"
        Me.Controls1Panel.Size = New System.Drawing.Size(517, 380)
        Me.Controls1Panel.TabIndex = 47
        '
        'BxChipSelection1
        '
        Me.BxChipSelection1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxChipSelection1.Location = New System.Drawing.Point(117, 0)
        Me.BxChipSelection1.MinimumSize = New System.Drawing.Size(280, 136)
        Me.BxChipSelection1.Name = "BxChipSelection1"
        Me.BxChipSelection1.Size = New System.Drawing.Size(400, 167)
        Me.BxChipSelection1.TabIndex = 45
        '
        'BxmcS51SpeedSelectionControl1
        '
        Me.BxmcS51SpeedSelectionControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxmcS51SpeedSelectionControl1.Location = New System.Drawing.Point(117, 173)
        Me.BxmcS51SpeedSelectionControl1.Name = "BxmcS51SpeedSelectionControl1"
        Me.BxmcS51SpeedSelectionControl1.Size = New System.Drawing.Size(400, 112)
        Me.BxmcS51SpeedSelectionControl1.TabIndex = 44
        '
        'BxmcS51MemorySizeSelectionControl1
        '
        Me.BxmcS51MemorySizeSelectionControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxmcS51MemorySizeSelectionControl1.Location = New System.Drawing.Point(117, 291)
        Me.BxmcS51MemorySizeSelectionControl1.MemorySize = Bridalio.Progstudio.BXMCS51MemorySize.Mem64K
        Me.BxmcS51MemorySizeSelectionControl1.Name = "BxmcS51MemorySizeSelectionControl1"
        Me.BxmcS51MemorySizeSelectionControl1.Size = New System.Drawing.Size(400, 87)
        Me.BxmcS51MemorySizeSelectionControl1.TabIndex = 43
        '
        'BxSystem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Controls1Panel)
        Me.Controls.Add(Me.UseProjectNameCheckbox)
        Me.Controls.Add(Me.SystemNameTextbox)
        Me.Name = "BxSystem"
        Me.Size = New System.Drawing.Size(517, 403)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Controls1Panel.ResumeLayout(False)
        Me.Controls1Panel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents UseProjectNameCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Private WithEvents SystemNameTextbox As Bridalio.Windows.Forms.BxClearableTextbox
    Friend WithEvents BxLabel4 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents BxRadioButton2 As Bridalio.Windows.Forms.BxRadioButton
    Private WithEvents AssemblerCheckbox As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents BxmcS51SpeedSelectionControl1 As Bridalio.Progstudio.BXMCS51SpeedSelectionControl
    Friend WithEvents BxmcS51MemorySizeSelectionControl1 As Bridalio.Progstudio.BXMCS51MemorySizeSelectionControl
    Friend WithEvents BxChipSelection1 As Bridalio.Progstudio.BXChipSelection
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Controls1Panel As System.Windows.Forms.Panel
End Class
End Namespace
