Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxSDCCProjectTemplate
  Inherits BxProjectTemplate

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
    Me.components = New System.ComponentModel.Container
    Me.ProjectNameCtrl = New Bridalio.Windows.Forms.BxClearableTextbox
    Me.ProjectNameLabel = New Bridalio.Windows.Forms.BxLabel
    Me.ProjectFolderChooser = New Bridalio.Windows.Forms.BxFileChooser
    Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel
    Me.Mcs51Chooser = New BxChooseMcs51Microcontroller
    Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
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
    Me.ProjectFolderChooser.TabIndex = 2
    '
    'BxLabel1
    '
    Me.BxLabel1.AutoSize = True
    Me.BxLabel1.Location = New System.Drawing.Point(14, 50)
    Me.BxLabel1.Name = "BxLabel1"
    Me.BxLabel1.Size = New System.Drawing.Size(67, 13)
    Me.BxLabel1.SkipEvents = False
    Me.BxLabel1.TabIndex = 3
    Me.BxLabel1.Text = "Project path:"
    Me.BxLabel1.TextStringID = CType(612, Long)
    Me.BxLabel1.TextWithColon = True
    '
    'Mcs51Chooser
    '
    Me.Mcs51Chooser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Mcs51Chooser.Location = New System.Drawing.Point(13, 93)
    Me.Mcs51Chooser.Name = "BxChooseMcs51Microcontroller1"
    Me.Mcs51Chooser.SelectedChip = Nothing
    Me.Mcs51Chooser.Size = New System.Drawing.Size(438, 69)
    Me.Mcs51Chooser.TabIndex = 4
    '
    'ErrorProvider1
    '
    Me.ErrorProvider1.ContainerControl = Me
    '
    'BxSDCCProjectTemplate
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.Mcs51Chooser)
    Me.Controls.Add(Me.BxLabel1)
    Me.Controls.Add(Me.ProjectFolderChooser)
    Me.Controls.Add(Me.ProjectNameLabel)
    Me.Controls.Add(Me.ProjectNameCtrl)
    Me.Name = "BxSDCCProjectTemplate"
    Me.Size = New System.Drawing.Size(471, 194)
    CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents ProjectNameCtrl As Bridalio.Windows.Forms.BxClearableTextbox
  Friend WithEvents ProjectNameLabel As Bridalio.Windows.Forms.BxLabel
  Friend WithEvents ProjectFolderChooser As Bridalio.Windows.Forms.BxFileChooser
  Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
  Friend WithEvents Mcs51Chooser As BxChooseMcs51Microcontroller
  Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider

End Class
End Namespace
