Namespace Bridalio.Driver.Setup
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HardwareHelperGUI
  Inherits System.Windows.Forms.Form

  'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HardwareHelperGUI))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.CloseTimer = New System.Windows.Forms.Timer(Me.components)
        Me.CheckWindowsVersionWorker = New System.ComponentModel.BackgroundWorker()
        Me.SearchDriverWorker = New System.ComponentModel.BackgroundWorker()
        Me.InstallDriverWorker = New System.ComponentModel.BackgroundWorker()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ProgressStep3 = New Bridalio.Driver.Setup.ProgressStep()
        Me.ProgressStep2 = New Bridalio.Driver.Setup.ProgressStep()
        Me.ProgressStep1 = New Bridalio.Driver.Setup.ProgressStep()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'CloseTimer
        '
        Me.CloseTimer.Interval = 1000
        '
        'CheckWindowsVersionWorker
        '
        '
        'SearchDriverWorker
        '
        '
        'InstallDriverWorker
        '
        Me.InstallDriverWorker.WorkerReportsProgress = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel2.BackgroundImage = My.Resources.Resources.bridalio_background
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.ProgressStep3)
        Me.Panel2.Controls.Add(Me.ProgressStep2)
        Me.Panel2.Controls.Add(Me.ProgressStep1)
        Me.Panel2.Controls.Add(Me.CloseButton)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(484, 311)
        Me.Panel2.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(92, 67)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(226, 29)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Device Driver Setup"
        '
        'ProgressStep3
        '
        Me.ProgressStep3.BackColor = System.Drawing.Color.Transparent
        Me.ProgressStep3.Location = New System.Drawing.Point(97, 202)
        Me.ProgressStep3.Name = "ProgressStep3"
        Me.ProgressStep3.ProgressText = "Installing Driver"
        Me.ProgressStep3.Size = New System.Drawing.Size(365, 44)
        Me.ProgressStep3.State = Bridalio.Driver.Setup.ProgressState.WaitingForStart
        Me.ProgressStep3.SubText = "Subtext"
        Me.ProgressStep3.SubTextVisible = False
        Me.ProgressStep3.TabIndex = 7
        '
        'ProgressStep2
        '
        Me.ProgressStep2.BackColor = System.Drawing.Color.Transparent
        Me.ProgressStep2.Location = New System.Drawing.Point(97, 152)
        Me.ProgressStep2.Name = "ProgressStep2"
        Me.ProgressStep2.ProgressText = "Searching Driver"
        Me.ProgressStep2.Size = New System.Drawing.Size(365, 44)
        Me.ProgressStep2.State = Bridalio.Driver.Setup.ProgressState.WaitingForStart
        Me.ProgressStep2.SubText = "Subtext"
        Me.ProgressStep2.SubTextVisible = False
        Me.ProgressStep2.TabIndex = 6
        '
        'ProgressStep1
        '
        Me.ProgressStep1.BackColor = System.Drawing.Color.Transparent
        Me.ProgressStep1.Location = New System.Drawing.Point(97, 102)
        Me.ProgressStep1.Name = "ProgressStep1"
        Me.ProgressStep1.ProgressText = "Checking Windows Version"
        Me.ProgressStep1.Size = New System.Drawing.Size(365, 44)
        Me.ProgressStep1.State = Bridalio.Driver.Setup.ProgressState.WaitingForStart
        Me.ProgressStep1.SubText = "Subtext"
        Me.ProgressStep1.SubTextVisible = False
        Me.ProgressStep1.TabIndex = 5
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.Location = New System.Drawing.Point(348, 252)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(106, 32)
        Me.CloseButton.TabIndex = 4
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        Me.CloseButton.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = My.Resources.Resources.download_colored_50
        Me.PictureBox1.Location = New System.Drawing.Point(24, 67)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(50, 50)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'HardwareHelperGUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(484, 311)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "HardwareHelperGUI"
        Me.Text = "Bridalio - Hardware Setup"
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
  Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
  Friend WithEvents Timer1 As System.Windows.Forms.Timer
  Friend WithEvents Panel2 As System.Windows.Forms.Panel
  Friend WithEvents CloseButton As System.Windows.Forms.Button
  Friend WithEvents CloseTimer As System.Windows.Forms.Timer
  Friend WithEvents ProgressStep3 As Bridalio.Driver.Setup.ProgressStep
  Friend WithEvents ProgressStep2 As Bridalio.Driver.Setup.ProgressStep
  Friend WithEvents ProgressStep1 As Bridalio.Driver.Setup.ProgressStep
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Private WithEvents SearchDriverWorker As System.ComponentModel.BackgroundWorker
  Private WithEvents CheckWindowsVersionWorker As System.ComponentModel.BackgroundWorker
  Private WithEvents InstallDriverWorker As System.ComponentModel.BackgroundWorker
End Class
End Namespace
