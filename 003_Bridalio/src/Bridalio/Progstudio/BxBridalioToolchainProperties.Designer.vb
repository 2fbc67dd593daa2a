Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxBridalioToolchainProperties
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
        Me.BxGroupBox1 = New Bridalio.Windows.Forms.BxGroupBox
        Me.CreateBxAsmOutCheckbox = New Bridalio.Windows.Forms.BxCheckBox
        Me.BxGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BxGroupBox1
        '
        Me.BxGroupBox1.BorderLineColor1 = System.Drawing.SystemColors.ControlDark
        Me.BxGroupBox1.BorderLineColor2 = System.Drawing.SystemColors.ControlLight
        Me.BxGroupBox1.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.FixedSingle
        Me.BxGroupBox1.Controls.Add(Me.CreateBxAsmOutCheckbox)
        Me.BxGroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.BxGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.BxGroupBox1.Name = "BxGroupBox1"
        Me.BxGroupBox1.Size = New System.Drawing.Size(314, 103)
        Me.BxGroupBox1.TabIndex = 0
        Me.BxGroupBox1.TabStop = False
        Me.BxGroupBox1.Text = "Assembler"
        Me.BxGroupBox1.TextStringID = 935
        Me.BxGroupBox1.TextWithColon = False
        '
        'CreateBxAsmOutCheckbox
        '
        Me.CreateBxAsmOutCheckbox.AutoSize = True
        Me.CreateBxAsmOutCheckbox.Location = New System.Drawing.Point(16, 29)
        Me.CreateBxAsmOutCheckbox.Name = "CreateBxAsmOutCheckbox"
        Me.CreateBxAsmOutCheckbox.Size = New System.Drawing.Size(244, 17)
        Me.CreateBxAsmOutCheckbox.TabIndex = 0
        Me.CreateBxAsmOutCheckbox.Text = "Create bxasm.out (used for debugging purpose)"
        Me.CreateBxAsmOutCheckbox.TextStringID = 1602
        Me.CreateBxAsmOutCheckbox.UseVisualStyleBackColor = True
        '
        'BxBridalioToolchainProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.BxGroupBox1)
        Me.Name = "BxBridalioToolchainProperties"
        Me.Size = New System.Drawing.Size(314, 314)
        Me.BxGroupBox1.ResumeLayout(False)
        Me.BxGroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BxGroupBox1 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents CreateBxAsmOutCheckbox As Bridalio.Windows.Forms.BxCheckBox

End Class
End Namespace
