Namespace SettingEditor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RectangleEditor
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NumWidth = New Bridalio.Windows.Forms.BxHexDecBox()
        Me.NumHeight = New Bridalio.Windows.Forms.BxHexDecBox()
        Me.NumY = New Bridalio.Windows.Forms.BxHexDecBox()
        Me.NumX = New Bridalio.Windows.Forms.BxHexDecBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(-3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "X-Position"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(-3, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Y-Position"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(-3, 115)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Höhe"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(-2, 78)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Breite"
        '
        'NumWidth
        '
        Me.NumWidth.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumWidth.BackColor = System.Drawing.SystemColors.Window
        Me.NumWidth.DisplayMode = Bridalio.Shared.BxTypes.BxNumberBase.Hex
        Me.NumWidth.Location = New System.Drawing.Point(0, 92)
        Me.NumWidth.Name = "NumWidth"
        Me.NumWidth.NumberRange = Bridalio.Windows.Forms.BxHexDecBox.NumberRangeEnum.GreaterZero
        Me.NumWidth.PreferedHexPreOrPostfix = Bridalio.Windows.Forms.BxHexDecBox.HexPreAndPostfixesEnum.PostfixOrNoBase
        Me.NumWidth.Size = New System.Drawing.Size(254, 20)
        Me.NumWidth.TabIndex = 6
        Me.NumWidth.Text = "100"
        '
        'NumHeight
        '
        Me.NumHeight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumHeight.BackColor = System.Drawing.SystemColors.Window
        Me.NumHeight.DisplayMode = Bridalio.Shared.BxTypes.BxNumberBase.Hex
        Me.NumHeight.Location = New System.Drawing.Point(0, 131)
        Me.NumHeight.Name = "NumHeight"
        Me.NumHeight.NumberRange = Bridalio.Windows.Forms.BxHexDecBox.NumberRangeEnum.GreaterZero
        Me.NumHeight.PreferedHexPreOrPostfix = Bridalio.Windows.Forms.BxHexDecBox.HexPreAndPostfixesEnum.PostfixOrNoBase
        Me.NumHeight.Size = New System.Drawing.Size(254, 20)
        Me.NumHeight.TabIndex = 5
        Me.NumHeight.Text = "100"
        '
        'NumY
        '
        Me.NumY.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumY.BackColor = System.Drawing.SystemColors.Window
        Me.NumY.DisplayMode = Bridalio.Shared.BxTypes.BxNumberBase.Hex
        Me.NumY.Location = New System.Drawing.Point(0, 55)
        Me.NumY.Name = "NumY"
        Me.NumY.NumberRange = Bridalio.Windows.Forms.BxHexDecBox.NumberRangeEnum.GreaterZero
        Me.NumY.PreferedHexPreOrPostfix = Bridalio.Windows.Forms.BxHexDecBox.HexPreAndPostfixesEnum.PostfixOrNoBase
        Me.NumY.Size = New System.Drawing.Size(254, 20)
        Me.NumY.TabIndex = 2
        Me.NumY.Text = "0"
        '
        'NumX
        '
        Me.NumX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumX.BackColor = System.Drawing.SystemColors.Window
        Me.NumX.DisplayMode = Bridalio.Shared.BxTypes.BxNumberBase.Hex
        Me.NumX.Location = New System.Drawing.Point(0, 16)
        Me.NumX.Name = "NumX"
        Me.NumX.NumberRange = Bridalio.Windows.Forms.BxHexDecBox.NumberRangeEnum.GreaterZero
        Me.NumX.PreferedHexPreOrPostfix = Bridalio.Windows.Forms.BxHexDecBox.HexPreAndPostfixesEnum.PostfixOrNoBase
        Me.NumX.Size = New System.Drawing.Size(254, 20)
        Me.NumX.TabIndex = 1
        Me.NumX.Text = "0"
        '
        'RectangleEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.NumWidth)
        Me.Controls.Add(Me.NumHeight)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NumY)
        Me.Controls.Add(Me.NumX)
        Me.Name = "RectangleEditor"
        Me.Size = New System.Drawing.Size(254, 184)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents NumX As Bridalio.Windows.Forms.BxHexDecBox
    Friend WithEvents NumY As Bridalio.Windows.Forms.BxHexDecBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumHeight As Bridalio.Windows.Forms.BxHexDecBox
    Friend WithEvents NumWidth As Bridalio.Windows.Forms.BxHexDecBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
End Namespace
