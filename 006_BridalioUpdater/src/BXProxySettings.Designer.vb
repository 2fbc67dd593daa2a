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
        Me.AutoRadioButton = New System.Windows.Forms.RadioButton()
        Me.UserRadioButton = New System.Windows.Forms.RadioButton()
        Me.NoneRadioButton = New System.Windows.Forms.RadioButton()
        Me.HeadlineLabel = New System.Windows.Forms.Label()
        Me.TestButton = New System.Windows.Forms.Button()
        Me.UserProxyEntryCtrl = New Bridalio.Updater.BXProxyManualEntry()
        Me.SuspendLayout()
        '
        'AutoRadioButton
        '
        Me.AutoRadioButton.AutoSize = True
        Me.AutoRadioButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.AutoRadioButton.Location = New System.Drawing.Point(22, 65)
        Me.AutoRadioButton.Name = "AutoRadioButton"
        Me.AutoRadioButton.Size = New System.Drawing.Size(340, 17)
        Me.AutoRadioButton.TabIndex = 15
        Me.AutoRadioButton.Text = "Die Proxy-Einstellungen für dieses Netzwerk automatisch erkennen"
        Me.AutoRadioButton.UseVisualStyleBackColor = True
        '
        'UserRadioButton
        '
        Me.UserRadioButton.AutoSize = True
        Me.UserRadioButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.UserRadioButton.Location = New System.Drawing.Point(22, 88)
        Me.UserRadioButton.Name = "UserRadioButton"
        Me.UserRadioButton.Size = New System.Drawing.Size(162, 17)
        Me.UserRadioButton.TabIndex = 10
        Me.UserRadioButton.Text = "Manuelle Proxy-Konfiguration"
        Me.UserRadioButton.UseVisualStyleBackColor = True
        '
        'NoneRadioButton
        '
        Me.NoneRadioButton.AutoSize = True
        Me.NoneRadioButton.Checked = True
        Me.NoneRadioButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.NoneRadioButton.Location = New System.Drawing.Point(22, 42)
        Me.NoneRadioButton.Name = "NoneRadioButton"
        Me.NoneRadioButton.Size = New System.Drawing.Size(75, 17)
        Me.NoneRadioButton.TabIndex = 9
        Me.NoneRadioButton.TabStop = True
        Me.NoneRadioButton.Text = "Kein Proxy"
        Me.NoneRadioButton.UseVisualStyleBackColor = True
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
        'TestButton
        '
        Me.TestButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TestButton.Location = New System.Drawing.Point(269, 147)
        Me.TestButton.Name = "TestButton"
        Me.TestButton.Size = New System.Drawing.Size(207, 23)
        Me.TestButton.TabIndex = 17
        Me.TestButton.Text = "Verbindung Testen"
        Me.TestButton.UseVisualStyleBackColor = True
        '
        'UserProxyEntryCtrl
        '
        Me.UserProxyEntryCtrl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserProxyEntryCtrl.Hostname = ""
        Me.UserProxyEntryCtrl.Location = New System.Drawing.Point(32, 111)
        Me.UserProxyEntryCtrl.Name = "UserProxyEntryCtrl"
        Me.UserProxyEntryCtrl.PortNumber = 0
        Me.UserProxyEntryCtrl.Size = New System.Drawing.Size(454, 30)
        Me.UserProxyEntryCtrl.TabIndex = 16
        Me.UserProxyEntryCtrl.Visible = False
        '
        'BXProxySettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.Controls.Add(Me.TestButton)
        Me.Controls.Add(Me.HeadlineLabel)
        Me.Controls.Add(Me.NoneRadioButton)
        Me.Controls.Add(Me.AutoRadioButton)
        Me.Controls.Add(Me.UserRadioButton)
        Me.Controls.Add(Me.UserProxyEntryCtrl)
        Me.Name = "BXProxySettings"
        Me.Size = New System.Drawing.Size(502, 180)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents UserProxyEntryCtrl As BXProxyManualEntry
    Private WithEvents AutoRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents UserRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents NoneRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents HeadlineLabel As System.Windows.Forms.Label
    Private WithEvents TestButton As System.Windows.Forms.Button

End Class
