Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutDialog))
        Me.OKButton = New Bridalio.Windows.Forms.BxButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.CopyrightLabel = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.BxLinkLabel1 = New Bridalio.Windows.Forms.BxLinkLabel
        Me.MailToServiceLinkLabel = New Bridalio.Windows.Forms.BxLinkLabel
        Me.MailToAuthorLinkLabel = New Bridalio.Windows.Forms.BxLinkLabel
        Me.SupportAndServiceLabel = New Bridalio.Windows.Forms.BxLabel
        Me.AuthorLabel = New Bridalio.Windows.Forms.BxLabel
        Me.ForumLinkLabel = New Bridalio.Windows.Forms.BxLinkLabel
        Me.ForumLabel = New Bridalio.Windows.Forms.BxLabel
        Me.WebsideLinkLabel = New Bridalio.Windows.Forms.BxLinkLabel
        Me.NewsLabel = New Bridalio.Windows.Forms.BxLabel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.PiracyLabel = New Bridalio.Windows.Forms.BxLabel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CompanyLabel = New System.Windows.Forms.Label
        Me.LicenseeLabel = New Bridalio.Windows.Forms.BxLabel
        Me.LicenseStatusLabel = New System.Windows.Forms.Label
        Me.LblLicense = New Bridalio.Windows.Forms.BxLabel
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OKButton
        '
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OKButton.Location = New System.Drawing.Point(496, 383)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(116, 36)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "OK"
        Me.OKButton.TextStringID = 81
        Me.OKButton.TextWithColon = False
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(627, 34)
        Me.Panel1.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox1.Image = My.Resources.Resources.Bridalio_100X18
        Me.PictureBox1.Location = New System.Drawing.Point(9, 7)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(100, 18)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(627, 23)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "for Windows 98, ME, 2000 and Windows XP"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(627, 23)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Version"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CopyrightLabel
        '
        Me.CopyrightLabel.Location = New System.Drawing.Point(0, 83)
        Me.CopyrightLabel.Name = "CopyrightLabel"
        Me.CopyrightLabel.Size = New System.Drawing.Size(627, 23)
        Me.CopyrightLabel.TabIndex = 4
        Me.CopyrightLabel.Text = "Copyright"
        Me.CopyrightLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 109)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(600, 267)
        Me.TableLayoutPanel1.TabIndex = 5
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BxLinkLabel1)
        Me.GroupBox2.Controls.Add(Me.MailToServiceLinkLabel)
        Me.GroupBox2.Controls.Add(Me.MailToAuthorLinkLabel)
        Me.GroupBox2.Controls.Add(Me.SupportAndServiceLabel)
        Me.GroupBox2.Controls.Add(Me.AuthorLabel)
        Me.GroupBox2.Controls.Add(Me.ForumLinkLabel)
        Me.GroupBox2.Controls.Add(Me.ForumLabel)
        Me.GroupBox2.Controls.Add(Me.WebsideLinkLabel)
        Me.GroupBox2.Controls.Add(Me.NewsLabel)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(303, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(294, 261)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Links and acknowlegements"
        '
        'BxLinkLabel1
        '
        Me.BxLinkLabel1.AutoHideUnderline = False
        Me.BxLinkLabel1.ForeColor = System.Drawing.Color.DodgerBlue
        Me.BxLinkLabel1.LinkColor = System.Drawing.Color.DodgerBlue
        Me.BxLinkLabel1.Location = New System.Drawing.Point(1, 241)
        Me.BxLinkLabel1.Name = "BxLinkLabel1"
        Me.BxLinkLabel1.Size = New System.Drawing.Size(287, 17)
        Me.BxLinkLabel1.TabIndex = 10
        Me.BxLinkLabel1.TabStop = True
        Me.BxLinkLabel1.Text = "Show Progstudio user directory"
        Me.BxLinkLabel1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BxLinkLabel1.TextStringID = 1516
        Me.BxLinkLabel1.TextWithColon = False
        Me.BxLinkLabel1.VisitedLinkColor = System.Drawing.Color.DodgerBlue
        '
        'MailToServiceLinkLabel
        '
        Me.MailToServiceLinkLabel.AutoHideUnderline = False
        Me.MailToServiceLinkLabel.ForeColor = System.Drawing.Color.DodgerBlue
        Me.MailToServiceLinkLabel.LinkColor = System.Drawing.Color.DodgerBlue
        Me.MailToServiceLinkLabel.Location = New System.Drawing.Point(1, 177)
        Me.MailToServiceLinkLabel.Name = "MailToServiceLinkLabel"
        Me.MailToServiceLinkLabel.Size = New System.Drawing.Size(287, 17)
        Me.MailToServiceLinkLabel.TabIndex = 9
        Me.MailToServiceLinkLabel.TabStop = True
        Me.MailToServiceLinkLabel.Text = "mailto:supportserver@bridalio.com"
        Me.MailToServiceLinkLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.MailToServiceLinkLabel.TextStringID = 675
        Me.MailToServiceLinkLabel.TextWithColon = False
        Me.MailToServiceLinkLabel.VisitedLinkColor = System.Drawing.Color.DodgerBlue
        '
        'MailToAuthorLinkLabel
        '
        Me.MailToAuthorLinkLabel.AutoHideUnderline = False
        Me.MailToAuthorLinkLabel.ForeColor = System.Drawing.Color.DodgerBlue
        Me.MailToAuthorLinkLabel.LinkColor = System.Drawing.Color.DodgerBlue
        Me.MailToAuthorLinkLabel.Location = New System.Drawing.Point(1, 131)
        Me.MailToAuthorLinkLabel.Name = "MailToAuthorLinkLabel"
        Me.MailToAuthorLinkLabel.Size = New System.Drawing.Size(287, 17)
        Me.MailToAuthorLinkLabel.TabIndex = 8
        Me.MailToAuthorLinkLabel.TabStop = True
        Me.MailToAuthorLinkLabel.Text = "mailto:osmichi@bridalio.com"
        Me.MailToAuthorLinkLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.MailToAuthorLinkLabel.TextStringID = 670
        Me.MailToAuthorLinkLabel.TextWithColon = False
        Me.MailToAuthorLinkLabel.VisitedLinkColor = System.Drawing.Color.DodgerBlue
        '
        'SupportAndServiceLabel
        '
        Me.SupportAndServiceLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.SupportAndServiceLabel.Location = New System.Drawing.Point(1, 154)
        Me.SupportAndServiceLabel.Name = "SupportAndServiceLabel"
        Me.SupportAndServiceLabel.Size = New System.Drawing.Size(287, 17)
        Me.SupportAndServiceLabel.SkipEvents = False
        Me.SupportAndServiceLabel.TabIndex = 7
        Me.SupportAndServiceLabel.Text = "Support and Service:"
        Me.SupportAndServiceLabel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.SupportAndServiceLabel.TextStringID = 679
        '
        'AuthorLabel
        '
        Me.AuthorLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.AuthorLabel.Location = New System.Drawing.Point(1, 108)
        Me.AuthorLabel.Name = "AuthorLabel"
        Me.AuthorLabel.Size = New System.Drawing.Size(287, 17)
        Me.AuthorLabel.SkipEvents = False
        Me.AuthorLabel.TabIndex = 6
        Me.AuthorLabel.Text = "Author:"
        Me.AuthorLabel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.AuthorLabel.TextStringID = 665
        '
        'ForumLinkLabel
        '
        Me.ForumLinkLabel.AutoHideUnderline = False
        Me.ForumLinkLabel.ForeColor = System.Drawing.Color.DodgerBlue
        Me.ForumLinkLabel.LinkColor = System.Drawing.Color.DodgerBlue
        Me.ForumLinkLabel.Location = New System.Drawing.Point(1, 85)
        Me.ForumLinkLabel.Name = "ForumLinkLabel"
        Me.ForumLinkLabel.Size = New System.Drawing.Size(287, 17)
        Me.ForumLinkLabel.TabIndex = 5
        Me.ForumLinkLabel.TabStop = True
        Me.ForumLinkLabel.Text = "http://www.deprogmer.com"
        Me.ForumLinkLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ForumLinkLabel.TextStringID = 668
        Me.ForumLinkLabel.TextWithColon = False
        Me.ForumLinkLabel.VisitedLinkColor = System.Drawing.Color.DodgerBlue
        '
        'ForumLabel
        '
        Me.ForumLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForumLabel.Location = New System.Drawing.Point(1, 62)
        Me.ForumLabel.Name = "ForumLabel"
        Me.ForumLabel.Size = New System.Drawing.Size(287, 17)
        Me.ForumLabel.SkipEvents = False
        Me.ForumLabel.TabIndex = 4
        Me.ForumLabel.Text = "Support forum:"
        Me.ForumLabel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ForumLabel.TextStringID = 970
        '
        'WebsideLinkLabel
        '
        Me.WebsideLinkLabel.AutoHideUnderline = False
        Me.WebsideLinkLabel.ForeColor = System.Drawing.Color.DodgerBlue
        Me.WebsideLinkLabel.LinkColor = System.Drawing.Color.DodgerBlue
        Me.WebsideLinkLabel.Location = New System.Drawing.Point(1, 39)
        Me.WebsideLinkLabel.Name = "WebsideLinkLabel"
        Me.WebsideLinkLabel.Size = New System.Drawing.Size(287, 17)
        Me.WebsideLinkLabel.TabIndex = 1
        Me.WebsideLinkLabel.TabStop = True
        Me.WebsideLinkLabel.Text = "http://www.bridalio.com"
        Me.WebsideLinkLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.WebsideLinkLabel.TextStringID = 666
        Me.WebsideLinkLabel.TextWithColon = False
        Me.WebsideLinkLabel.VisitedLinkColor = System.Drawing.Color.DodgerBlue
        '
        'NewsLabel
        '
        Me.NewsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewsLabel.Location = New System.Drawing.Point(1, 16)
        Me.NewsLabel.Name = "NewsLabel"
        Me.NewsLabel.Size = New System.Drawing.Size(287, 17)
        Me.NewsLabel.SkipEvents = False
        Me.NewsLabel.TabIndex = 0
        Me.NewsLabel.Text = "Latest news:"
        Me.NewsLabel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.NewsLabel.TextStringID = 676
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PiracyLabel)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(294, 261)
        Me.Panel2.TabIndex = 2
        '
        'PiracyLabel
        '
        Me.PiracyLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PiracyLabel.Location = New System.Drawing.Point(0, 151)
        Me.PiracyLabel.Name = "PiracyLabel"
        Me.PiracyLabel.Size = New System.Drawing.Size(291, 110)
        Me.PiracyLabel.SkipEvents = False
        Me.PiracyLabel.TabIndex = 1
        Me.PiracyLabel.Text = resources.GetString("PiracyLabel.Text")
        Me.PiracyLabel.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.PiracyLabel.TextStringID = 681
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CompanyLabel)
        Me.GroupBox1.Controls.Add(Me.LicenseeLabel)
        Me.GroupBox1.Controls.Add(Me.LicenseStatusLabel)
        Me.GroupBox1.Controls.Add(Me.LblLicense)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(291, 148)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Licence info"
        '
        'CompanyLabel
        '
        Me.CompanyLabel.Location = New System.Drawing.Point(3, 108)
        Me.CompanyLabel.Name = "CompanyLabel"
        Me.CompanyLabel.Size = New System.Drawing.Size(279, 26)
        Me.CompanyLabel.TabIndex = 3
        Me.CompanyLabel.Text = "Company"
        Me.CompanyLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LicenseeLabel
        '
        Me.LicenseeLabel.Location = New System.Drawing.Point(3, 85)
        Me.LicenseeLabel.Name = "LicenseeLabel"
        Me.LicenseeLabel.Size = New System.Drawing.Size(279, 18)
        Me.LicenseeLabel.SkipEvents = False
        Me.LicenseeLabel.TabIndex = 2
        Me.LicenseeLabel.Text = "Licensee"
        Me.LicenseeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LicenseeLabel.TextStringID = 1319
        Me.LicenseeLabel.TextWithColon = True
        '
        'LicenseStatusLabel
        '
        Me.LicenseStatusLabel.Location = New System.Drawing.Point(3, 62)
        Me.LicenseStatusLabel.Name = "LicenseStatusLabel"
        Me.LicenseStatusLabel.Size = New System.Drawing.Size(279, 17)
        Me.LicenseStatusLabel.TabIndex = 1
        Me.LicenseStatusLabel.Text = "LicenseStatus"
        Me.LicenseStatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblLicense
        '
        Me.LblLicense.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLicense.Location = New System.Drawing.Point(3, 16)
        Me.LblLicense.Name = "LblLicense"
        Me.LblLicense.Size = New System.Drawing.Size(279, 40)
        Me.LblLicense.SkipEvents = False
        Me.LblLicense.TabIndex = 0
        Me.LblLicense.Text = "License"
        Me.LblLicense.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblLicense.TextStringID = 673
        '
        'AboutDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(624, 431)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.CopyrightLabel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.OKButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutDialog"
        Me.Padding = New System.Windows.Forms.Padding(9)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CopyrightLabel As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LicenseStatusLabel As System.Windows.Forms.Label
    Friend WithEvents LblLicense As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents ForumLinkLabel As Bridalio.Windows.Forms.BxLinkLabel
    Friend WithEvents ForumLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents WebsideLinkLabel As Bridalio.Windows.Forms.BxLinkLabel
    Friend WithEvents NewsLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents MailToAuthorLinkLabel As Bridalio.Windows.Forms.BxLinkLabel
    Friend WithEvents SupportAndServiceLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents AuthorLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents MailToServiceLinkLabel As Bridalio.Windows.Forms.BxLinkLabel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PiracyLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents CompanyLabel As System.Windows.Forms.Label
    Friend WithEvents LicenseeLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLinkLabel1 As Bridalio.Windows.Forms.BxLinkLabel
    Private WithEvents OKButton As Bridalio.Windows.Forms.BxButton


End Class
End Namespace
