Namespace SettingEditor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IntegerEditor
    Inherits System.Windows.Forms.UserControl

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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BxHexDecBox1 = New Bridalio.Windows.Forms.BxHexDecBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(-3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Wert:"
        '
        'BxHexDecBox1
        '
        Me.BxHexDecBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxHexDecBox1.BackColor = System.Drawing.SystemColors.Window
        Me.BxHexDecBox1.DisplayMode = Bridalio.Shared.BxTypes.BxNumberBase.Hex
        Me.BxHexDecBox1.Location = New System.Drawing.Point(0, 19)
        Me.BxHexDecBox1.Name = "BxHexDecBox1"
        Me.BxHexDecBox1.NumberRange = Bridalio.Windows.Forms.BxHexDecBox.NumberRangeEnum.GreaterEqualsZero
        Me.BxHexDecBox1.PreferedHexPreOrPostfix = Bridalio.Windows.Forms.BxHexDecBox.HexPreAndPostfixesEnum.Postfix
        Me.BxHexDecBox1.Size = New System.Drawing.Size(134, 20)
        Me.BxHexDecBox1.TabIndex = 3
        Me.BxHexDecBox1.Text = "0"
        '
        'IntegerEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BxHexDecBox1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "IntegerEditor"
        Me.Size = New System.Drawing.Size(137, 68)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BxHexDecBox1 As Bridalio.Windows.Forms.BxHexDecBox

End Class
End Namespace
