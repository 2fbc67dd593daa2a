Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxProjectTemplatePlaceholder
  Inherits BxProjectTemplate

  'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
    Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel
    Me.SuspendLayout()
    '
    'BxLabel1
    '
    Me.BxLabel1.AutoSize = True
    Me.BxLabel1.BackColor = System.Drawing.SystemColors.Info
    Me.BxLabel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.BxLabel1.ForeColor = System.Drawing.SystemColors.InfoText
    Me.BxLabel1.Location = New System.Drawing.Point(10, 10)
    Me.BxLabel1.Name = "BxLabel1"
    Me.BxLabel1.Padding = New System.Windows.Forms.Padding(6)
    Me.BxLabel1.Size = New System.Drawing.Size(291, 27)
    Me.BxLabel1.SkipEvents = False
    Me.BxLabel1.TabIndex = 0
    Me.BxLabel1.Text = "This dialog has been removed under Windows Vista, since it relies on an outdated " & _
        "project template concept."
    Me.BxLabel1.TextStringID = 1878
    '
    'BxProjectTemplatePlaceholder
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.BxLabel1)
    Me.Name = "BxProjectTemplatePlaceholder"
    Me.Size = New System.Drawing.Size(451, 249)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel

End Class
End Namespace
