Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CypressBridgeOptions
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
        Me.BuildBeforeLoadCheckBox = New Bridalio.Windows.Forms.BxCheckBox()
        Me.ProgrammEEpromCheckbox = New Bridalio.Windows.Forms.BxCheckBox()
        Me.SuspendLayout()
        '
        'BuildBeforeLoadCheckBox
        '
        Me.BuildBeforeLoadCheckBox.AutoSize = True
        Me.BuildBeforeLoadCheckBox.Location = New System.Drawing.Point(3, 3)
        Me.BuildBeforeLoadCheckBox.Name = "BuildBeforeLoadCheckBox"
        Me.BuildBeforeLoadCheckBox.Size = New System.Drawing.Size(297, 17)
        Me.BuildBeforeLoadCheckBox.TabIndex = 4
        Me.BuildBeforeLoadCheckBox.Text = "Build project before loading"
        Me.BuildBeforeLoadCheckBox.TextStringID = 1401
        Me.BuildBeforeLoadCheckBox.UseVisualStyleBackColor = True
        '
        'ProgrammEEpromCheckbox
        '
        Me.ProgrammEEpromCheckbox.AutoSize = True
        Me.ProgrammEEpromCheckbox.Location = New System.Drawing.Point(3, 26)
        Me.ProgrammEEpromCheckbox.Name = "ProgrammEEpromCheckbox"
        Me.ProgrammEEpromCheckbox.Size = New System.Drawing.Size(322, 17)
        Me.ProgrammEEpromCheckbox.TabIndex = 5
        Me.ProgrammEEpromCheckbox.Text = "Program eeprom embedded in firmware"
        Me.ProgrammEEpromCheckbox.TextStringID = 1447
        Me.ProgrammEEpromCheckbox.UseVisualStyleBackColor = True
        '
        'CypressBridgeOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ProgrammEEpromCheckbox)
        Me.Controls.Add(Me.BuildBeforeLoadCheckBox)
        Me.Name = "CypressBridgeOptions"
        Me.Size = New System.Drawing.Size(448, 150)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BuildBeforeLoadCheckBox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents ProgrammEEpromCheckbox As Bridalio.Windows.Forms.BxCheckBox

End Class
End Namespace
