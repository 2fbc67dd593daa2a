Namespace Bridalio.Progstudio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextEditorOptions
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
        Me.NumericTabWidth = New System.Windows.Forms.NumericUpDown
        Me.LineNumberBaseNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.BxLabel2 = New Bridalio.Windows.Forms.BxLabel
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel
        Me.BxCheckAutoCorrectCase = New Bridalio.Windows.Forms.BxCheckBox
        Me.BxCheckMarkModifiedLines = New Bridalio.Windows.Forms.BxCheckBox
        Me.BxCheckConvertTabsToWhitespace = New Bridalio.Windows.Forms.BxCheckBox
        Me.BxCheckMarkCurrentLine = New Bridalio.Windows.Forms.BxCheckBox
        Me.BxCheckTabsVisible = New Bridalio.Windows.Forms.BxCheckBox
        Me.BxCheckWhitespaceVisible = New Bridalio.Windows.Forms.BxCheckBox
        Me.BxCheckWordWrap = New Bridalio.Windows.Forms.BxCheckBox
        Me.BxCheckContentDividers = New Bridalio.Windows.Forms.BxCheckBox
        Me.BxCheckLineNumbers = New Bridalio.Windows.Forms.BxCheckBox
        Me.ColumnBaseNumericUpdown = New System.Windows.Forms.NumericUpDown
        Me.BxLabel3 = New Bridalio.Windows.Forms.BxLabel
        CType(Me.NumericTabWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LineNumberBaseNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ColumnBaseNumericUpdown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NumericTabWidth
        '
        Me.NumericTabWidth.Location = New System.Drawing.Point(6, 266)
        Me.NumericTabWidth.Maximum = New Decimal(New Integer() {40, 0, 0, 0})
        Me.NumericTabWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericTabWidth.Name = "NumericTabWidth"
        Me.NumericTabWidth.Size = New System.Drawing.Size(120, 20)
        Me.NumericTabWidth.TabIndex = 10
        Me.NumericTabWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LineNumberBaseNumericUpDown
        '
        Me.LineNumberBaseNumericUpDown.Location = New System.Drawing.Point(6, 16)
        Me.LineNumberBaseNumericUpDown.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.LineNumberBaseNumericUpDown.Name = "LineNumberBaseNumericUpDown"
        Me.LineNumberBaseNumericUpDown.Size = New System.Drawing.Size(120, 20)
        Me.LineNumberBaseNumericUpDown.TabIndex = 12
        Me.LineNumberBaseNumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'BxLabel2
        '
        Me.BxLabel2.AutoSize = True
        Me.BxLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel2.Location = New System.Drawing.Point(3, 0)
        Me.BxLabel2.Name = "BxLabel2"
        Me.BxLabel2.Size = New System.Drawing.Size(107, 13)
        Me.BxLabel2.SkipEvents = False
        Me.BxLabel2.TabIndex = 11
        Me.BxLabel2.Text = "Zeilennummern ab:"
        Me.BxLabel2.TextStringID = 1391
        Me.BxLabel2.TextWithColon = True
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel1.Location = New System.Drawing.Point(3, 250)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(116, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 9
        Me.BxLabel1.Text = "Tabulatorbreite:"
        Me.BxLabel1.TextStringID = 1125
        Me.BxLabel1.TextWithColon = True
        '
        'BxCheckAutoCorrectCase
        '
        Me.BxCheckAutoCorrectCase.AutoSize = True
        Me.BxCheckAutoCorrectCase.Location = New System.Drawing.Point(6, 226)
        Me.BxCheckAutoCorrectCase.Name = "BxCheckAutoCorrectCase"
        Me.BxCheckAutoCorrectCase.Size = New System.Drawing.Size(241, 17)
        Me.BxCheckAutoCorrectCase.TabIndex = 8
        Me.BxCheckAutoCorrectCase.Text = "Geschützte Wörter groß- Kleinschreibung anpassen"
        Me.BxCheckAutoCorrectCase.TextStringID = 1137
        Me.BxCheckAutoCorrectCase.UseVisualStyleBackColor = True
        '
        'BxCheckMarkModifiedLines
        '
        Me.BxCheckMarkModifiedLines.AutoSize = True
        Me.BxCheckMarkModifiedLines.Location = New System.Drawing.Point(6, 203)
        Me.BxCheckMarkModifiedLines.Name = "BxCheckMarkModifiedLines"
        Me.BxCheckMarkModifiedLines.Size = New System.Drawing.Size(174, 17)
        Me.BxCheckMarkModifiedLines.TabIndex = 7
        Me.BxCheckMarkModifiedLines.Text = "Geänderte Zeilen anzeigen"
        Me.BxCheckMarkModifiedLines.TextStringID = 922
        Me.BxCheckMarkModifiedLines.UseVisualStyleBackColor = True
        '
        'BxCheckConvertTabsToWhitespace
        '
        Me.BxCheckConvertTabsToWhitespace.AutoSize = True
        Me.BxCheckConvertTabsToWhitespace.Location = New System.Drawing.Point(6, 180)
        Me.BxCheckConvertTabsToWhitespace.Name = "BxCheckConvertTabsToWhitespace"
        Me.BxCheckConvertTabsToWhitespace.Size = New System.Drawing.Size(283, 17)
        Me.BxCheckConvertTabsToWhitespace.TabIndex = 6
        Me.BxCheckConvertTabsToWhitespace.Text = "Tabulatoren bei der Eingabe in Leerzeichen umwandeln"
        Me.BxCheckConvertTabsToWhitespace.TextStringID = 884
        Me.BxCheckConvertTabsToWhitespace.UseVisualStyleBackColor = True
        '
        'BxCheckMarkCurrentLine
        '
        Me.BxCheckMarkCurrentLine.AutoSize = True
        Me.BxCheckMarkCurrentLine.Location = New System.Drawing.Point(6, 157)
        Me.BxCheckMarkCurrentLine.Name = "BxCheckMarkCurrentLine"
        Me.BxCheckMarkCurrentLine.Size = New System.Drawing.Size(153, 17)
        Me.BxCheckMarkCurrentLine.TabIndex = 5
        Me.BxCheckMarkCurrentLine.Text = "Aktive Zeile markieren"
        Me.BxCheckMarkCurrentLine.TextStringID = 921
        Me.BxCheckMarkCurrentLine.UseVisualStyleBackColor = True
        '
        'BxCheckTabsVisible
        '
        Me.BxCheckTabsVisible.AutoSize = True
        Me.BxCheckTabsVisible.Location = New System.Drawing.Point(6, 134)
        Me.BxCheckTabsVisible.Name = "BxCheckTabsVisible"
        Me.BxCheckTabsVisible.Size = New System.Drawing.Size(129, 17)
        Me.BxCheckTabsVisible.TabIndex = 4
        Me.BxCheckTabsVisible.Text = "Tabulatoren anzeigen"
        Me.BxCheckTabsVisible.TextStringID = 927
        Me.BxCheckTabsVisible.UseVisualStyleBackColor = True
        '
        'BxCheckWhitespaceVisible
        '
        Me.BxCheckWhitespaceVisible.AutoSize = True
        Me.BxCheckWhitespaceVisible.Location = New System.Drawing.Point(6, 111)
        Me.BxCheckWhitespaceVisible.Name = "BxCheckWhitespaceVisible"
        Me.BxCheckWhitespaceVisible.Size = New System.Drawing.Size(130, 17)
        Me.BxCheckWhitespaceVisible.TabIndex = 3
        Me.BxCheckWhitespaceVisible.Text = "Leerzeichen"
        Me.BxCheckWhitespaceVisible.TextStringID = 933
        Me.BxCheckWhitespaceVisible.UseVisualStyleBackColor = True
        '
        'BxCheckWordWrap
        '
        Me.BxCheckWordWrap.AutoSize = True
        Me.BxCheckWordWrap.Location = New System.Drawing.Point(6, 88)
        Me.BxCheckWordWrap.Name = "BxCheckWordWrap"
        Me.BxCheckWordWrap.Size = New System.Drawing.Size(96, 17)
        Me.BxCheckWordWrap.TabIndex = 2
        Me.BxCheckWordWrap.Text = "Zeilenumbruch aktivieren"
        Me.BxCheckWordWrap.TextStringID = 934
        Me.BxCheckWordWrap.UseVisualStyleBackColor = True
        '
        'BxCheckContentDividers
        '
        Me.BxCheckContentDividers.AutoSize = True
        Me.BxCheckContentDividers.Location = New System.Drawing.Point(6, 65)
        Me.BxCheckContentDividers.Name = "BxCheckContentDividers"
        Me.BxCheckContentDividers.Size = New System.Drawing.Size(134, 17)
        Me.BxCheckContentDividers.TabIndex = 1
        Me.BxCheckContentDividers.Text = "Abschnittstrenner anzeigen"
        Me.BxCheckContentDividers.TextStringID = 924
        Me.BxCheckContentDividers.UseVisualStyleBackColor = True
        '
        'BxCheckLineNumbers
        '
        Me.BxCheckLineNumbers.AutoSize = True
        Me.BxCheckLineNumbers.Location = New System.Drawing.Point(6, 42)
        Me.BxCheckLineNumbers.Name = "BxCheckLineNumbers"
        Me.BxCheckLineNumbers.Size = New System.Drawing.Size(144, 17)
        Me.BxCheckLineNumbers.TabIndex = 0
        Me.BxCheckLineNumbers.Text = "Zeilennummern anzeigen"
        Me.BxCheckLineNumbers.TextStringID = 925
        Me.BxCheckLineNumbers.UseVisualStyleBackColor = True
        '
        'ColumnBaseNumericUpdown
        '
        Me.ColumnBaseNumericUpdown.Location = New System.Drawing.Point(136, 16)
        Me.ColumnBaseNumericUpdown.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.ColumnBaseNumericUpdown.Name = "ColumnBaseNumericUpdown"
        Me.ColumnBaseNumericUpdown.Size = New System.Drawing.Size(120, 20)
        Me.ColumnBaseNumericUpdown.TabIndex = 14
        Me.ColumnBaseNumericUpdown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'BxLabel3
        '
        Me.BxLabel3.AutoSize = True
        Me.BxLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel3.Location = New System.Drawing.Point(133, 0)
        Me.BxLabel3.Name = "BxLabel3"
        Me.BxLabel3.Size = New System.Drawing.Size(114, 13)
        Me.BxLabel3.SkipEvents = False
        Me.BxLabel3.TabIndex = 13
        Me.BxLabel3.Text = "Spaltennummern ab:"
        Me.BxLabel3.TextStringID = 1392
        Me.BxLabel3.TextWithColon = True
        '
        'TextEditorOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ColumnBaseNumericUpdown)
        Me.Controls.Add(Me.BxLabel3)
        Me.Controls.Add(Me.LineNumberBaseNumericUpDown)
        Me.Controls.Add(Me.BxLabel2)
        Me.Controls.Add(Me.NumericTabWidth)
        Me.Controls.Add(Me.BxLabel1)
        Me.Controls.Add(Me.BxCheckAutoCorrectCase)
        Me.Controls.Add(Me.BxCheckMarkModifiedLines)
        Me.Controls.Add(Me.BxCheckConvertTabsToWhitespace)
        Me.Controls.Add(Me.BxCheckMarkCurrentLine)
        Me.Controls.Add(Me.BxCheckTabsVisible)
        Me.Controls.Add(Me.BxCheckWhitespaceVisible)
        Me.Controls.Add(Me.BxCheckWordWrap)
        Me.Controls.Add(Me.BxCheckContentDividers)
        Me.Controls.Add(Me.BxCheckLineNumbers)
        Me.Name = "TextEditorOptions"
        Me.Size = New System.Drawing.Size(448, 292)
        CType(Me.NumericTabWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LineNumberBaseNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ColumnBaseNumericUpdown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BxCheckLineNumbers As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxCheckContentDividers As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxCheckWordWrap As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxCheckWhitespaceVisible As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxCheckTabsVisible As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxCheckMarkCurrentLine As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxCheckConvertTabsToWhitespace As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxCheckMarkModifiedLines As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxCheckAutoCorrectCase As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents NumericTabWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents BxLabel2 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents LineNumberBaseNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents ColumnBaseNumericUpdown As System.Windows.Forms.NumericUpDown
    Friend WithEvents BxLabel3 As Bridalio.Windows.Forms.BxLabel

End Class
End Namespace
