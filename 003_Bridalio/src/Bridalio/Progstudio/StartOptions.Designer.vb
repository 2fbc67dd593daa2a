Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StartOptions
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
        Me.AutoLoadLastProjectCheckbox = New Bridalio.Windows.Forms.BxCheckBox
        Me.RestoreLayoutCheckbox = New Bridalio.Windows.Forms.BxCheckBox
        Me.ShowStartpageCheckbox = New Bridalio.Windows.Forms.BxCheckBox
        Me.SuspendLayout()
        '
        'AutoLoadLastProjectCheckbox
        '
        Me.AutoLoadLastProjectCheckbox.AutoSize = True
        Me.AutoLoadLastProjectCheckbox.Location = New System.Drawing.Point(3, 3)
        Me.AutoLoadLastProjectCheckbox.Name = "AutoLoadLastProjectCheckbox"
        Me.AutoLoadLastProjectCheckbox.Size = New System.Drawing.Size(265, 17)
        Me.AutoLoadLastProjectCheckbox.TabIndex = 1
        Me.AutoLoadLastProjectCheckbox.Text = "Load previously opened Project on startup"
        Me.AutoLoadLastProjectCheckbox.TextStringID = 55
        Me.AutoLoadLastProjectCheckbox.UseVisualStyleBackColor = True
        '
        'RestoreLayoutCheckbox
        '
        Me.RestoreLayoutCheckbox.AutoSize = True
        Me.RestoreLayoutCheckbox.Location = New System.Drawing.Point(3, 26)
        Me.RestoreLayoutCheckbox.Name = "RestoreLayoutCheckbox"
        Me.RestoreLayoutCheckbox.Size = New System.Drawing.Size(230, 17)
        Me.RestoreLayoutCheckbox.TabIndex = 2
        Me.RestoreLayoutCheckbox.Text = "Restore layout after startup"
        Me.RestoreLayoutCheckbox.TextStringID = 923
        Me.RestoreLayoutCheckbox.UseVisualStyleBackColor = True
        '
        'ShowStartpageCheckbox
        '
        Me.ShowStartpageCheckbox.AutoSize = True
        Me.ShowStartpageCheckbox.Location = New System.Drawing.Point(3, 49)
        Me.ShowStartpageCheckbox.Name = "ShowStartpageCheckbox"
        Me.ShowStartpageCheckbox.Size = New System.Drawing.Size(226, 17)
        Me.ShowStartpageCheckbox.TabIndex = 3
        Me.ShowStartpageCheckbox.Text = "Load Startpage on empty startup"
        Me.ShowStartpageCheckbox.TextStringID = 926
        Me.ShowStartpageCheckbox.UseVisualStyleBackColor = True
        '
        'StartOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ShowStartpageCheckbox)
        Me.Controls.Add(Me.RestoreLayoutCheckbox)
        Me.Controls.Add(Me.AutoLoadLastProjectCheckbox)
        Me.Name = "StartOptions"
        Me.Size = New System.Drawing.Size(448, 150)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents AutoLoadLastProjectCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Private WithEvents RestoreLayoutCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Private WithEvents ShowStartpageCheckbox As Bridalio.Windows.Forms.BxCheckBox

End Class
End Namespace
