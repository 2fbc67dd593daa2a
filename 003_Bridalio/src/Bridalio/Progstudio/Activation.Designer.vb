Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Activation
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Activation))
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.CloseButton = New Bridalio.Windows.Forms.BxButton
        Me.ActivationTimeLabel = New Bridalio.Windows.Forms.BxLabel
        Me.ShortInfoLabel = New Bridalio.Windows.Forms.BxLabel
        Me.HeaderLabel = New Bridalio.Windows.Forms.BxLabel
        Me.RadioEmailOrTelephone = New Bridalio.Windows.Forms.BxRadioButton
        Me.RadioInternet = New Bridalio.Windows.Forms.BxRadioButton
        Me.HowToLabel = New Bridalio.Windows.Forms.BxLabel
        Me.ActivateLaterButton = New Bridalio.Windows.Forms.BxButton
        Me.ActivateButton = New Bridalio.Windows.Forms.BxButton
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.ProgressBar1.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.ProgressBar1.Location = New System.Drawing.Point(15, 377)
        Me.ProgressBar1.Maximum = 30
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(395, 11)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 6
        Me.ProgressBar1.Value = 30
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Controls.Add(Me.ActivationTimeLabel)
        Me.Panel1.Controls.Add(Me.ShortInfoLabel)
        Me.Panel1.Controls.Add(Me.HeaderLabel)
        Me.Panel1.Controls.Add(Me.RadioEmailOrTelephone)
        Me.Panel1.Controls.Add(Me.RadioInternet)
        Me.Panel1.Controls.Add(Me.HowToLabel)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(425, 408)
        Me.Panel1.TabIndex = 9
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.HandingCertificateXSmall
        Me.PictureBox1.Location = New System.Drawing.Point(-1, 17)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(425, 282)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.Location = New System.Drawing.Point(330, 433)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(107, 37)
        Me.CloseButton.TabIndex = 10
        Me.CloseButton.Text = "Schließen"
        Me.CloseButton.TextStringID = 81
        Me.CloseButton.TextWithColon = False
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'ActivationTimeLabel
        '
        Me.ActivationTimeLabel.AutoSize = True
        Me.ActivationTimeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ActivationTimeLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ActivationTimeLabel.Location = New System.Drawing.Point(12, 361)
        Me.ActivationTimeLabel.Name = "ActivationTimeLabel"
        Me.ActivationTimeLabel.Size = New System.Drawing.Size(280, 13)
        Me.ActivationTimeLabel.SkipEvents = False
        Me.ActivationTimeLabel.TabIndex = 7
        Me.ActivationTimeLabel.Text = "Nur noch {0} Tage bis zum Ablauf der kostenlosen Testphase."
        Me.ActivationTimeLabel.TextStringID = 1034
        '
        'ShortInfoLabel
        '
        Me.ShortInfoLabel.Location = New System.Drawing.Point(12, 25)
        Me.ShortInfoLabel.Name = "ShortInfoLabel"
        Me.ShortInfoLabel.Size = New System.Drawing.Size(398, 57)
        Me.ShortInfoLabel.SkipEvents = False
        Me.ShortInfoLabel.TabIndex = 16
        Me.ShortInfoLabel.Text = "Sie nutzen eine kostenlose Testversion von ProgStudio. Um die Vollversion zu akti" & _
            "vieren folgen Sie bitte den Anweisungen."
        Me.ShortInfoLabel.TextStringID = 1101
        '
        'HeaderLabel
        '
        Me.HeaderLabel.AutoSize = True
        Me.HeaderLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.HeaderLabel.Location = New System.Drawing.Point(12, 5)
        Me.HeaderLabel.Name = "HeaderLabel"
        Me.HeaderLabel.Size = New System.Drawing.Size(127, 13)
        Me.HeaderLabel.SkipEvents = False
        Me.HeaderLabel.TabIndex = 15
        Me.HeaderLabel.Text = "Programmaktivierung"
        Me.HeaderLabel.TextStringID = 1029
        '
        'RadioEmailOrTelephone
        '
        Me.RadioEmailOrTelephone.AutoSize = True
        Me.RadioEmailOrTelephone.Location = New System.Drawing.Point(33, 326)
        Me.RadioEmailOrTelephone.Name = "RadioEmailOrTelephone"
        Me.RadioEmailOrTelephone.Size = New System.Drawing.Size(143, 17)
        Me.RadioEmailOrTelephone.TabIndex = 12
        Me.RadioEmailOrTelephone.Text = "Telefon oder E-&Mail"
        Me.RadioEmailOrTelephone.TextStringID = 1043
        Me.RadioEmailOrTelephone.TextWithColon = False
        Me.RadioEmailOrTelephone.UseVisualStyleBackColor = True
        '
        'RadioInternet
        '
        Me.RadioInternet.AutoSize = True
        Me.RadioInternet.Checked = True
        Me.RadioInternet.Location = New System.Drawing.Point(33, 303)
        Me.RadioInternet.Name = "RadioInternet"
        Me.RadioInternet.Size = New System.Drawing.Size(153, 17)
        Me.RadioInternet.TabIndex = 11
        Me.RadioInternet.TabStop = True
        Me.RadioInternet.Text = "Über das &Internet"
        Me.RadioInternet.TextStringID = 1072
        Me.RadioInternet.TextWithColon = False
        Me.RadioInternet.UseVisualStyleBackColor = True
        '
        'HowToLabel
        '
        Me.HowToLabel.AutoSize = True
        Me.HowToLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.HowToLabel.Location = New System.Drawing.Point(12, 284)
        Me.HowToLabel.Name = "HowToLabel"
        Me.HowToLabel.Size = New System.Drawing.Size(330, 13)
        Me.HowToLabel.SkipEvents = False
        Me.HowToLabel.TabIndex = 10
        Me.HowToLabel.Text = "Wie möchten Sie ProgStudio aktivieren?"
        Me.HowToLabel.TextStringID = 1068
        '
        'ActivateLaterButton
        '
        Me.ActivateLaterButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ActivateLaterButton.Enabled = False
        Me.ActivateLaterButton.Location = New System.Drawing.Point(12, 433)
        Me.ActivateLaterButton.Name = "ActivateLaterButton"
        Me.ActivateLaterButton.Size = New System.Drawing.Size(107, 37)
        Me.ActivateLaterButton.TabIndex = 4
        Me.ActivateLaterButton.Text = "Später"
        Me.ActivateLaterButton.TextStringID = 1023
        Me.ActivateLaterButton.TextWithColon = False
        Me.ActivateLaterButton.UseVisualStyleBackColor = True
        '
        'ActivateButton
        '
        Me.ActivateButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ActivateButton.Location = New System.Drawing.Point(177, 433)
        Me.ActivateButton.Name = "ActivateButton"
        Me.ActivateButton.Size = New System.Drawing.Size(147, 37)
        Me.ActivateButton.TabIndex = 3
        Me.ActivateButton.Text = "Jetzt aktivieren"
        Me.ActivateButton.TextStringID = 1024
        Me.ActivateButton.TextWithColon = False
        Me.ActivateButton.UseVisualStyleBackColor = True
        '
        'Activation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(451, 482)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ActivateLaterButton)
        Me.Controls.Add(Me.ActivateButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Activation"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ProgStudio aktivieren"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ActivateButton As Bridalio.Windows.Forms.BxButton
    Friend WithEvents ActivateLaterButton As Bridalio.Windows.Forms.BxButton
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ActivationTimeLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RadioInternet As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents HowToLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents RadioEmailOrTelephone As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents ShortInfoLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents HeaderLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents CloseButton As Bridalio.Windows.Forms.BxButton

End Class
End Namespace
