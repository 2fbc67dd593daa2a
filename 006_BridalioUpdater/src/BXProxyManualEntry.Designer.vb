<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<Global.System.ComponentModel.ToolboxItem(False)>
Partial Class BXProxyManualEntry
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.PortNumberBox = New System.Windows.Forms.NumericUpDown()
        Me.ProxyURL = New System.Windows.Forms.TextBox()
        Dim PortLabel As System.Windows.Forms.Label
        Dim ProxyLabel As System.Windows.Forms.Label
        PortLabel = New System.Windows.Forms.Label()
        ProxyLabel = New System.Windows.Forms.Label()
        CType(Me.PortNumberBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PortNumberBox
        '
        Me.PortNumberBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PortNumberBox.Location = New System.Drawing.Point(355, 3)
        Me.PortNumberBox.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.PortNumberBox.Name = "PortNumberBox"
        Me.PortNumberBox.Size = New System.Drawing.Size(79, 20)
        Me.PortNumberBox.TabIndex = 18
        '
        'PortLabel
        '
        PortLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        PortLabel.AutoSize = True
        PortLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        PortLabel.Location = New System.Drawing.Point(320, 6)
        PortLabel.Name = "PortLabel"
        PortLabel.Size = New System.Drawing.Size(29, 13)
        PortLabel.TabIndex = 17
        PortLabel.Text = "Port:"
        '
        'ProxyURL
        '
        Me.ProxyURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProxyURL.Location = New System.Drawing.Point(82, 3)
        Me.ProxyURL.Name = "ProxyURL"
        Me.ProxyURL.Size = New System.Drawing.Size(232, 20)
        Me.ProxyURL.TabIndex = 16
        '
        'ProxyLabel
        '
        ProxyLabel.AutoSize = True
        ProxyLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        ProxyLabel.Location = New System.Drawing.Point(8, 6)
        ProxyLabel.Name = "ProxyLabel"
        ProxyLabel.Size = New System.Drawing.Size(68, 13)
        ProxyLabel.TabIndex = 15
        ProxyLabel.Text = "HTTP-Proxy:"
        '
        'BXProxyManualEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PortNumberBox)
        Me.Controls.Add(PortLabel)
        Me.Controls.Add(Me.ProxyURL)
        Me.Controls.Add(ProxyLabel)
        Me.Name = "BXProxyManualEntry"
        Me.Size = New System.Drawing.Size(445, 28)
        CType(Me.PortNumberBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents PortNumberBox As System.Windows.Forms.NumericUpDown
    Private WithEvents ProxyURL As System.Windows.Forms.TextBox

End Class
