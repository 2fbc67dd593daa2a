<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Info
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
        Me.lblInfoText1 = New Bridalio.Windows.Forms.BxLabel()
        Me.llblLink = New System.Windows.Forms.LinkLabel()
        Me.lblInfoText2 = New System.Windows.Forms.Label()
        Me.Timer_Close = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lblInfoText1
        '
        Me.lblInfoText1.AutoSize = True
        Me.lblInfoText1.Location = New System.Drawing.Point(12, 9)
        Me.lblInfoText1.Name = "lblInfoText1"
        Me.lblInfoText1.Size = New System.Drawing.Size(194, 13)
        Me.lblInfoText1.TabIndex = 0
        Me.lblInfoText1.Text = "This chip requires the following adapter:"
        Me.lblInfoText1.TextStringID = 80
        Me.lblInfoText1.TextWithColon = True
        '
        'llblLink
        '
        Me.llblLink.AutoSize = True
        Me.llblLink.Location = New System.Drawing.Point(12, 43)
        Me.llblLink.Name = "llblLink"
        Me.llblLink.Size = New System.Drawing.Size(226, 13)
        Me.llblLink.TabIndex = 1
        Me.llblLink.TabStop = True
        Me.llblLink.Text = "Go to the Fabrikam adapter info and order page"
        '
        'lblInfoText2
        '
        Me.lblInfoText2.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.lblInfoText2.AutoSize = True
        Me.lblInfoText2.Location = New System.Drawing.Point(12, 26)
        Me.lblInfoText2.Name = "lblInfoText2"
        Me.lblInfoText2.Size = New System.Drawing.Size(145, 13)
        Me.lblInfoText2.TabIndex = 2
        Me.lblInfoText2.Text = "TSOP48/20mm-DIP40-UCP2"
        '
        'Timer_Close
        '
        Me.Timer_Close.Interval = 800
        '
        'Info
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.ClientSize = New System.Drawing.Size(252, 67)
        Me.Controls.Add(Me.lblInfoText2)
        Me.Controls.Add(Me.llblLink)
        Me.Controls.Add(Me.lblInfoText1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Info"
        Me.ShowInTaskbar = False
        Me.Text = "Info"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblInfoText1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents llblLink As System.Windows.Forms.LinkLabel
    Friend WithEvents lblInfoText2 As System.Windows.Forms.Label
    Friend WithEvents Timer_Close As System.Windows.Forms.Timer
End Class
