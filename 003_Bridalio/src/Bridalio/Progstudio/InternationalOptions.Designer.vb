Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InternationalOptions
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BxComboLanguage = New Bridalio.Progstudio.BxLanguageCombobox()
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel()
        Me.SuspendLayout()
        '
        'BxComboLanguage
        '
        Me.BxComboLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BxComboLanguage.FormattingEnabled = True
        Me.BxComboLanguage.Language = Bridalio.Localizer.LanguageEnum.German
        Me.BxComboLanguage.LanguageStringID = "50500"
        Me.BxComboLanguage.Location = New System.Drawing.Point(3, 16)
        Me.BxComboLanguage.Name = "BxComboLanguage"
        Me.BxComboLanguage.Size = New System.Drawing.Size(272, 21)
        Me.BxComboLanguage.TabIndex = 11
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel1.Location = New System.Drawing.Point(3, 0)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(53, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 10
        Me.BxLabel1.Text = "Sprache:"
        Me.BxLabel1.TextStringID = 118
        Me.BxLabel1.TextWithColon = True
        '
        'InternationalOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BxComboLanguage)
        Me.Controls.Add(Me.BxLabel1)
        Me.Name = "InternationalOptions"
        Me.Size = New System.Drawing.Size(448, 150)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BxComboLanguage As Bridalio.Progstudio.BxLanguageCombobox
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel

End Class
End Namespace
