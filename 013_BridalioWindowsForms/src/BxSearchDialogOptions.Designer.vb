<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxSearchDialogOptions
    Inherits System.Windows.Forms.UserControl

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
        Me.BtnExpander = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.BxCheckCase = New BxCheckBox()
        Me.BxCheckWholeWord = New BxCheckBox()
        Me.BxCheckUse = New BxCheckBox()
        Me.BxCheckSearchHidden = New BxCheckBox()
        Me.BxCheckSearchUp = New BxCheckBox()
        Me.BxLabel1 = New BxLabel()
        Me.SuspendLayout()
        '
        'BtnExpander
        '
        Me.BtnExpander.Location = New System.Drawing.Point(7, 0)
        Me.BtnExpander.Name = "BtnExpander"
        Me.BtnExpander.Size = New System.Drawing.Size(17, 17)
        Me.BtnExpander.TabIndex = 0
        Me.BtnExpander.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.BtnExpander.UseMnemonic = False
        Me.BtnExpander.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Enabled = False
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(29, 138)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(294, 21)
        Me.ComboBox1.TabIndex = 12
        '
        'BxCheckCase
        '
        Me.BxCheckCase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxCheckCase.AutoEllipsis = True
        Me.BxCheckCase.Location = New System.Drawing.Point(12, 23)
        Me.BxCheckCase.Name = "BxCheckCase"
        Me.BxCheckCase.Size = New System.Drawing.Size(311, 17)
        Me.BxCheckCase.TabIndex = 7
        Me.BxCheckCase.Text = "Case Sensitive"
        Me.BxCheckCase.TextStringID = 954
        Me.BxCheckCase.UseVisualStyleBackColor = True
        '
        'BxCheckWholeWord
        '
        Me.BxCheckWholeWord.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxCheckWholeWord.AutoEllipsis = True
        Me.BxCheckWholeWord.Location = New System.Drawing.Point(12, 46)
        Me.BxCheckWholeWord.Name = "BxCheckWholeWord"
        Me.BxCheckWholeWord.Size = New System.Drawing.Size(311, 17)
        Me.BxCheckWholeWord.TabIndex = 8
        Me.BxCheckWholeWord.Text = "Match Whole Word"
        Me.BxCheckWholeWord.TextStringID = 974
        Me.BxCheckWholeWord.UseVisualStyleBackColor = True
        '
        'BxCheckUse
        '
        Me.BxCheckUse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxCheckUse.AutoEllipsis = True
        Me.BxCheckUse.Location = New System.Drawing.Point(12, 115)
        Me.BxCheckUse.Name = "BxCheckUse"
        Me.BxCheckUse.Size = New System.Drawing.Size(311, 17)
        Me.BxCheckUse.TabIndex = 11
        Me.BxCheckUse.Text = "Use:"
        Me.BxCheckUse.TextStringID = 1001
        Me.BxCheckUse.UseVisualStyleBackColor = True
        '
        'BxCheckSearchHidden
        '
        Me.BxCheckSearchHidden.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxCheckSearchHidden.AutoEllipsis = True
        Me.BxCheckSearchHidden.Location = New System.Drawing.Point(12, 92)
        Me.BxCheckSearchHidden.Name = "BxCheckSearchHidden"
        Me.BxCheckSearchHidden.Size = New System.Drawing.Size(311, 17)
        Me.BxCheckSearchHidden.TabIndex = 10
        Me.BxCheckSearchHidden.Text = "Search Hidden Text"
        Me.BxCheckSearchHidden.TextStringID = 985
        Me.BxCheckSearchHidden.UseVisualStyleBackColor = True
        '
        'BxCheckSearchUp
        '
        Me.BxCheckSearchUp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxCheckSearchUp.AutoEllipsis = True
        Me.BxCheckSearchUp.Location = New System.Drawing.Point(12, 69)
        Me.BxCheckSearchUp.Name = "BxCheckSearchUp"
        Me.BxCheckSearchUp.Size = New System.Drawing.Size(311, 17)
        Me.BxCheckSearchUp.TabIndex = 9
        Me.BxCheckSearchUp.Text = "Search up"
        Me.BxCheckSearchUp.TextStringID = 182
        Me.BxCheckSearchUp.UseVisualStyleBackColor = True
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Location = New System.Drawing.Point(28, 2)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(80, 13)
        Me.BxLabel1.TabIndex = 0
        Me.BxLabel1.Text = "Search Options"
        Me.BxLabel1.TextStringID = 987
        '
        'BxSearchDialogOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BxCheckCase)
        Me.Controls.Add(Me.BxCheckWholeWord)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.BxCheckUse)
        Me.Controls.Add(Me.BxCheckSearchHidden)
        Me.Controls.Add(Me.BxCheckSearchUp)
        Me.Controls.Add(Me.BtnExpander)
        Me.Controls.Add(Me.BxLabel1)
        Me.MinimumSize = New System.Drawing.Size(342, 171)
        Me.Name = "BxSearchDialogOptions"
        Me.Size = New System.Drawing.Size(342, 171)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnExpander As System.Windows.Forms.Button
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxCheckCase As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxCheckWholeWord As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents BxCheckUse As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxCheckSearchHidden As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxCheckSearchUp As Bridalio.Windows.Forms.BxCheckBox

End Class
