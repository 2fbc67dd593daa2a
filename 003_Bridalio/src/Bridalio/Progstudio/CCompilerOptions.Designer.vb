Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CCompilerOptions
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
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.BxCheckBox2 = New Bridalio.Windows.Forms.BxCheckBox()
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel()
        Me.ShowProfilingInformationCheckbox = New Bridalio.Windows.Forms.BxCheckBox()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(6, 54)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(439, 20)
        Me.TextBox1.TabIndex = 1
        '
        'BxCheckBox2
        '
        Me.BxCheckBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxCheckBox2.AutoSize = True
        Me.BxCheckBox2.Location = New System.Drawing.Point(6, 120)
        Me.BxCheckBox2.Name = "BxCheckBox2"
        Me.BxCheckBox2.Size = New System.Drawing.Size(410, 17)
        Me.BxCheckBox2.TabIndex = 3
        Me.BxCheckBox2.Text = "Compile in background"
        Me.BxCheckBox2.TextStringID = 1390
        Me.BxCheckBox2.UseVisualStyleBackColor = True
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Location = New System.Drawing.Point(3, 38)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(173, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 0
        Me.BxLabel1.Text = "Include directories"
        Me.BxLabel1.TextStringID = 1388
        Me.BxLabel1.TextWithColon = True
        '
        'ShowProfilingInformationCheckbox
        '
        Me.ShowProfilingInformationCheckbox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ShowProfilingInformationCheckbox.AutoSize = True
        Me.ShowProfilingInformationCheckbox.Location = New System.Drawing.Point(6, 143)
        Me.ShowProfilingInformationCheckbox.Name = "ShowProfilingInformationCheckbox"
        Me.ShowProfilingInformationCheckbox.Size = New System.Drawing.Size(176, 17)
        Me.ShowProfilingInformationCheckbox.TabIndex = 4
        Me.ShowProfilingInformationCheckbox.Text = "Show profiling information"
        Me.ShowProfilingInformationCheckbox.TextStringID = 1451
        Me.ShowProfilingInformationCheckbox.UseVisualStyleBackColor = True
        '
        'CCompilerOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ShowProfilingInformationCheckbox)
        Me.Controls.Add(Me.BxCheckBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.BxLabel1)
        Me.Name = "CCompilerOptions"
        Me.Size = New System.Drawing.Size(448, 262)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents BxCheckBox2 As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents ShowProfilingInformationCheckbox As Bridalio.Windows.Forms.BxCheckBox

End Class
End Namespace
