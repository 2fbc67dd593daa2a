<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CopySelectionDialog
    Inherits BxCustomForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        LblRange = New Label()
        Groupbox1 = New BxGroupBox()
        RadioInsert = New BxRadioButton()
        RadioOverride = New BxRadioButton()
        GroupBox2 = New BxGroupBox()
        BxNumberBox1 = New BxNumberBox()
        BxRibbonButton1 = New RibbonStyle.BxRibbonButton()
        BxRibbonButton2 = New RibbonStyle.BxRibbonButton()
        Groupbox1.SuspendLayout()
        GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        ' 
        ' LblRange
        ' 
        LblRange.Dock = DockStyle.Top
        LblRange.Font = New Font("Courier New", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        LblRange.Location = New System.Drawing.Point(0, 0)
        LblRange.Name = "LblRange"
        LblRange.Size = New Size(312, 35)
        LblRange.TabIndex = 1
        LblRange.Text = "RANGE"
        LblRange.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' Groupbox1
        ' 
        Groupbox1.BorderLineColor1 = Color.FromArgb(CByte(128), CByte(128), CByte(128))
        Groupbox1.BorderLineColor2 = Color.FromArgb(CByte(255), CByte(255), CByte(255))
        Groupbox1.BorderStyle = BxGroupBox.BorderStyleEnum.Standard
        Groupbox1.Controls.Add(RadioInsert)
        Groupbox1.Controls.Add(RadioOverride)
        Groupbox1.Dock = DockStyle.Top
        Groupbox1.Location = New System.Drawing.Point(0, 35)
        Groupbox1.Name = "Groupbox1"
        Groupbox1.Size = New Size(312, 55)
        Groupbox1.TabIndex = 2
        Groupbox1.TabStop = False
        Groupbox1.Text = "Methode"
        Groupbox1.TextStringID = 461
        Groupbox1.TextWithColon = False
        ' 
        ' RadioInsert
        ' 
        RadioInsert.AutoSize = True
        RadioInsert.Location = New System.Drawing.Point(144, 23)
        RadioInsert.Name = "RadioInsert"
        RadioInsert.Size = New Size(67, 17)
        RadioInsert.TabIndex = 2
        RadioInsert.Text = "Einfügen"
        RadioInsert.TextStringID = 468
        RadioInsert.TextWithColon = False
        RadioInsert.UseVisualStyleBackColor = True
        ' 
        ' RadioOverride
        ' 
        RadioOverride.AutoSize = True
        RadioOverride.Checked = True
        RadioOverride.Location = New System.Drawing.Point(12, 23)
        RadioOverride.Name = "RadioOverride"
        RadioOverride.Size = New Size(94, 17)
        RadioOverride.TabIndex = 1
        RadioOverride.TabStop = True
        RadioOverride.Text = "Überschreiben"
        RadioOverride.TextStringID = 471
        RadioOverride.TextWithColon = False
        RadioOverride.UseVisualStyleBackColor = True
        ' 
        ' GroupBox2
        ' 
        GroupBox2.BorderLineColor1 = Color.FromArgb(CByte(128), CByte(128), CByte(128))
        GroupBox2.BorderLineColor2 = Color.FromArgb(CByte(255), CByte(255), CByte(255))
        GroupBox2.BorderStyle = BxGroupBox.BorderStyleEnum.Standard
        GroupBox2.Controls.Add(BxNumberBox1)
        GroupBox2.Dock = DockStyle.Top
        GroupBox2.Location = New System.Drawing.Point(0, 90)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Size = New Size(312, 55)
        GroupBox2.TabIndex = 3
        GroupBox2.TabStop = False
        GroupBox2.Text = "Adresse"
        GroupBox2.TextStringID = 948
        GroupBox2.TextWithColon = False
        ' 
        ' BxNumberBox1
        ' 
        BxNumberBox1.AbsolutMinimum = CULng(0)
        BxNumberBox1.AllowMinus = False
        BxNumberBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        BxNumberBox1.BackColor = SystemColors.Window
        BxNumberBox1.IntegerValue = 0
        BxNumberBox1.Location = New System.Drawing.Point(12, 19)
        BxNumberBox1.MaximumSize = New Size(5000, 20)
        BxNumberBox1.Minimum = 0L
        BxNumberBox1.MinimumIsNegative = False
        BxNumberBox1.MinimumSize = New Size(100, 20)
        BxNumberBox1.Name = "BxNumberBox1"
        BxNumberBox1.NumberText = "0"
        BxNumberBox1.SelectionLength = 0
        BxNumberBox1.SelectionStart = 0
        BxNumberBox1.Size = New Size(288, 20)
        BxNumberBox1.TabIndex = 0
        BxNumberBox1.Value = 0UL
        ' 
        ' BxRibbonButton1
        ' 
        BxRibbonButton1.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        BxRibbonButton1.Arrow = RibbonStyle.BxRibbonButton.e_arrow.None
        BxRibbonButton1.BackColor = Color.Transparent
        BxRibbonButton1.ColorBase = Color.FromArgb(CByte(186), CByte(209), CByte(240))
        BxRibbonButton1.ColorBaseStroke = Color.FromArgb(CByte(100), CByte(69), CByte(60), CByte(76))
        BxRibbonButton1.ColorOn = Color.FromArgb(CByte(255), CByte(214), CByte(78))
        BxRibbonButton1.ColorOnStroke = Color.FromArgb(CByte(196), CByte(177), CByte(118))
        BxRibbonButton1.ColorPress = Color.FromArgb(CByte(255), CByte(128), CByte(0))
        BxRibbonButton1.ColorPressStroke = Color.FromArgb(CByte(128), CByte(64), CByte(0))
        BxRibbonButton1.DisableFadeOut = False
        BxRibbonButton1.FadingSpeed = 35
        BxRibbonButton1.FlatAppearance.BorderSize = 0
        BxRibbonButton1.FlatStyle = FlatStyle.Flat
        BxRibbonButton1.GroupPos = RibbonStyle.BxRibbonButton.e_groupPos.None
        BxRibbonButton1.ImageLocation = RibbonStyle.BxRibbonButton.e_imagelocation.Top
        BxRibbonButton1.ImageOffset = 0
        BxRibbonButton1.ImageResizeToFit = False
        BxRibbonButton1.IsPressed = False
        BxRibbonButton1.KeepPress = False
        BxRibbonButton1.Location = New System.Drawing.Point(144, 159)
        BxRibbonButton1.MaxImageSize = New Point(0, 0)
        BxRibbonButton1.MenuPos = New Point(0, 0)
        BxRibbonButton1.Name = "BxRibbonButton1"
        BxRibbonButton1.OffsetImageAndText = 0
        BxRibbonButton1.Radius = 6
        BxRibbonButton1.ReservedWidthForButton = 0
        BxRibbonButton1.ShowBase = RibbonStyle.BxRibbonButton.e_showbase.Yes
        BxRibbonButton1.Size = New Size(75, 23)
        BxRibbonButton1.SplitButton = RibbonStyle.BxRibbonButton.e_splitbutton.No
        BxRibbonButton1.SplitDistance = 0
        BxRibbonButton1.TabIndex = 4
        BxRibbonButton1.Text = "OK"
        BxRibbonButton1.TextColor = SystemColors.ControlText
        BxRibbonButton1.TextFont = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        BxRibbonButton1.TextStringID = 148
        BxRibbonButton1.TextWithColon = False
        BxRibbonButton1.Title = ""
        BxRibbonButton1.TitleColor = SystemColors.ControlText
        BxRibbonButton1.TitleFont = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold)
        BxRibbonButton1.UseVisualStyleBackColor = True
        ' 
        ' BxRibbonButton2
        ' 
        BxRibbonButton2.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        BxRibbonButton2.Arrow = RibbonStyle.BxRibbonButton.e_arrow.None
        BxRibbonButton2.BackColor = Color.Transparent
        BxRibbonButton2.ColorBase = Color.FromArgb(CByte(186), CByte(209), CByte(240))
        BxRibbonButton2.ColorBaseStroke = Color.FromArgb(CByte(100), CByte(69), CByte(60), CByte(76))
        BxRibbonButton2.ColorOn = Color.FromArgb(CByte(255), CByte(214), CByte(78))
        BxRibbonButton2.ColorOnStroke = Color.FromArgb(CByte(196), CByte(177), CByte(118))
        BxRibbonButton2.ColorPress = Color.FromArgb(CByte(255), CByte(128), CByte(0))
        BxRibbonButton2.ColorPressStroke = Color.FromArgb(CByte(128), CByte(64), CByte(0))
        BxRibbonButton2.DialogResult = DialogResult.Cancel
        BxRibbonButton2.DisableFadeOut = False
        BxRibbonButton2.FadingSpeed = 35
        BxRibbonButton2.FlatAppearance.BorderSize = 0
        BxRibbonButton2.FlatStyle = FlatStyle.Flat
        BxRibbonButton2.GroupPos = RibbonStyle.BxRibbonButton.e_groupPos.None
        BxRibbonButton2.ImageLocation = RibbonStyle.BxRibbonButton.e_imagelocation.Top
        BxRibbonButton2.ImageOffset = 0
        BxRibbonButton2.ImageResizeToFit = False
        BxRibbonButton2.IsPressed = False
        BxRibbonButton2.KeepPress = False
        BxRibbonButton2.Location = New System.Drawing.Point(225, 159)
        BxRibbonButton2.MaxImageSize = New Point(0, 0)
        BxRibbonButton2.MenuPos = New Point(0, 0)
        BxRibbonButton2.Name = "BxRibbonButton2"
        BxRibbonButton2.OffsetImageAndText = 0
        BxRibbonButton2.Radius = 6
        BxRibbonButton2.ReservedWidthForButton = 0
        BxRibbonButton2.ShowBase = RibbonStyle.BxRibbonButton.e_showbase.Yes
        BxRibbonButton2.Size = New Size(75, 23)
        BxRibbonButton2.SplitButton = RibbonStyle.BxRibbonButton.e_splitbutton.No
        BxRibbonButton2.SplitDistance = 0
        BxRibbonButton2.TabIndex = 5
        BxRibbonButton2.Text = "Abbrechen"
        BxRibbonButton2.TextColor = SystemColors.ControlText
        BxRibbonButton2.TextFont = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        BxRibbonButton2.TextStringID = 544
        BxRibbonButton2.TextWithColon = False
        BxRibbonButton2.Title = ""
        BxRibbonButton2.TitleColor = SystemColors.ControlText
        BxRibbonButton2.TitleFont = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold)
        BxRibbonButton2.UseVisualStyleBackColor = True
        ' 
        ' CopySelectionDialog
        ' 
        AcceptButton = BxRibbonButton1
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = BxRibbonButton2
        ClientSize = New Size(312, 194)
        Controls.Add(BxRibbonButton2)
        Controls.Add(BxRibbonButton1)
        Controls.Add(GroupBox2)
        Controls.Add(Groupbox1)
        Controls.Add(LblRange)
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        MaximizeBox = False
        MinimizeBox = False
        Name = "CopySelectionDialog"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Text = "Copy Selection ..."
        Groupbox1.ResumeLayout(False)
        Groupbox1.PerformLayout()
        GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents LblRange As Label
    Friend WithEvents Groupbox1 As BxGroupBox
    Friend WithEvents RadioInsert As BxRadioButton
    Friend WithEvents RadioOverride As BxRadioButton
    Friend WithEvents GroupBox2 As BxGroupBox
    Friend WithEvents BxNumberBox1 As BxNumberBox
    Friend WithEvents BxRibbonButton1 As RibbonStyle.BxRibbonButton
    Friend WithEvents BxRibbonButton2 As RibbonStyle.BxRibbonButton
End Class
