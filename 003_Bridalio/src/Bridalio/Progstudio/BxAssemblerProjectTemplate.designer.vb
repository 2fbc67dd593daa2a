Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxAssemblerProjectTemplate
    Inherits BxProjectTemplate

    'Control overrides dispose to clean up the component list.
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
        Me.ProjectNameCtrl = New Bridalio.Windows.Forms.BxClearableTextbox
        Me.ProjectNameLabel = New Bridalio.Windows.Forms.BxLabel
        Me.ExtraFolderCheckbox = New Bridalio.Windows.Forms.BxCheckBox
        Me.Mcs51Chooser = New BxChooseMcs51Microcontroller
        Me.BxmcS51SpeedSelectionControl1 = New BXMCS51SpeedSelectionControl
        Me.BxmcS51MemorySizeSelectionControl1 = New BXMCS51MemorySizeSelectionControl
        Me.ProjectFolderChooser = New Bridalio.Windows.Forms.BxFileChooser
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel
        Me.AssistantButton = New Bridalio.Windows.Forms.BxButton
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ProjectNameCtrl
        '
        Me.ProjectNameCtrl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProjectNameCtrl.Location = New System.Drawing.Point(13, 26)
        Me.ProjectNameCtrl.Name = "ProjectNameCtrl"
        Me.ProjectNameCtrl.Size = New System.Drawing.Size(438, 21)
        Me.ProjectNameCtrl.TabIndex = 0
        '
        'ProjectNameLabel
        '
        Me.ProjectNameLabel.AutoSize = True
        Me.ProjectNameLabel.Location = New System.Drawing.Point(10, 10)
        Me.ProjectNameLabel.Name = "ProjectnameLabel"
        Me.ProjectNameLabel.Size = New System.Drawing.Size(77, 13)
        Me.ProjectNameLabel.SkipEvents = False
        Me.ProjectNameLabel.TabIndex = 1
        Me.ProjectNameLabel.Text = "Project name:"
        Me.ProjectNameLabel.TextStringID = CType(627, Long)
        Me.ProjectNameLabel.TextWithColon = True
        '
        'ExtraFolderCheckbox
        '
        Me.ExtraFolderCheckbox.AutoSize = True
        Me.ExtraFolderCheckbox.Location = New System.Drawing.Point(17, 93)
        Me.ExtraFolderCheckbox.Name = "ExtraFolderCheckbox"
        Me.ExtraFolderCheckbox.Size = New System.Drawing.Size(192, 17)
        Me.ExtraFolderCheckbox.TabIndex = 2
        Me.ExtraFolderCheckbox.Text = "Create new folder for this project"
        Me.ExtraFolderCheckbox.TextStringID = CType(582, Long)
        Me.ExtraFolderCheckbox.UseVisualStyleBackColor = True
        '
        'Mcs51Chooser
        '
        Me.Mcs51Chooser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Mcs51Chooser.Location = New System.Drawing.Point(13, 116)
        Me.Mcs51Chooser.Name = "BxChooseMcs51Microcontroller1"
        Me.Mcs51Chooser.SelectedChip = Nothing
        Me.Mcs51Chooser.Size = New System.Drawing.Size(438, 69)
        Me.Mcs51Chooser.TabIndex = 3
        '
        'BxmcS51SpeedSelectionControl1
        '
        Me.BxmcS51SpeedSelectionControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxmcS51SpeedSelectionControl1.Location = New System.Drawing.Point(13, 191)
        Me.BxmcS51SpeedSelectionControl1.Name = "BxmcS51SpeedSelectionControl1"
        Me.BxmcS51SpeedSelectionControl1.Size = New System.Drawing.Size(434, 50)
        Me.BxmcS51SpeedSelectionControl1.TabIndex = 4
        '
        'BxmcS51MemorySizeSelectionControl1
        '
        Me.BxmcS51MemorySizeSelectionControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxmcS51MemorySizeSelectionControl1.Location = New System.Drawing.Point(13, 247)
        Me.BxmcS51MemorySizeSelectionControl1.MemorySize = Bridalio.Progstudio.BXMCS51MemorySize.Mem64K
        Me.BxmcS51MemorySizeSelectionControl1.Name = "BxmcS51MemorySizeSelectionControl1"
        Me.BxmcS51MemorySizeSelectionControl1.Size = New System.Drawing.Size(438, 87)
        Me.BxmcS51MemorySizeSelectionControl1.TabIndex = 5
        '
        'ProjectFolderChooser
        '
        Me.ProjectFolderChooser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProjectFolderChooser.InitialDirectory = Nothing
        Me.ProjectFolderChooser.Location = New System.Drawing.Point(13, 66)
        Me.ProjectFolderChooser.Name = "ProjectFolderCtrl"
        Me.ProjectFolderChooser.SelectedPath = ""
        Me.ProjectFolderChooser.Size = New System.Drawing.Size(438, 21)
        Me.ProjectFolderChooser.Style = Bridalio.Windows.Forms.BxFileChooserStyle.ChooseFolder
        Me.ProjectFolderChooser.TabIndex = 7
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Location = New System.Drawing.Point(14, 50)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(67, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 8
        Me.BxLabel1.Text = "Project path:"
        Me.BxLabel1.TextStringID = CType(612, Long)
        Me.BxLabel1.TextWithColon = True
        '
        'AssistantButton
        '
        Me.AssistantButton.Image = Global.My.Resources.assistant_gear_32x32
        Me.AssistantButton.Location = New System.Drawing.Point(13, 340)
        Me.AssistantButton.Name = "AssistandButton"
        Me.AssistantButton.Size = New System.Drawing.Size(169, 42)
        Me.AssistantButton.TabIndex = 9
        Me.AssistantButton.Text = "Run assistant"
        Me.AssistantButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.AssistantButton.TextStringID = CType(566, Long)
        Me.AssistantButton.TextWithColon = False
        Me.AssistantButton.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Timer1
        '
        '
        'BxAssemblerProjectTemplate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.AssistantButton)
        Me.Controls.Add(Me.BxLabel1)
        Me.Controls.Add(Me.ProjectFolderChooser)
        Me.Controls.Add(Me.BxmcS51MemorySizeSelectionControl1)
        Me.Controls.Add(Me.BxmcS51SpeedSelectionControl1)
        Me.Controls.Add(Me.Mcs51Chooser)
        Me.Controls.Add(Me.ExtraFolderCheckbox)
        Me.Controls.Add(Me.ProjectNameLabel)
        Me.Controls.Add(Me.ProjectNameCtrl)
        Me.Name = "BxAssemblerProjectTemplate"
        Me.Size = New System.Drawing.Size(471, 393)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProjectNameCtrl As Bridalio.Windows.Forms.BxClearableTextbox
    Friend WithEvents ProjectNameLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents ExtraFolderCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents Mcs51Chooser As BxChooseMcs51Microcontroller
    Friend WithEvents BxmcS51SpeedSelectionControl1 As BXMCS51SpeedSelectionControl
    Friend WithEvents BxmcS51MemorySizeSelectionControl1 As BXMCS51MemorySizeSelectionControl
    Friend WithEvents ProjectFolderChooser As Bridalio.Windows.Forms.BxFileChooser
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents AssistantButton As Bridalio.Windows.Forms.BxButton
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
End Namespace
