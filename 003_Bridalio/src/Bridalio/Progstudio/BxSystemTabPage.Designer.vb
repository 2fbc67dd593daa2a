Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxSystemTabPage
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SystemNameTextbox = New Global.Bridalio.Windows.Forms.BxTextbox
        Me.BxLabel1 = New Global.Bridalio.Windows.Forms.BxLabel
        Me.BxChipSelection1 = New Global.Bridalio.Progstudio.BXChipSelection
        Me.SuspendLayout()
        '
        'SystemNameTextbox
        '
        Me.SystemNameTextbox.Location = New System.Drawing.Point(18, 33)
        Me.SystemNameTextbox.Name = "SystemNameTextbox"
        Me.SystemNameTextbox.Size = New System.Drawing.Size(311, 20)
        Me.SystemNameTextbox.TabIndex = 2
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Location = New System.Drawing.Point(15, 17)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(103, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 0
        Me.BxLabel1.Text = "System name"
        Me.BxLabel1.TextStringID = 631
        Me.BxLabel1.TextWithColon = True
        '
        'BxChipSelection1
        '
        Me.BxChipSelection1.BoldTitle = False
        Me.BxChipSelection1.Location = New System.Drawing.Point(18, 59)
        Me.BxChipSelection1.MinimumSize = New System.Drawing.Size(280, 156)
        Me.BxChipSelection1.Name = "BxChipSelection1"
        Me.BxChipSelection1.Size = New System.Drawing.Size(311, 186)
        Me.BxChipSelection1.TabIndex = 4
        '
        'BxSystemTabPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.BxChipSelection1)
        Me.Controls.Add(Me.SystemNameTextbox)
        Me.Controls.Add(Me.BxLabel1)
        Me.Name = "BxSystemTabPage"
        Me.Size = New System.Drawing.Size(517, 402)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BxLabel1 As Global.Bridalio.Windows.Forms.BxLabel
    Friend WithEvents SystemNameTextbox As Global.Bridalio.Windows.Forms.BxTextbox
    Friend WithEvents BxChipSelection1 As Global.Bridalio.Progstudio.BXChipSelection

End Class
End Namespace
