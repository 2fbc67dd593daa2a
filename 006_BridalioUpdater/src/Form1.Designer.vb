<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BxPanel1 = New BxPanel()
        Me.ChangelogLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.FilesizeLabel = New System.Windows.Forms.Label()
        Me.ProgressLabel = New System.Windows.Forms.Label()
        Me.CurrentVersionLabel = New System.Windows.Forms.Label()
        Me.InstalledVersionLabel = New System.Windows.Forms.Label()
        Me.ProductNameLabel = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.HeadlineLabel = New System.Windows.Forms.Label()
        Me.MultifunctionButtonButton = New System.Windows.Forms.Button()
        Me.ProxySettings = New BXProxySettings()
        Me.BxWebLoader1 = New BXWebLoader(Me.components)
        Me.BxProxyTest1 = New BxProxyTest(Me.components)
        Me.BxPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 20
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(15, Byte), Integer), CType(CType(15, Byte), Integer))
        Me.Panel1.BackgroundImage = My.Resources.Resources.bridalio_logo_header1
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(501, 47)
        Me.Panel1.TabIndex = 6
        '
        'BxPanel1
        '
        Me.BxPanel1.Controls.Add(Me.ChangelogLinkLabel)
        Me.BxPanel1.Controls.Add(Me.DescriptionLabel)
        Me.BxPanel1.Controls.Add(Me.FilesizeLabel)
        Me.BxPanel1.Controls.Add(Me.ProgressLabel)
        Me.BxPanel1.Controls.Add(Me.CurrentVersionLabel)
        Me.BxPanel1.Controls.Add(Me.InstalledVersionLabel)
        Me.BxPanel1.Controls.Add(Me.ProductNameLabel)
        Me.BxPanel1.Controls.Add(Me.LinkLabel1)
        Me.BxPanel1.Controls.Add(Me.ProgressBar1)
        Me.BxPanel1.Controls.Add(Me.HeadlineLabel)
        Me.BxPanel1.Controls.Add(Me.MultifunctionButtonButton)
        Me.BxPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.BxPanel1.IconImage = My.Resources.Resources.software_update
        Me.BxPanel1.IconImagePostion = New System.Drawing.Point(30, 55)
        Me.BxPanel1.Location = New System.Drawing.Point(0, 47)
        Me.BxPanel1.Name = "BxPanel1"
        Me.BxPanel1.Size = New System.Drawing.Size(501, 400)
        Me.BxPanel1.TabIndex = 8
        '
        'ChangelogLinkLabel
        '
        Me.ChangelogLinkLabel.ActiveLinkColor = System.Drawing.Color.DodgerBlue
        Me.ChangelogLinkLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChangelogLinkLabel.BackColor = System.Drawing.Color.Transparent
        Me.ChangelogLinkLabel.ForeColor = System.Drawing.Color.DodgerBlue
        Me.ChangelogLinkLabel.LinkColor = System.Drawing.Color.DodgerBlue
        Me.ChangelogLinkLabel.Location = New System.Drawing.Point(182, 152)
        Me.ChangelogLinkLabel.Name = "ChangelogLinkLabel"
        Me.ChangelogLinkLabel.Size = New System.Drawing.Size(170, 13)
        Me.ChangelogLinkLabel.TabIndex = 28
        Me.ChangelogLinkLabel.VisitedLinkColor = System.Drawing.Color.DodgerBlue
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionLabel.BackColor = System.Drawing.Color.Transparent
        Me.DescriptionLabel.Location = New System.Drawing.Point(182, 152)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(307, 124)
        Me.DescriptionLabel.TabIndex = 27
        Me.DescriptionLabel.Text = "Description:"
        '
        'FilesizeLabel
        '
        Me.FilesizeLabel.AutoSize = True
        Me.FilesizeLabel.BackColor = System.Drawing.Color.Transparent
        Me.FilesizeLabel.Location = New System.Drawing.Point(182, 131)
        Me.FilesizeLabel.Name = "FilesizeLabel"
        Me.FilesizeLabel.Size = New System.Drawing.Size(44, 13)
        Me.FilesizeLabel.TabIndex = 26
        Me.FilesizeLabel.Text = "Filesize:"
        '
        'ProgressLabel
        '
        Me.ProgressLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressLabel.AutoEllipsis = True
        Me.ProgressLabel.BackColor = System.Drawing.Color.Transparent
        Me.ProgressLabel.Location = New System.Drawing.Point(12, 313)
        Me.ProgressLabel.Name = "ProgressLabel"
        Me.ProgressLabel.Size = New System.Drawing.Size(477, 28)
        Me.ProgressLabel.TabIndex = 25
        Me.ProgressLabel.Text = "Fortschritt"
        Me.ProgressLabel.Visible = False
        '
        'CurrentVersionLabel
        '
        Me.CurrentVersionLabel.AutoSize = True
        Me.CurrentVersionLabel.BackColor = System.Drawing.Color.Transparent
        Me.CurrentVersionLabel.Location = New System.Drawing.Point(182, 114)
        Me.CurrentVersionLabel.Name = "CurrentVersionLabel"
        Me.CurrentVersionLabel.Size = New System.Drawing.Size(132, 13)
        Me.CurrentVersionLabel.TabIndex = 24
        Me.CurrentVersionLabel.Text = "Online verfügbare Version:"
        '
        'InstalledVersionLabel
        '
        Me.InstalledVersionLabel.AutoSize = True
        Me.InstalledVersionLabel.BackColor = System.Drawing.Color.Transparent
        Me.InstalledVersionLabel.Location = New System.Drawing.Point(182, 85)
        Me.InstalledVersionLabel.Name = "InstalledVersionLabel"
        Me.InstalledVersionLabel.Size = New System.Drawing.Size(95, 13)
        Me.InstalledVersionLabel.TabIndex = 23
        Me.InstalledVersionLabel.Text = "Installierte Version:"
        '
        'ProductNameLabel
        '
        Me.ProductNameLabel.AutoSize = True
        Me.ProductNameLabel.BackColor = System.Drawing.Color.Transparent
        Me.ProductNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProductNameLabel.Location = New System.Drawing.Point(180, 58)
        Me.ProductNameLabel.Name = "ProductNameLabel"
        Me.ProductNameLabel.Size = New System.Drawing.Size(148, 20)
        Me.ProductNameLabel.TabIndex = 22
        Me.ProductNameLabel.Text = "Name des Produkts"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.ActiveLinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel1.ForeColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabel1.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabel1.Location = New System.Drawing.Point(310, 4)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(170, 13)
        Me.LinkLabel1.TabIndex = 18
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Show Proxy Settings"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LinkLabel1.VisitedLinkColor = System.Drawing.Color.DodgerBlue
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 300)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(477, 10)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 16
        Me.ProgressBar1.Visible = False
        '
        'HeadlineLabel
        '
        Me.HeadlineLabel.AutoSize = True
        Me.HeadlineLabel.BackColor = System.Drawing.Color.Transparent
        Me.HeadlineLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeadlineLabel.ForeColor = System.Drawing.Color.Black
        Me.HeadlineLabel.Location = New System.Drawing.Point(7, 19)
        Me.HeadlineLabel.Name = "HeadlineLabel"
        Me.HeadlineLabel.Size = New System.Drawing.Size(171, 25)
        Me.HeadlineLabel.TabIndex = 13
        Me.HeadlineLabel.Text = "Software Update"
        '
        'MultifunctionButtonButton
        '
        Me.MultifunctionButtonButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MultifunctionButtonButton.Location = New System.Drawing.Point(337, 347)
        Me.MultifunctionButtonButton.Name = "MultifunctionButtonButton"
        Me.MultifunctionButtonButton.Size = New System.Drawing.Size(152, 41)
        Me.MultifunctionButtonButton.TabIndex = 15
        Me.MultifunctionButtonButton.Text = "Check for Updates"
        Me.MultifunctionButtonButton.UseVisualStyleBackColor = True
        '
        'ProxySettings
        '
        Me.ProxySettings.BackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.ProxySettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.ProxySettings.Location = New System.Drawing.Point(0, 47)
        Me.ProxySettings.Name = "ProxySettings"
        Me.ProxySettings.ProxyMode = BxProxyMode.None
        Me.ProxySettings.Size = New System.Drawing.Size(501, 0)
        Me.ProxySettings.TabIndex = 19
        Me.ProxySettings.TestButtonEnabled = True
        Me.ProxySettings.UserProxyPortNumber = 0
        Me.ProxySettings.UserProxyUrl = ""
        '
        'BxWebLoader1
        '
        Me.BxWebLoader1.ProxySettings = Me.ProxySettings
        Me.BxWebLoader1.Url = "http://updates.example/info/test.xml"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(501, 449)
        Me.Controls.Add(Me.BxPanel1)
        Me.Controls.Add(Me.ProxySettings)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(0, 42)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "Bridalio Updater"
        Me.BxPanel1.ResumeLayout(False)
        Me.BxPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BxWebLoader1 As BXWebLoader
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BxPanel1 As BxPanel
    Friend WithEvents HeadlineLabel As System.Windows.Forms.Label
    Friend WithEvents MultifunctionButtonButton As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ProxySettings As BXProxySettings
    Friend WithEvents InstalledVersionLabel As System.Windows.Forms.Label
    Friend WithEvents ProductNameLabel As System.Windows.Forms.Label
    Friend WithEvents CurrentVersionLabel As System.Windows.Forms.Label
    Friend WithEvents ProgressLabel As System.Windows.Forms.Label
    Friend WithEvents FilesizeLabel As System.Windows.Forms.Label
    Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents ChangelogLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents BxProxyTest1 As BxProxyTest

End Class
