Imports Bridalio
Imports Bridalio.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxHexDataView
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
        Me.BxGroupBox3 = New Bridalio.Windows.Forms.BxGroupBox()
        Me.cboNumberBase = New System.Windows.Forms.ComboBox()
        Me.BxGroupBox2 = New Bridalio.Windows.Forms.BxGroupBox()
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel()
        Me.BxLabel5 = New Bridalio.Windows.Forms.BxLabel()
        Me.hdbSelectionFrom = New Bridalio.Windows.Forms.BxHexDecBox()
        Me.hdbSelectionTo = New Bridalio.Windows.Forms.BxHexDecBox()
        Me.BxGroupBox1 = New Bridalio.Windows.Forms.BxGroupBox()
        Me.lblChecksum = New Bridalio.Windows.Forms.BxLabel()
        Me.lblSize = New Bridalio.Windows.Forms.BxLabel()
        Me.lblRange = New Bridalio.Windows.Forms.BxLabel()
        Me.BxGroupBox3.SuspendLayout()
        Me.BxGroupBox2.SuspendLayout()
        Me.BxGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BxGroupBox3
        '
        Me.BxGroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxGroupBox3.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BxGroupBox3.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BxGroupBox3.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.ThreeDee
        Me.BxGroupBox3.Controls.Add(Me.cboNumberBase)
        Me.BxGroupBox3.Location = New System.Drawing.Point(3, 3)
        Me.BxGroupBox3.Name = "BxGroupBox3"
        Me.BxGroupBox3.Size = New System.Drawing.Size(263, 55)
        Me.BxGroupBox3.TabIndex = 7
        Me.BxGroupBox3.TabStop = False
        Me.BxGroupBox3.Text = "Number base"
        Me.BxGroupBox3.TextStringID = -1
        Me.BxGroupBox3.TextWithColon = False
        '
        'cboNumberBase
        '
        Me.cboNumberBase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNumberBase.FormattingEnabled = True
        Me.cboNumberBase.Location = New System.Drawing.Point(9, 22)
        Me.cboNumberBase.Name = "cboNumberBase"
        Me.cboNumberBase.Size = New System.Drawing.Size(141, 21)
        Me.cboNumberBase.TabIndex = 0
        '
        'BxGroupBox2
        '
        Me.BxGroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxGroupBox2.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BxGroupBox2.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BxGroupBox2.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.ThreeDee
        Me.BxGroupBox2.Controls.Add(Me.BxLabel1)
        Me.BxGroupBox2.Controls.Add(Me.BxLabel5)
        Me.BxGroupBox2.Controls.Add(Me.hdbSelectionFrom)
        Me.BxGroupBox2.Controls.Add(Me.hdbSelectionTo)
        Me.BxGroupBox2.Location = New System.Drawing.Point(3, 151)
        Me.BxGroupBox2.Name = "BxGroupBox2"
        Me.BxGroupBox2.Size = New System.Drawing.Size(263, 108)
        Me.BxGroupBox2.TabIndex = 6
        Me.BxGroupBox2.TabStop = False
        Me.BxGroupBox2.Text = "Selection"
        Me.BxGroupBox2.TextStringID = -1
        Me.BxGroupBox2.TextWithColon = False
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Location = New System.Drawing.Point(6, 61)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(23, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 6
        Me.BxLabel1.Text = "To:"
        '
        'BxLabel5
        '
        Me.BxLabel5.AutoSize = True
        Me.BxLabel5.Location = New System.Drawing.Point(6, 22)
        Me.BxLabel5.Name = "BxLabel5"
        Me.BxLabel5.Size = New System.Drawing.Size(33, 13)
        Me.BxLabel5.SkipEvents = False
        Me.BxLabel5.TabIndex = 5
        Me.BxLabel5.Text = "From:"
        '
        'hdbSelectionFrom
        '
        Me.hdbSelectionFrom.BackColor = System.Drawing.SystemColors.Window
        Me.hdbSelectionFrom.DisplayMode = Bridalio.Shared.BxTypes.BxNumberBase.Decimal
        Me.hdbSelectionFrom.Location = New System.Drawing.Point(9, 38)
        Me.hdbSelectionFrom.Name = "hdbSelectionFrom"
        Me.hdbSelectionFrom.NumberRange = Bridalio.Windows.Forms.BxHexDecBox.NumberRangeEnum.FourBytes
        Me.hdbSelectionFrom.PreferedHexPreOrPostfix = Bridalio.Windows.Forms.BxHexDecBox.HexPreAndPostfixesEnum.WithHexPostfix
        Me.hdbSelectionFrom.Size = New System.Drawing.Size(141, 20)
        Me.hdbSelectionFrom.TabIndex = 0
        Me.hdbSelectionFrom.Text = "0"
        '
        'hdbSelectionTo
        '
        Me.hdbSelectionTo.BackColor = System.Drawing.SystemColors.Window
        Me.hdbSelectionTo.DisplayMode = Bridalio.Shared.BxTypes.BxNumberBase.Decimal
        Me.hdbSelectionTo.Location = New System.Drawing.Point(9, 77)
        Me.hdbSelectionTo.Name = "hdbSelectionTo"
        Me.hdbSelectionTo.NumberRange = Bridalio.Windows.Forms.BxHexDecBox.NumberRangeEnum.FourBytes
        Me.hdbSelectionTo.PreferedHexPreOrPostfix = Bridalio.Windows.Forms.BxHexDecBox.HexPreAndPostfixesEnum.WithHexPostfix
        Me.hdbSelectionTo.Size = New System.Drawing.Size(141, 20)
        Me.hdbSelectionTo.TabIndex = 2
        Me.hdbSelectionTo.Text = "0"
        '
        'BxGroupBox1
        '
        Me.BxGroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxGroupBox1.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BxGroupBox1.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BxGroupBox1.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.ThreeDee
        Me.BxGroupBox1.Controls.Add(Me.lblChecksum)
        Me.BxGroupBox1.Controls.Add(Me.lblSize)
        Me.BxGroupBox1.Controls.Add(Me.lblRange)
        Me.BxGroupBox1.Location = New System.Drawing.Point(3, 64)
        Me.BxGroupBox1.Name = "BxGroupBox1"
        Me.BxGroupBox1.Size = New System.Drawing.Size(263, 81)
        Me.BxGroupBox1.TabIndex = 5
        Me.BxGroupBox1.TabStop = False
        Me.BxGroupBox1.Text = "Data"
        Me.BxGroupBox1.TextStringID = -1
        Me.BxGroupBox1.TextWithColon = False
        '
        'lblChecksum
        '
        Me.lblChecksum.AutoSize = True
        Me.lblChecksum.Location = New System.Drawing.Point(6, 57)
        Me.lblChecksum.Name = "lblChecksum"
        Me.lblChecksum.Size = New System.Drawing.Size(93, 13)
        Me.lblChecksum.SkipEvents = False
        Me.lblChecksum.TabIndex = 5
        Me.lblChecksum.Text = "Checksum: 1234h"
        '
        'lblSize
        '
        Me.lblSize.AutoSize = True
        Me.lblSize.Location = New System.Drawing.Point(6, 41)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(124, 13)
        Me.lblSize.SkipEvents = False
        Me.lblSize.TabIndex = 4
        Me.lblSize.Text = "Size: 128 KByte = 1 MBit"
        '
        'lblRange
        '
        Me.lblRange.AutoSize = True
        Me.lblRange.Location = New System.Drawing.Point(6, 25)
        Me.lblRange.Name = "lblRange"
        Me.lblRange.Size = New System.Drawing.Size(96, 13)
        Me.lblRange.SkipEvents = False
        Me.lblRange.TabIndex = 3
        Me.lblRange.Text = "Range: 0 - 1FFFFh"
        '
        'BxHexEditorViewControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BxGroupBox3)
        Me.Controls.Add(Me.BxGroupBox2)
        Me.Controls.Add(Me.BxGroupBox1)
        Me.Name = "BxHexEditorViewControl"
        Me.Size = New System.Drawing.Size(272, 470)
        Me.BxGroupBox3.ResumeLayout(False)
        Me.BxGroupBox2.ResumeLayout(False)
        Me.BxGroupBox2.PerformLayout()
        Me.BxGroupBox1.ResumeLayout(False)
        Me.BxGroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents hdbSelectionFrom As BxHexDecBox
    Friend WithEvents hdbSelectionTo As BxHexDecBox
    Friend WithEvents lblRange As BxLabel
    Friend WithEvents lblSize As BxLabel
    Friend WithEvents lblChecksum As BxLabel
    Friend WithEvents BxLabel1 As BxLabel
    Friend WithEvents BxLabel5 As BxLabel
    Friend WithEvents cboNumberBase As System.Windows.Forms.ComboBox
    Private WithEvents BxGroupBox1 As BxGroupBox
    Private WithEvents BxGroupBox2 As BxGroupBox
    Private WithEvents BxGroupBox3 As BxGroupBox

End Class
