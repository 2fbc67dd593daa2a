Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxOpenWithDialog
    Inherits Bridalio.Windows.Forms.BxForm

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
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel
        Me.BxButton1 = New Bridalio.Windows.Forms.BxButton
        Me.BxButton2 = New Bridalio.Windows.Forms.BxButton
        Me.BxButton3 = New Bridalio.Windows.Forms.BxButton
        Me.OkBxButton = New Bridalio.Windows.Forms.BxButton
        Me.CancelBxButton = New Bridalio.Windows.Forms.BxButton
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(15, 36)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(411, 238)
        Me.ListBox1.TabIndex = 1
        '
        'BxLabel1
        '
        Me.BxLabel1.Location = New System.Drawing.Point(12, 2)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(414, 31)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 2
        Me.BxLabel1.Text = "File type:"
        Me.BxLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BxLabel1.TextStringID = 1397
        Me.BxLabel1.TextWithColon = True
        '
        'BxButton1
        '
        Me.BxButton1.Enabled = False
        Me.BxButton1.Location = New System.Drawing.Point(432, 36)
        Me.BxButton1.Name = "BxButton1"
        Me.BxButton1.Size = New System.Drawing.Size(115, 24)
        Me.BxButton1.TabIndex = 3
        Me.BxButton1.Text = "Browser..."
        Me.BxButton1.TextStringID = 1036
        Me.BxButton1.TextWithColon = False
        Me.BxButton1.UseVisualStyleBackColor = True
        '
        'BxButton2
        '
        Me.BxButton2.Enabled = False
        Me.BxButton2.Location = New System.Drawing.Point(432, 66)
        Me.BxButton2.Name = "BxButton2"
        Me.BxButton2.Size = New System.Drawing.Size(115, 24)
        Me.BxButton2.TabIndex = 4
        Me.BxButton2.Text = "Default..."
        Me.BxButton2.TextStringID = 1399
        Me.BxButton2.TextWithColon = False
        Me.BxButton2.UseVisualStyleBackColor = True
        '
        'BxButton3
        '
        Me.BxButton3.Enabled = False
        Me.BxButton3.Location = New System.Drawing.Point(432, 96)
        Me.BxButton3.Name = "BxButton3"
        Me.BxButton3.Size = New System.Drawing.Size(115, 24)
        Me.BxButton3.TabIndex = 5
        Me.BxButton3.Text = "Restore..."
        Me.BxButton3.TextStringID = 1398
        Me.BxButton3.TextWithColon = False
        Me.BxButton3.UseVisualStyleBackColor = True
        '
        'OkBxButton
        '
        Me.OkBxButton.Enabled = False
        Me.OkBxButton.Location = New System.Drawing.Point(311, 302)
        Me.OkBxButton.Name = "OkBxButton"
        Me.OkBxButton.Size = New System.Drawing.Size(115, 24)
        Me.OkBxButton.TabIndex = 6
        Me.OkBxButton.Text = "OK"
        Me.OkBxButton.TextStringID = 148
        Me.OkBxButton.TextWithColon = False
        Me.OkBxButton.UseVisualStyleBackColor = True
        '
        'CancelBxButton
        '
        Me.CancelBxButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBxButton.Location = New System.Drawing.Point(432, 302)
        Me.CancelBxButton.Name = "CancelBxButton"
        Me.CancelBxButton.Size = New System.Drawing.Size(115, 24)
        Me.CancelBxButton.TabIndex = 7
        Me.CancelBxButton.Text = "Cancel"
        Me.CancelBxButton.TextStringID = 544
        Me.CancelBxButton.TextWithColon = False
        Me.CancelBxButton.UseVisualStyleBackColor = True
        '
        'BxOpenWithDialog
        '
        Me.AcceptButton = Me.OkBxButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelBxButton
        Me.ClientSize = New System.Drawing.Size(560, 338)
        Me.Controls.Add(Me.CancelBxButton)
        Me.Controls.Add(Me.OkBxButton)
        Me.Controls.Add(Me.BxButton3)
        Me.Controls.Add(Me.BxButton2)
        Me.Controls.Add(Me.BxButton1)
        Me.Controls.Add(Me.BxLabel1)
        Me.Controls.Add(Me.ListBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BxOpenWithDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Open With"
        Me.TextStringID = 1396
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxButton1 As Bridalio.Windows.Forms.BxButton
    Friend WithEvents BxButton2 As Bridalio.Windows.Forms.BxButton
    Friend WithEvents BxButton3 As Bridalio.Windows.Forms.BxButton
    Friend WithEvents OkBxButton As Bridalio.Windows.Forms.BxButton
    Friend WithEvents CancelBxButton As Bridalio.Windows.Forms.BxButton
End Class
End Namespace
