Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AtmelFlipSecurityOptions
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
        Me.ComboBoxLevel = New System.Windows.Forms.ComboBox
        Me.BxLabel2 = New Bridalio.Windows.Forms.BxLabel
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel
        Me.BxLabelDescription = New Bridalio.Windows.Forms.BxLabel
        Me.SuspendLayout()
        '
        'ComboBoxLevel
        '
        Me.ComboBoxLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLevel.FormattingEnabled = True
        Me.ComboBoxLevel.Location = New System.Drawing.Point(6, 16)
        Me.ComboBoxLevel.Name = "ComboBoxLevel"
        Me.ComboBoxLevel.Size = New System.Drawing.Size(380, 21)
        Me.ComboBoxLevel.TabIndex = 1
        '
        'BxLabel2
        '
        Me.BxLabel2.AutoSize = True
        Me.BxLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel2.Location = New System.Drawing.Point(3, 43)
        Me.BxLabel2.Name = "BxLabel2"
        Me.BxLabel2.Size = New System.Drawing.Size(220, 13)
        Me.BxLabel2.SkipEvents = False
        Me.BxLabel2.TabIndex = 2
        Me.BxLabel2.Text = "Level:"
        Me.BxLabel2.TextStringID = 958
        Me.BxLabel2.TextWithColon = True
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel1.Location = New System.Drawing.Point(3, 0)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(349, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 0
        Me.BxLabel1.Text = "Security Options to be used during chip programming"
        Me.BxLabel1.TextStringID = 907
        Me.BxLabel1.TextWithColon = True
        '
        'BxLabelDescription
        '
        Me.BxLabelDescription.Location = New System.Drawing.Point(3, 62)
        Me.BxLabelDescription.Name = "BxLabelDescription"
        Me.BxLabelDescription.Size = New System.Drawing.Size(442, 213)
        Me.BxLabelDescription.SkipEvents = False
        Me.BxLabelDescription.TabIndex = 3
        '
        'AtmelFlipSecurityOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BxLabelDescription)
        Me.Controls.Add(Me.BxLabel2)
        Me.Controls.Add(Me.ComboBoxLevel)
        Me.Controls.Add(Me.BxLabel1)
        Me.Name = "AtmelFlipSecurityOptions"
        Me.Size = New System.Drawing.Size(448, 275)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents ComboBoxLevel As System.Windows.Forms.ComboBox
    Friend WithEvents BxLabel2 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabelDescription As Bridalio.Windows.Forms.BxLabel

End Class
End Namespace
