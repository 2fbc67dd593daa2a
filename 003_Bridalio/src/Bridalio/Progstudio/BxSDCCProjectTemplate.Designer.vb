Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxSDCCProjectTemplate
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
    Me.BxLabel2 = New Bridalio.Windows.Forms.BxLabel
    Me.SuspendLayout()
    '
    'BxLabel2
    '
    Me.BxLabel2.AutoSize = True
    Me.BxLabel2.BackColor = System.Drawing.SystemColors.Info
    Me.BxLabel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.BxLabel2.ForeColor = System.Drawing.SystemColors.InfoText
    Me.BxLabel2.Location = New System.Drawing.Point(10, 10)
    Me.BxLabel2.Name = "BxLabel2"
    Me.BxLabel2.Padding = New System.Windows.Forms.Padding(6)
    Me.BxLabel2.Size = New System.Drawing.Size(123, 27)
    Me.BxLabel2.SkipEvents = False
    Me.BxLabel2.TabIndex = 1
    Me.BxLabel2.Text = "No settings required"
    Me.BxLabel2.TextStringID = 1877
    '
    'BxSDCCProjectTemplate
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.BxLabel2)
    Me.Name = "BxSDCCProjectTemplate"
    Me.Size = New System.Drawing.Size(363, 194)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents BxLabel2 As Bridalio.Windows.Forms.BxLabel

End Class
End Namespace
