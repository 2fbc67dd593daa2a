<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BXProxySettings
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
        Me.AutodetectProxyRadioButton = New System.Windows.Forms.RadioButton()
        Me.ManualProxyRadioButton = New System.Windows.Forms.RadioButton()
        Me.NoProxyRadioButton = New System.Windows.Forms.RadioButton()
        Me.HeadlineLabel = New System.Windows.Forms.Label()
        Me.BxProxyManualEntry1 = New Bridalio.Updater.BXProxyManualEntry()
        Me.SuspendLayout()
        '
        'AutodetectProxyRadioButton
        '
        Me.AutodetectProxyRadioButton.AutoSize = True
        Me.AutodetectProxyRadioButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.AutodetectProxyRadioButton.Location = New System.Drawing.Point(22, 65)
        Me.AutodetectProxyRadioButton.Name = "AutodetectProxyRadioButton"
        Me.AutodetectProxyRadioButton.Size = New System.Drawing.Size(340, 17)
        Me.AutodetectProxyRadioButton.TabIndex = 15
        Me.AutodetectProxyRadioButton.Text = "Die Proxy-Einstellungen für dieses Netzwerk automatisch erkennen"
        Me.AutodetectProxyRadioButton.UseVisualStyleBackColor = True
        '
        'ManualProxyRadioButton
        '
        Me.ManualProxyRadioButton.AutoSize = True
        Me.ManualProxyRadioButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.ManualProxyRadioButton.Location = New System.Drawing.Point(22, 88)
        Me.ManualProxyRadioButton.Name = "ManualProxyRadioButton"
        Me.ManualProxyRadioButton.Size = New System.Drawing.Size(162, 17)
        Me.ManualProxyRadioButton.TabIndex = 10
        Me.ManualProxyRadioButton.Text = "Manuelle Proxy-Konfiguration"
        Me.ManualProxyRadioButton.UseVisualStyleBackColor = True
        '
        'NoProxyRadioButton
        '
        Me.NoProxyRadioButton.AutoSize = True
        Me.NoProxyRadioButton.Checked = True
        Me.NoProxyRadioButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.NoProxyRadioButton.Location = New System.Drawing.Point(22, 42)
        Me.NoProxyRadioButton.Name = "NoProxyRadioButton"
        Me.NoProxyRadioButton.Size = New System.Drawing.Size(75, 17)
        Me.NoProxyRadioButton.TabIndex = 9
        Me.NoProxyRadioButton.TabStop = True
        Me.NoProxyRadioButton.Text = "Kein Proxy"
        Me.NoProxyRadioButton.UseVisualStyleBackColor = True
        '
        'HeadlineLabel
        '
        Me.HeadlineLabel.AutoSize = True
        Me.HeadlineLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeadlineLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.HeadlineLabel.Location = New System.Drawing.Point(13, 14)
        Me.HeadlineLabel.Name = "HeadlineLabel"
        Me.HeadlineLabel.Size = New System.Drawing.Size(385, 16)
        Me.HeadlineLabel.TabIndex = 8
        Me.HeadlineLabel.Text = "Proxy Server für den Zugriff auf den Update Server konfigurieren"
        '
        'BxProxyManualEntry1
        '
        Me.BxProxyManualEntry1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxProxyManualEntry1.Hostname = ""
        Me.BxProxyManualEntry1.Location = New System.Drawing.Point(32, 111)
        Me.BxProxyManualEntry1.Name = "BxProxyManualEntry1"
        Me.BxProxyManualEntry1.PortNumber = 0
        Me.BxProxyManualEntry1.Size = New System.Drawing.Size(454, 30)
        Me.BxProxyManualEntry1.TabIndex = 16
        Me.BxProxyManualEntry1.Visible = False
        '
        'BXProxySettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.Controls.Add(Me.BxProxyManualEntry1)
        Me.Controls.Add(Me.AutodetectProxyRadioButton)
        Me.Controls.Add(Me.ManualProxyRadioButton)
        Me.Controls.Add(Me.NoProxyRadioButton)
        Me.Controls.Add(Me.HeadlineLabel)
        Me.Name = "BXProxySettings"
        Me.Size = New System.Drawing.Size(502, 150)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AutodetectProxyRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ManualProxyRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents NoProxyRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents HeadlineLabel As System.Windows.Forms.Label
    Friend WithEvents BxProxyManualEntry1 As Bridalio.Updater.BXProxyManualEntry

End Class
