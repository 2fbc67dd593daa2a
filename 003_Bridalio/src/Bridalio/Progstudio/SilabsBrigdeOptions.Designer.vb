Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SilabsBrigdeOptions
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
        Me.BuildBeforeLoadCheckBox = New Bridalio.Windows.Forms.BxCheckBox
        Me.BxGroupBox1 = New Bridalio.Windows.Forms.BxGroupBox
        Me.BxRadioButton2 = New Bridalio.Windows.Forms.BxRadioButton
        Me.FirstInterfaceRadio = New Bridalio.Windows.Forms.BxRadioButton
        Me.BxGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BuildBeforeLoadCheckBox
        '
        Me.BuildBeforeLoadCheckBox.AutoSize = True
        Me.BuildBeforeLoadCheckBox.Location = New System.Drawing.Point(3, 3)
        Me.BuildBeforeLoadCheckBox.Name = "BuildBeforeLoadCheckBox"
        Me.BuildBeforeLoadCheckBox.Size = New System.Drawing.Size(297, 17)
        Me.BuildBeforeLoadCheckBox.TabIndex = 5
        Me.BuildBeforeLoadCheckBox.Text = "Build before Load"
        Me.BuildBeforeLoadCheckBox.TextStringID = 1401
        Me.BuildBeforeLoadCheckBox.UseVisualStyleBackColor = True
        '
        'BxGroupBox1
        '
        Me.BxGroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxGroupBox1.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BxGroupBox1.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BxGroupBox1.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Thin
        Me.BxGroupBox1.Controls.Add(Me.BxRadioButton2)
        Me.BxGroupBox1.Controls.Add(Me.FirstInterfaceRadio)
        Me.BxGroupBox1.Location = New System.Drawing.Point(3, 23)
        Me.BxGroupBox1.Name = "BxGroupBox1"
        Me.BxGroupBox1.Size = New System.Drawing.Size(442, 72)
        Me.BxGroupBox1.TabIndex = 6
        Me.BxGroupBox1.TabStop = False
        Me.BxGroupBox1.Text = "Interface"
        Me.BxGroupBox1.TextStringID = 904
        Me.BxGroupBox1.TextWithColon = False
        '
        'BxRadioButton2
        '
        Me.BxRadioButton2.AutoSize = True
        Me.BxRadioButton2.Checked = True
        Me.BxRadioButton2.Location = New System.Drawing.Point(15, 42)
        Me.BxRadioButton2.Name = "BxRadioButton2"
        Me.BxRadioButton2.Size = New System.Drawing.Size(172, 17)
        Me.BxRadioButton2.TabIndex = 1
        Me.BxRadioButton2.TabStop = True
        Me.BxRadioButton2.Text = "Via Bootloader"
        Me.BxRadioButton2.TextStringID = 1404
        Me.BxRadioButton2.TextWithColon = False
        Me.BxRadioButton2.UseVisualStyleBackColor = True
        '
        'FirstInterfaceRadio
        '
        Me.FirstInterfaceRadio.AutoSize = True
        Me.FirstInterfaceRadio.Location = New System.Drawing.Point(15, 19)
        Me.FirstInterfaceRadio.Name = "BxRadioButton1"
        Me.FirstInterfaceRadio.Size = New System.Drawing.Size(150, 17)
        Me.FirstInterfaceRadio.TabIndex = 0
        Me.FirstInterfaceRadio.Text = "USB C2 Bridge"
        Me.FirstInterfaceRadio.TextStringID = 916
        Me.FirstInterfaceRadio.TextWithColon = False
        Me.FirstInterfaceRadio.UseVisualStyleBackColor = True
        '
        'SilabsBrigdeOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BxGroupBox1)
        Me.Controls.Add(Me.BuildBeforeLoadCheckBox)
        Me.Name = "SilabsBrigdeOptions"
        Me.Size = New System.Drawing.Size(448, 150)
        Me.BxGroupBox1.ResumeLayout(False)
        Me.BxGroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BuildBeforeLoadCheckBox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxGroupBox1 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents BxRadioButton2 As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents FirstInterfaceRadio As Bridalio.Windows.Forms.BxRadioButton

End Class
End Namespace
