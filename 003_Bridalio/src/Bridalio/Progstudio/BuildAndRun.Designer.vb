Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BuildAndRun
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
        Me.BeforeBuildComboBox = New System.Windows.Forms.ComboBox
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel
        Me.BxLabel2 = New Bridalio.Windows.Forms.BxLabel
        Me.RunActionIfSystemIsOldCombobox = New System.Windows.Forms.ComboBox
        Me.BxLabel3 = New Bridalio.Windows.Forms.BxLabel
        Me.RunActionIfBuildFaildComboBox = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'BeforeBuildComboBox
        '
        Me.BeforeBuildComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BeforeBuildComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BeforeBuildComboBox.FormattingEnabled = True
        Me.BeforeBuildComboBox.Location = New System.Drawing.Point(6, 16)
        Me.BeforeBuildComboBox.Name = "BeforeBuildComboBox"
        Me.BeforeBuildComboBox.Size = New System.Drawing.Size(439, 21)
        Me.BeforeBuildComboBox.TabIndex = 1
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Location = New System.Drawing.Point(3, 0)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(94, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 0
        Me.BxLabel1.Text = "Before building:"
        Me.BxLabel1.TextStringID = 1329
        Me.BxLabel1.TextWithColon = True
        '
        'BxLabel2
        '
        Me.BxLabel2.AutoSize = True
        Me.BxLabel2.Location = New System.Drawing.Point(3, 54)
        Me.BxLabel2.Name = "BxLabel2"
        Me.BxLabel2.Size = New System.Drawing.Size(305, 13)
        Me.BxLabel2.SkipEvents = False
        Me.BxLabel2.TabIndex = 2
        Me.BxLabel2.Text = "Run action if project is not out of date but program:"
        Me.BxLabel2.TextStringID = 1331
        Me.BxLabel2.TextWithColon = True
        '
        'RunActionIfSystemIsOldCombobox
        '
        Me.RunActionIfSystemIsOldCombobox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RunActionIfSystemIsOldCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RunActionIfSystemIsOldCombobox.FormattingEnabled = True
        Me.RunActionIfSystemIsOldCombobox.Location = New System.Drawing.Point(5, 70)
        Me.RunActionIfSystemIsOldCombobox.Name = "RunActionIfSystemIsOldCombobox"
        Me.RunActionIfSystemIsOldCombobox.Size = New System.Drawing.Size(439, 21)
        Me.RunActionIfSystemIsOldCombobox.TabIndex = 3
        '
        'BxLabel3
        '
        Me.BxLabel3.AutoSize = True
        Me.BxLabel3.Location = New System.Drawing.Point(3, 104)
        Me.BxLabel3.Name = "BxLabel3"
        Me.BxLabel3.Size = New System.Drawing.Size(292, 13)
        Me.BxLabel3.SkipEvents = False
        Me.BxLabel3.TabIndex = 4
        Me.BxLabel3.Text = "Run action if system tries to run program but build has failed:"
        Me.BxLabel3.TextStringID = 1332
        Me.BxLabel3.TextWithColon = True
        '
        'RunActionIfBuildFaildComboBox
        '
        Me.RunActionIfBuildFaildComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RunActionIfBuildFaildComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RunActionIfBuildFaildComboBox.FormattingEnabled = True
        Me.RunActionIfBuildFaildComboBox.Location = New System.Drawing.Point(5, 120)
        Me.RunActionIfBuildFaildComboBox.Name = "RunActionIfBuildFaildComboBox"
        Me.RunActionIfBuildFaildComboBox.Size = New System.Drawing.Size(439, 21)
        Me.RunActionIfBuildFaildComboBox.TabIndex = 5
        '
        'BuildAndRun
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RunActionIfBuildFaildComboBox)
        Me.Controls.Add(Me.BxLabel3)
        Me.Controls.Add(Me.RunActionIfSystemIsOldCombobox)
        Me.Controls.Add(Me.BxLabel2)
        Me.Controls.Add(Me.BeforeBuildComboBox)
        Me.Controls.Add(Me.BxLabel1)
        Me.Name = "BuildAndRun"
        Me.Size = New System.Drawing.Size(448, 161)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BeforeBuildComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents BxLabel2 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents RunActionIfSystemIsOldCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents BxLabel3 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents RunActionIfBuildFaildComboBox As System.Windows.Forms.ComboBox
End Class
End Namespace
