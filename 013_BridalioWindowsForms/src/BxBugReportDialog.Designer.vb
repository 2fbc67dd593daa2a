<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class BxBugReportDialog
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LblIntro = New System.Windows.Forms.Label()
        Me.LblSummary = New System.Windows.Forms.Label()
        Me.TxtSummary = New System.Windows.Forms.TextBox()
        Me.LblDescription = New System.Windows.Forms.Label()
        Me.TxtDescription = New System.Windows.Forms.TextBox()
        Me.LblEmail = New System.Windows.Forms.Label()
        Me.TxtEmail = New System.Windows.Forms.TextBox()
        Me.ChkStoreEmail = New System.Windows.Forms.CheckBox()
        Me.LblDetails = New System.Windows.Forms.Label()
        Me.TxtDetails = New System.Windows.Forms.TextBox()
        Me.BtnSend = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnExitApplication = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LblIntro
        '
        Me.LblIntro.Location = New System.Drawing.Point(12, 9)
        Me.LblIntro.Name = "LblIntro"
        Me.LblIntro.Size = New System.Drawing.Size(460, 30)
        Me.LblIntro.Text = "An error occurred. Please describe what you were doing; the report is sent with the error details below."
        '
        'LblSummary
        '
        Me.LblSummary.AutoSize = True
        Me.LblSummary.Location = New System.Drawing.Point(12, 45)
        Me.LblSummary.Name = "LblSummary"
        Me.LblSummary.Text = "Summary:"
        '
        'TxtSummary
        '
        Me.TxtSummary.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSummary.Location = New System.Drawing.Point(12, 61)
        Me.TxtSummary.Name = "TxtSummary"
        Me.TxtSummary.Size = New System.Drawing.Size(460, 20)
        Me.TxtSummary.TabIndex = 0
        '
        'LblDescription
        '
        Me.LblDescription.AutoSize = True
        Me.LblDescription.Location = New System.Drawing.Point(12, 88)
        Me.LblDescription.Name = "LblDescription"
        Me.LblDescription.Text = "Description:"
        '
        'TxtDescription
        '
        Me.TxtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtDescription.Location = New System.Drawing.Point(12, 104)
        Me.TxtDescription.Multiline = True
        Me.TxtDescription.Name = "TxtDescription"
        Me.TxtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtDescription.Size = New System.Drawing.Size(460, 80)
        Me.TxtDescription.TabIndex = 1
        '
        'LblEmail
        '
        Me.LblEmail.AutoSize = True
        Me.LblEmail.Location = New System.Drawing.Point(12, 191)
        Me.LblEmail.Name = "LblEmail"
        Me.LblEmail.Text = "E-mail (for an answer):"
        '
        'TxtEmail
        '
        Me.TxtEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtEmail.Location = New System.Drawing.Point(12, 207)
        Me.TxtEmail.Name = "TxtEmail"
        Me.TxtEmail.Size = New System.Drawing.Size(300, 20)
        Me.TxtEmail.TabIndex = 2
        '
        'ChkStoreEmail
        '
        Me.ChkStoreEmail.AutoSize = True
        Me.ChkStoreEmail.Location = New System.Drawing.Point(320, 209)
        Me.ChkStoreEmail.Name = "ChkStoreEmail"
        Me.ChkStoreEmail.TabIndex = 3
        Me.ChkStoreEmail.Text = "Keep the address"
        Me.ChkStoreEmail.UseVisualStyleBackColor = True
        '
        'LblDetails
        '
        Me.LblDetails.AutoSize = True
        Me.LblDetails.Location = New System.Drawing.Point(12, 234)
        Me.LblDetails.Name = "LblDetails"
        Me.LblDetails.Text = "Error details:"
        '
        'TxtDetails
        '
        Me.TxtDetails.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtDetails.Location = New System.Drawing.Point(12, 250)
        Me.TxtDetails.Multiline = True
        Me.TxtDetails.Name = "TxtDetails"
        Me.TxtDetails.ReadOnly = True
        Me.TxtDetails.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtDetails.Size = New System.Drawing.Size(460, 110)
        Me.TxtDetails.TabIndex = 4
        Me.TxtDetails.WordWrap = False
        '
        'BtnSend
        '
        Me.BtnSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSend.Location = New System.Drawing.Point(236, 370)
        Me.BtnSend.Name = "BtnSend"
        Me.BtnSend.Size = New System.Drawing.Size(115, 25)
        Me.BtnSend.TabIndex = 5
        Me.BtnSend.Text = "Send report"
        Me.BtnSend.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(357, 370)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(115, 25)
        Me.BtnCancel.TabIndex = 6
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnExitApplication
        '
        Me.BtnExitApplication.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnExitApplication.Location = New System.Drawing.Point(12, 370)
        Me.BtnExitApplication.Name = "BtnExitApplication"
        Me.BtnExitApplication.Size = New System.Drawing.Size(140, 25)
        Me.BtnExitApplication.TabIndex = 7
        Me.BtnExitApplication.Text = "Exit application"
        Me.BtnExitApplication.UseVisualStyleBackColor = True
        '
        'BxBugReportDialog
        '
        Me.AcceptButton = Me.BtnSend
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(484, 405)
        Me.Controls.Add(Me.LblIntro)
        Me.Controls.Add(Me.LblSummary)
        Me.Controls.Add(Me.TxtSummary)
        Me.Controls.Add(Me.LblDescription)
        Me.Controls.Add(Me.TxtDescription)
        Me.Controls.Add(Me.LblEmail)
        Me.Controls.Add(Me.TxtEmail)
        Me.Controls.Add(Me.ChkStoreEmail)
        Me.Controls.Add(Me.LblDetails)
        Me.Controls.Add(Me.TxtDetails)
        Me.Controls.Add(Me.BtnSend)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnExitApplication)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(400, 360)
        Me.Name = "BxBugReportDialog"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Error report"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents LblIntro As System.Windows.Forms.Label
    Friend WithEvents LblSummary As System.Windows.Forms.Label
    Friend WithEvents TxtSummary As System.Windows.Forms.TextBox
    Friend WithEvents LblDescription As System.Windows.Forms.Label
    Friend WithEvents TxtDescription As System.Windows.Forms.TextBox
    Friend WithEvents LblEmail As System.Windows.Forms.Label
    Friend WithEvents TxtEmail As System.Windows.Forms.TextBox
    Friend WithEvents ChkStoreEmail As System.Windows.Forms.CheckBox
    Friend WithEvents LblDetails As System.Windows.Forms.Label
    Friend WithEvents TxtDetails As System.Windows.Forms.TextBox
    Friend WithEvents BtnSend As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnExitApplication As System.Windows.Forms.Button
End Class
