Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DocumentOptions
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
        Me.CheckForExternalModificationsCheckbox = New Bridalio.Windows.Forms.BxCheckBox()
        Me.AutoloadModificationsCheckbox = New Bridalio.Windows.Forms.BxCheckBox()
        Me.SuspendLayout()
        '
        'CheckForExternalModificationsCheckbox
        '
        Me.CheckForExternalModificationsCheckbox.AutoSize = True
        Me.CheckForExternalModificationsCheckbox.Checked = True
        Me.CheckForExternalModificationsCheckbox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckForExternalModificationsCheckbox.Location = New System.Drawing.Point(3, 3)
        Me.CheckForExternalModificationsCheckbox.Name = "CheckForExternalModificationsCheckbox"
        Me.CheckForExternalModificationsCheckbox.Size = New System.Drawing.Size(341, 17)
        Me.CheckForExternalModificationsCheckbox.TabIndex = 4
        Me.CheckForExternalModificationsCheckbox.Text = "Check for external modifications while working with BASM documents"
        Me.CheckForExternalModificationsCheckbox.TextStringID = 1448
        Me.CheckForExternalModificationsCheckbox.UseMnemonic = False
        Me.CheckForExternalModificationsCheckbox.UseVisualStyleBackColor = True
        '
        'AutoloadModificationsCheckbox
        '
        Me.AutoloadModificationsCheckbox.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.AutoloadModificationsCheckbox.Location = New System.Drawing.Point(23, 26)
        Me.AutoloadModificationsCheckbox.Name = "AutoloadModificationsCheckbox"
        Me.AutoloadModificationsCheckbox.Size = New System.Drawing.Size(422, 36)
        Me.AutoloadModificationsCheckbox.TabIndex = 5
        Me.AutoloadModificationsCheckbox.Text = "Always reload external changes if the document was not modified. Otherwise, take " & _
            "a opportunity to reload."
        Me.AutoloadModificationsCheckbox.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.AutoloadModificationsCheckbox.TextStringID = 1449
        Me.AutoloadModificationsCheckbox.UseMnemonic = False
        Me.AutoloadModificationsCheckbox.UseVisualStyleBackColor = True
        '
        'DocumentOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.AutoloadModificationsCheckbox)
        Me.Controls.Add(Me.CheckForExternalModificationsCheckbox)
        Me.Name = "DocumentOptions"
        Me.Size = New System.Drawing.Size(448, 150)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckForExternalModificationsCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents AutoloadModificationsCheckbox As Bridalio.Windows.Forms.BxCheckBox

End Class
End Namespace
