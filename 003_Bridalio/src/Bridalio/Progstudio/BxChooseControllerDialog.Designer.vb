Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxChooseControllerDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxChooseControllerDialog))
        Me.OK_Button = New System.Windows.Forms.Button
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK_Button.Location = New System.Drawing.Point(416, 407)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(12, 104)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(471, 290)
        Me.ListBox1.TabIndex = 3
        '
        'BxLabel1
        '
        Me.BxLabel1.BackColor = System.Drawing.Color.Transparent
        Me.BxLabel1.Location = New System.Drawing.Point(12, 45)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(474, 48)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 2
        Me.BxLabel1.Text = resources.GetString("BxLabel1.Text")
        Me.BxLabel1.TextStringID = 1769
        '
        'BxChooseControllerDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = My.Resources.Resources.bridalio_header_500x47
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(498, 442)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.BxLabel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BxChooseControllerDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Choose Controller to include/use?"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Private WithEvents OK_Button As System.Windows.Forms.Button

End Class
End Namespace
