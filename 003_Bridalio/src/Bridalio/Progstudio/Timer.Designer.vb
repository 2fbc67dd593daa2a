Namespace Bridalio.Progstudio
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class Timer
        Inherits System.Windows.Forms.UserControl

        'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (Components Is Nothing) Then
                    Components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        'Wird vom Windows Form-Designer benötigt.
        Private Components As System.ComponentModel.IContainer

        'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
        'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
        'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.GroupHeader = New System.Windows.Forms.GroupBox()
            Me.GroupGate = New System.Windows.Forms.GroupBox()
            Me.RadioGateOff = New System.Windows.Forms.RadioButton()
            Me.RadioGateOn = New System.Windows.Forms.RadioButton()
            Me.GroupInfo = New System.Windows.Forms.GroupBox()
            Me.Lbl24BitExt = New System.Windows.Forms.Label()
            Me.LblPreloadExtention = New System.Windows.Forms.Label()
            Me.RealDelayAberranceHeader = New Bridalio.Windows.Forms.BxLabel()
            Me.IntervalAberranceLabel = New System.Windows.Forms.Label()
            Me.MinMaxIntervallLabel = New System.Windows.Forms.Label()
            Me.MinMaxHeader = New Bridalio.Windows.Forms.BxLabel()
            Me.CycleFrequencyLabel = New System.Windows.Forms.Label()
            Me.CycleFrequencyHeader = New Bridalio.Windows.Forms.BxLabel()
            Me.GroupMode = New System.Windows.Forms.GroupBox()
            Me.LblExtHint = New System.Windows.Forms.Label()
            Me.TimerMode1_32BitRadioButton = New System.Windows.Forms.RadioButton()
            Me.TimerMode2_8BitRadioButton = New System.Windows.Forms.RadioButton()
            Me.TimerMode0_13BitTimer = New System.Windows.Forms.RadioButton()
            Me.TimerMode1_16BitRadioButton = New System.Windows.Forms.RadioButton()
            Me.GroupGeneral = New System.Windows.Forms.GroupBox()
            Me.TbDelay = New System.Windows.Forms.TextBox()
            Me.LblMs = New System.Windows.Forms.Label()
            Me.RadioNotUsed = New System.Windows.Forms.RadioButton()
            Me.RadioCounter = New System.Windows.Forms.RadioButton()
            Me.RadioTimer = New System.Windows.Forms.RadioButton()
            Me.GroupHeader.SuspendLayout()
            Me.GroupGate.SuspendLayout()
            Me.GroupInfo.SuspendLayout()
            Me.GroupMode.SuspendLayout()
            Me.GroupGeneral.SuspendLayout()
            Me.SuspendLayout()
            '
            'GroupHeader
            '
            Me.GroupHeader.Controls.Add(Me.GroupGate)
            Me.GroupHeader.Controls.Add(Me.GroupInfo)
            Me.GroupHeader.Controls.Add(Me.GroupMode)
            Me.GroupHeader.Controls.Add(Me.GroupGeneral)
            Me.GroupHeader.Dock = System.Windows.Forms.DockStyle.Fill
            Me.GroupHeader.Location = New System.Drawing.Point(0, 0)
            Me.GroupHeader.Name = "GroupHeader"
            Me.GroupHeader.Size = New System.Drawing.Size(639, 146)
            Me.GroupHeader.TabIndex = 1
            Me.GroupHeader.TabStop = False
            Me.GroupHeader.Text = "Timer"
            '
            'GroupGate
            '
            Me.GroupGate.Controls.Add(Me.RadioGateOff)
            Me.GroupGate.Controls.Add(Me.RadioGateOn)
            Me.GroupGate.Location = New System.Drawing.Point(6, 99)
            Me.GroupGate.Name = "GroupGate"
            Me.GroupGate.Size = New System.Drawing.Size(142, 43)
            Me.GroupGate.TabIndex = 24
            Me.GroupGate.TabStop = False
            Me.GroupGate.Text = "Gate"
            '
            'RadioGateOff
            '
            Me.RadioGateOff.AutoSize = True
            Me.RadioGateOff.Checked = True
            Me.RadioGateOff.Enabled = False
            Me.RadioGateOff.Location = New System.Drawing.Point(9, 15)
            Me.RadioGateOff.Name = "RadioGateOff"
            Me.RadioGateOff.Size = New System.Drawing.Size(39, 17)
            Me.RadioGateOff.TabIndex = 0
            Me.RadioGateOff.TabStop = True
            Me.RadioGateOff.Text = "Off"
            Me.RadioGateOff.UseVisualStyleBackColor = True
            '
            'RadioGateOn
            '
            Me.RadioGateOn.AutoSize = True
            Me.RadioGateOn.Enabled = False
            Me.RadioGateOn.Location = New System.Drawing.Point(64, 15)
            Me.RadioGateOn.Name = "RadioGateOn"
            Me.RadioGateOn.Size = New System.Drawing.Size(39, 17)
            Me.RadioGateOn.TabIndex = 1
            Me.RadioGateOn.Text = "On"
            Me.RadioGateOn.UseVisualStyleBackColor = True
            '
            'GroupInfo
            '
            Me.GroupInfo.Controls.Add(Me.Lbl24BitExt)
            Me.GroupInfo.Controls.Add(Me.LblPreloadExtention)
            Me.GroupInfo.Controls.Add(Me.CycleFrequencyLabel)
            Me.GroupInfo.Controls.Add(Me.CycleFrequencyHeader)
            Me.GroupInfo.Controls.Add(Me.MinMaxIntervallLabel)
            Me.GroupInfo.Controls.Add(Me.MinMaxHeader)
            Me.GroupInfo.Controls.Add(Me.IntervalAberranceLabel)
            Me.GroupInfo.Controls.Add(Me.RealDelayAberranceHeader)
            Me.GroupInfo.Location = New System.Drawing.Point(428, 11)
            Me.GroupInfo.Name = "GroupInfo"
            Me.GroupInfo.Size = New System.Drawing.Size(205, 131)
            Me.GroupInfo.TabIndex = 13
            Me.GroupInfo.TabStop = False
            Me.GroupInfo.Text = "Information"
            '
            'Lbl24BitExt
            '
            Me.Lbl24BitExt.Dock = System.Windows.Forms.DockStyle.Top
            Me.Lbl24BitExt.Enabled = False
            Me.Lbl24BitExt.ForeColor = System.Drawing.SystemColors.Highlight
            Me.Lbl24BitExt.Location = New System.Drawing.Point(3, 110)
            Me.Lbl24BitExt.Name = "Lbl24BitExt"
            Me.Lbl24BitExt.Size = New System.Drawing.Size(199, 15)
            Me.Lbl24BitExt.TabIndex = 21
            Me.Lbl24BitExt.Text = "0x00 00 00"
            Me.Lbl24BitExt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'LblPreloadExtention
            '
            Me.LblPreloadExtention.Dock = System.Windows.Forms.DockStyle.Top
            Me.LblPreloadExtention.Enabled = False
            Me.LblPreloadExtention.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.LblPreloadExtention.Location = New System.Drawing.Point(3, 97)
            Me.LblPreloadExtention.Name = "LblPreloadExtention"
            Me.LblPreloadExtention.Size = New System.Drawing.Size(199, 13)
            Me.LblPreloadExtention.TabIndex = 22
            Me.LblPreloadExtention.Text = "Vorladewert erweitert:"
            Me.LblPreloadExtention.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'RealDelayAberranceHeader
            '
            Me.RealDelayAberranceHeader.Dock = System.Windows.Forms.DockStyle.Top
            Me.RealDelayAberranceHeader.Enabled = False
            Me.RealDelayAberranceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.RealDelayAberranceHeader.Location = New System.Drawing.Point(3, 16)
            Me.RealDelayAberranceHeader.Name = "RealDelayAberranceHeader"
            Me.RealDelayAberranceHeader.Size = New System.Drawing.Size(199, 13)
            Me.RealDelayAberranceHeader.SkipEvents = False
            Me.RealDelayAberranceHeader.TabIndex = 20
            Me.RealDelayAberranceHeader.Text = "Ist-Verzögerung (Abw.):"
            Me.RealDelayAberranceHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.RealDelayAberranceHeader.TextStringID = 1316
            '
            'IntervalAberranceLabel
            '
            Me.IntervalAberranceLabel.Dock = System.Windows.Forms.DockStyle.Top
            Me.IntervalAberranceLabel.Enabled = False
            Me.IntervalAberranceLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.IntervalAberranceLabel.ForeColor = System.Drawing.SystemColors.Highlight
            Me.IntervalAberranceLabel.Location = New System.Drawing.Point(3, 29)
            Me.IntervalAberranceLabel.Name = "IntervalAberranceLabel"
            Me.IntervalAberranceLabel.Size = New System.Drawing.Size(199, 15)
            Me.IntervalAberranceLabel.TabIndex = 19
            Me.IntervalAberranceLabel.Text = "0 ms (0 ms) / 0 s (0 s)"
            Me.IntervalAberranceLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'MinMaxIntervallLabel
            '
            Me.MinMaxIntervallLabel.Dock = System.Windows.Forms.DockStyle.Top
            Me.MinMaxIntervallLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.MinMaxIntervallLabel.ForeColor = System.Drawing.SystemColors.Highlight
            Me.MinMaxIntervallLabel.Location = New System.Drawing.Point(3, 57)
            Me.MinMaxIntervallLabel.Name = "MinMaxIntervallLabel"
            Me.MinMaxIntervallLabel.Size = New System.Drawing.Size(199, 16)
            Me.MinMaxIntervallLabel.TabIndex = 24
            Me.MinMaxIntervallLabel.Text = "1.1 µs / 9.8 s"
            Me.MinMaxIntervallLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'MinMaxHeader
            '
            Me.MinMaxHeader.Dock = System.Windows.Forms.DockStyle.Top
            Me.MinMaxHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.MinMaxHeader.Location = New System.Drawing.Point(3, 44)
            Me.MinMaxHeader.Name = "MinMaxHeader"
            Me.MinMaxHeader.Size = New System.Drawing.Size(199, 13)
            Me.MinMaxHeader.SkipEvents = False
            Me.MinMaxHeader.TabIndex = 23
            Me.MinMaxHeader.Text = "Bereich (min. / max.):"
            Me.MinMaxHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.MinMaxHeader.TextStringID = 1315
            '
            'CycleFrequencyLabel
            '
            Me.CycleFrequencyLabel.Dock = System.Windows.Forms.DockStyle.Top
            Me.CycleFrequencyLabel.Enabled = False
            Me.CycleFrequencyLabel.ForeColor = System.Drawing.SystemColors.Highlight
            Me.CycleFrequencyLabel.Location = New System.Drawing.Point(3, 86)
            Me.CycleFrequencyLabel.Name = "CycleFrequencyLabel"
            Me.CycleFrequencyLabel.Size = New System.Drawing.Size(199, 11)
            Me.CycleFrequencyLabel.TabIndex = 17
            Me.CycleFrequencyLabel.Text = "1.0 MHz (1000.0 kHz)"
            Me.CycleFrequencyLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'CycleFrequencyHeader
            '
            Me.CycleFrequencyHeader.Dock = System.Windows.Forms.DockStyle.Top
            Me.CycleFrequencyHeader.Enabled = False
            Me.CycleFrequencyHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.CycleFrequencyHeader.Location = New System.Drawing.Point(3, 73)
            Me.CycleFrequencyHeader.Name = "CycleFrequencyHeader"
            Me.CycleFrequencyHeader.Size = New System.Drawing.Size(199, 13)
            Me.CycleFrequencyHeader.SkipEvents = False
            Me.CycleFrequencyHeader.TabIndex = 18
            Me.CycleFrequencyHeader.Text = "Zyklusfrequenz (Takt / Timer):"
            Me.CycleFrequencyHeader.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.CycleFrequencyHeader.TextStringID = 1314
            '
            'GroupMode
            '
            Me.GroupMode.Controls.Add(Me.LblExtHint)
            Me.GroupMode.Controls.Add(Me.TimerMode1_32BitRadioButton)
            Me.GroupMode.Controls.Add(Me.TimerMode2_8BitRadioButton)
            Me.GroupMode.Controls.Add(Me.TimerMode0_13BitTimer)
            Me.GroupMode.Controls.Add(Me.TimerMode1_16BitRadioButton)
            Me.GroupMode.Location = New System.Drawing.Point(154, 11)
            Me.GroupMode.Name = "GroupMode"
            Me.GroupMode.Size = New System.Drawing.Size(267, 131)
            Me.GroupMode.TabIndex = 12
            Me.GroupMode.TabStop = False
            Me.GroupMode.Text = "Timer Modus"
            '
            'LblExtHint
            '
            Me.LblExtHint.AutoSize = True
            Me.LblExtHint.ForeColor = System.Drawing.SystemColors.ControlDark
            Me.LblExtHint.Location = New System.Drawing.Point(6, 112)
            Me.LblExtHint.Name = "LblExtHint"
            Me.LblExtHint.Size = New System.Drawing.Size(121, 13)
            Me.LblExtHint.TabIndex = 5
            Me.LblExtHint.Text = "(Über Software, bzw."
            '
            'TimerMode1_32BitRadioButton
            '
            Me.TimerMode1_32BitRadioButton.AutoSize = True
            Me.TimerMode1_32BitRadioButton.Checked = True
            Me.TimerMode1_32BitRadioButton.Enabled = False
            Me.TimerMode1_32BitRadioButton.Location = New System.Drawing.Point(11, 57)
            Me.TimerMode1_32BitRadioButton.Name = "TimerMode1_32BitRadioButton"
            Me.TimerMode1_32BitRadioButton.Size = New System.Drawing.Size(178, 17)
            Me.TimerMode1_32BitRadioButton.TabIndex = 4
            Me.TimerMode1_32BitRadioButton.TabStop = True
            Me.TimerMode1_32BitRadioButton.Text = "1: 32-Bit-Timer (erweitert + 24)"
            Me.TimerMode1_32BitRadioButton.UseVisualStyleBackColor = True
            '
            'TimerMode2_8BitRadioButton
            '
            Me.TimerMode2_8BitRadioButton.AutoSize = True
            Me.TimerMode2_8BitRadioButton.Enabled = False
            Me.TimerMode2_8BitRadioButton.Location = New System.Drawing.Point(11, 77)
            Me.TimerMode2_8BitRadioButton.Name = "TimerMode2_8BitRadioButton"
            Me.TimerMode2_8BitRadioButton.Size = New System.Drawing.Size(168, 17)
            Me.TimerMode2_8BitRadioButton.TabIndex = 2
            Me.TimerMode2_8BitRadioButton.Text = "2: 8-Bit-Timer mit Auto-Vorlad"
            Me.TimerMode2_8BitRadioButton.UseVisualStyleBackColor = True
            '
            'TimerMode0_13BitTimer
            '
            Me.TimerMode0_13BitTimer.AutoSize = True
            Me.TimerMode0_13BitTimer.Enabled = False
            Me.TimerMode0_13BitTimer.Location = New System.Drawing.Point(11, 19)
            Me.TimerMode0_13BitTimer.Name = "TimerMode0_13BitTimer"
            Me.TimerMode0_13BitTimer.Size = New System.Drawing.Size(126, 17)
            Me.TimerMode0_13BitTimer.TabIndex = 0
            Me.TimerMode0_13BitTimer.Text = "0: 13-Bit-Timer (ex. 0)"
            Me.TimerMode0_13BitTimer.UseVisualStyleBackColor = True
            '
            'TimerMode1_16BitRadioButton
            '
            Me.TimerMode1_16BitRadioButton.AutoSize = True
            Me.TimerMode1_16BitRadioButton.Enabled = False
            Me.TimerMode1_16BitRadioButton.Location = New System.Drawing.Point(11, 38)
            Me.TimerMode1_16BitRadioButton.Name = "TimerMode1_16BitRadioButton"
            Me.TimerMode1_16BitRadioButton.Size = New System.Drawing.Size(174, 17)
            Me.TimerMode1_16BitRadioButton.TabIndex = 1
            Me.TimerMode1_16BitRadioButton.Text = "1: 16-Bit-Timer (ex. Vorladw.)"
            Me.TimerMode1_16BitRadioButton.UseVisualStyleBackColor = True
            '
            'GroupGeneral
            '
            Me.GroupGeneral.Controls.Add(Me.TbDelay)
            Me.GroupGeneral.Controls.Add(Me.LblMs)
            Me.GroupGeneral.Controls.Add(Me.RadioNotUsed)
            Me.GroupGeneral.Controls.Add(Me.RadioCounter)
            Me.GroupGeneral.Controls.Add(Me.RadioTimer)
            Me.GroupGeneral.Location = New System.Drawing.Point(6, 11)
            Me.GroupGeneral.Name = "GroupGeneral"
            Me.GroupGeneral.Size = New System.Drawing.Size(142, 83)
            Me.GroupGeneral.TabIndex = 11
            Me.GroupGeneral.TabStop = False
            Me.GroupGeneral.Text = "Allgemein"
            '
            'TbDelay
            '
            Me.TbDelay.Enabled = False
            Me.TbDelay.Location = New System.Drawing.Point(65, 34)
            Me.TbDelay.Name = "TbDelay"
            Me.TbDelay.Size = New System.Drawing.Size(45, 20)
            Me.TbDelay.TabIndex = 26
            Me.TbDelay.Text = "20"
            '
            'LblMs
            '
            Me.LblMs.AutoSize = True
            Me.LblMs.Enabled = False
            Me.LblMs.Location = New System.Drawing.Point(116, 37)
            Me.LblMs.Name = "LblMs"
            Me.LblMs.Size = New System.Drawing.Size(20, 13)
            Me.LblMs.TabIndex = 25
            Me.LblMs.Text = "ms"
            '
            'RadioNotUsed
            '
            Me.RadioNotUsed.AutoSize = True
            Me.RadioNotUsed.Checked = True
            Me.RadioNotUsed.Location = New System.Drawing.Point(9, 16)
            Me.RadioNotUsed.Name = "RadioNotUsed"
            Me.RadioNotUsed.Size = New System.Drawing.Size(70, 17)
            Me.RadioNotUsed.TabIndex = 4
            Me.RadioNotUsed.TabStop = True
            Me.RadioNotUsed.Text = "Unbenutzt"
            Me.RadioNotUsed.UseVisualStyleBackColor = True
            '
            'RadioCounter
            '
            Me.RadioCounter.AutoSize = True
            Me.RadioCounter.Location = New System.Drawing.Point(9, 58)
            Me.RadioCounter.Name = "RadioCounter"
            Me.RadioCounter.Size = New System.Drawing.Size(62, 17)
            Me.RadioCounter.TabIndex = 1
            Me.RadioCounter.Text = "Zähler"
            Me.RadioCounter.UseVisualStyleBackColor = True
            '
            'RadioTimer
            '
            Me.RadioTimer.AutoSize = True
            Me.RadioTimer.Location = New System.Drawing.Point(9, 37)
            Me.RadioTimer.Name = "RadioTimer"
            Me.RadioTimer.Size = New System.Drawing.Size(51, 17)
            Me.RadioTimer.TabIndex = 0
            Me.RadioTimer.Text = "Timer"
            Me.RadioTimer.UseVisualStyleBackColor = True
            '
            'Timer
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.GroupHeader)
            Me.Name = "Timer"
            Me.Size = New System.Drawing.Size(639, 146)
            Me.GroupHeader.ResumeLayout(False)
            Me.GroupGate.ResumeLayout(False)
            Me.GroupGate.PerformLayout()
            Me.GroupInfo.ResumeLayout(False)
            Me.GroupMode.ResumeLayout(False)
            Me.GroupMode.PerformLayout()
            Me.GroupGeneral.ResumeLayout(False)
            Me.GroupGeneral.PerformLayout()
            Me.ResumeLayout(False)

        End Sub
        Friend WithEvents GroupHeader As System.Windows.Forms.GroupBox
        Friend WithEvents TimerMode2_8BitRadioButton As System.Windows.Forms.RadioButton
        Friend WithEvents TimerMode1_16BitRadioButton As System.Windows.Forms.RadioButton
        Friend WithEvents TimerMode0_13BitTimer As System.Windows.Forms.RadioButton
        Friend WithEvents GroupGeneral As System.Windows.Forms.GroupBox
        Friend WithEvents GroupMode As System.Windows.Forms.GroupBox
        Friend WithEvents CycleFrequencyHeader As Bridalio.Windows.Forms.BxLabel
        Friend WithEvents CycleFrequencyLabel As System.Windows.Forms.Label
        Friend WithEvents RadioCounter As System.Windows.Forms.RadioButton
        Friend WithEvents RadioTimer As System.Windows.Forms.RadioButton
        Friend WithEvents GroupInfo As System.Windows.Forms.GroupBox
        Friend WithEvents RadioGateOn As System.Windows.Forms.RadioButton
        Friend WithEvents RadioGateOff As System.Windows.Forms.RadioButton
        Friend WithEvents RadioNotUsed As System.Windows.Forms.RadioButton
        Friend WithEvents Lbl24BitExt As System.Windows.Forms.Label
        Friend WithEvents LblPreloadExtention As System.Windows.Forms.Label
        Friend WithEvents IntervalAberranceLabel As System.Windows.Forms.Label
        Friend WithEvents RealDelayAberranceHeader As Bridalio.Windows.Forms.BxLabel
        Friend WithEvents TbDelay As System.Windows.Forms.TextBox
        Friend WithEvents LblMs As System.Windows.Forms.Label
        Friend WithEvents GroupGate As System.Windows.Forms.GroupBox
        Friend WithEvents TimerMode1_32BitRadioButton As System.Windows.Forms.RadioButton
        Friend WithEvents LblExtHint As System.Windows.Forms.Label
        Friend WithEvents MinMaxIntervallLabel As System.Windows.Forms.Label
        Friend WithEvents MinMaxHeader As Bridalio.Windows.Forms.BxLabel

    End Class
End Namespace
