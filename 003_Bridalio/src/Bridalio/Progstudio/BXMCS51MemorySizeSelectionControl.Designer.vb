Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BXMCS51MemorySizeSelectionControl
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
        Me.MemorySizeComboBox = New System.Windows.Forms.ComboBox()
        Me.MemorySizeProgressBar = New System.Windows.Forms.ProgressBar()
        Me.MinLabel = New System.Windows.Forms.Label()
        Me.MaxLabel = New System.Windows.Forms.Label()
        Me.HeaderLabel = New Bridalio.Windows.Forms.BxLabel()
        Me.SuspendLayout()
        '
        'MemorySizeComboBox
        '
        Me.MemorySizeComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MemorySizeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MemorySizeComboBox.FormattingEnabled = True
        Me.MemorySizeComboBox.Location = New System.Drawing.Point(0, 16)
        Me.MemorySizeComboBox.Name = "MemorySizeComboBox"
        Me.MemorySizeComboBox.Size = New System.Drawing.Size(305, 21)
        Me.MemorySizeComboBox.TabIndex = 1
        '
        'MemorySizeProgressBar
        '
        Me.MemorySizeProgressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MemorySizeProgressBar.Location = New System.Drawing.Point(0, 43)
        Me.MemorySizeProgressBar.Maximum = 65536
        Me.MemorySizeProgressBar.Name = "MemorySizeProgressBar"
        Me.MemorySizeProgressBar.Size = New System.Drawing.Size(305, 13)
        Me.MemorySizeProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.MemorySizeProgressBar.TabIndex = 2
        '
        'MinLabel
        '
        Me.MinLabel.AutoSize = True
        Me.MinLabel.Location = New System.Drawing.Point(-3, 59)
        Me.MinLabel.Name = "MinLabel"
        Me.MinLabel.Size = New System.Drawing.Size(27, 13)
        Me.MinLabel.TabIndex = 3
        Me.MinLabel.Text = "0 kB"
        '
        'MaxLabel
        '
        Me.MaxLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxLabel.Location = New System.Drawing.Point(267, 59)
        Me.MaxLabel.Name = "MaxLabel"
        Me.MaxLabel.Size = New System.Drawing.Size(38, 13)
        Me.MaxLabel.TabIndex = 4
        Me.MaxLabel.Text = "64 kB"
        Me.MaxLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'HeaderLabel
        '
        Me.HeaderLabel.AutoSize = True
        Me.HeaderLabel.Location = New System.Drawing.Point(-2, 0)
        Me.HeaderLabel.Name = "HeaderLabel"
        Me.HeaderLabel.Size = New System.Drawing.Size(243, 13)
        Me.HeaderLabel.SkipEvents = False
        Me.HeaderLabel.TabIndex = 0
        Me.HeaderLabel.Text = "Maximum Program Memory Size (KBytes):"
        Me.HeaderLabel.TextStringID = 1481
        Me.HeaderLabel.TextWithColon = True
        '
        'BXMCS51MemorySizeSelectionControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MaxLabel)
        Me.Controls.Add(Me.MinLabel)
        Me.Controls.Add(Me.MemorySizeProgressBar)
        Me.Controls.Add(Me.MemorySizeComboBox)
        Me.Controls.Add(Me.HeaderLabel)
        Me.Name = "BXMCS51MemorySizeSelectionControl"
        Me.Size = New System.Drawing.Size(305, 87)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents MemorySizeComboBox As System.Windows.Forms.ComboBox
    Private WithEvents HeaderLabel As Bridalio.Windows.Forms.BxLabel
    Private WithEvents MemorySizeProgressBar As System.Windows.Forms.ProgressBar
    Private WithEvents MinLabel As System.Windows.Forms.Label
    Private WithEvents MaxLabel As System.Windows.Forms.Label

End Class
End Namespace
