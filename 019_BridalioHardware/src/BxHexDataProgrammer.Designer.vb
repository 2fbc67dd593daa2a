<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxHexDataProgrammer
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
        Dim BxChipWorkDataSettings1 As Hardware.BxChipWorkDataSettings = New Hardware.BxChipWorkDataSettings(8, -1, "")
        Dim SerialNumberSettings2 As Hardware.SerialNumberSettings = New Hardware.SerialNumberSettings()
        Dim Resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxHexDataProgrammer))
        Me.ChooseProgrammer1 = New Bridalio.Hardware.ChooseProgrammer()
        Me.ChooseChipSettings1 = New Bridalio.Hardware.ChooseChipSettings()
        Me.ChooseChip1 = New Bridalio.Hardware.ChooseChip()
        Me.ChooseSerials1 = New Bridalio.Hardware.ChooseSerials()
        Me.B_Process = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        Me.BxRibbonButton1 = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        Me.BxRibbonButton2 = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        Me.BxRibbonButton3 = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        Me.BxRibbonButton4 = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        Me.BxRibbonButton5 = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        Me.BxRibbonButton6 = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        Me.BxRibbonButton7 = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        Me.SuspendLayout()
        '
        'ChooseProgrammer1
        '
        Me.ChooseProgrammer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChooseProgrammer1.Location = New System.Drawing.Point(3, 3)
        Me.ChooseProgrammer1.Name = "ChooseProgrammer1"
        Me.ChooseProgrammer1.RefreshButtonVisible = False
        Me.ChooseProgrammer1.SelectedBxProgrammer = Nothing
        Me.ChooseProgrammer1.Size = New System.Drawing.Size(239, 48)
        Me.ChooseProgrammer1.TabIndex = 0
        '
        'ChooseChipSettings1
        '
        Me.ChooseChipSettings1.AdjustOptionsButtonVisible = False
        Me.ChooseChipSettings1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChooseChipSettings1.Location = New System.Drawing.Point(3, 111)
        Me.ChooseChipSettings1.Name = "ChooseChipSettings1"
        BxChipWorkDataSettings1.ChipVariantID = -1
        Me.ChooseChipSettings1.Size = New System.Drawing.Size(239, 48)
        Me.ChooseChipSettings1.TabIndex = 1
        '
        'ChooseChip1
        '
        Me.ChooseChip1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChooseChip1.AutoIdentifyButtonEnabled = True
        Me.ChooseChip1.AutoIdentifyButtonVisible = False
        Me.ChooseChip1.HeaderText = Bridalio.Hardware.ChooseChip.ChooseChipModeEnum.Chip
        Me.ChooseChip1.Location = New System.Drawing.Point(3, 57)
        Me.ChooseChip1.Name = "ChooseChip1"
        Me.ChooseChip1.Programmer = Nothing
        Me.ChooseChip1.Size = New System.Drawing.Size(239, 48)
        Me.ChooseChip1.TabIndex = 2
        '
        'ChooseSerials1
        '
        Me.ChooseSerials1.AdjustSerialsButtonVisible = False
        Me.ChooseSerials1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChooseSerials1.Location = New System.Drawing.Point(3, 165)
        Me.ChooseSerials1.Name = "ChooseSerials1"
        SerialNumberSettings2.NextSerialNumberDec = CType(0, Long)
        Me.ChooseSerials1.SerNumSet = SerialNumberSettings2
        Me.ChooseSerials1.Size = New System.Drawing.Size(239, 48)
        Me.ChooseSerials1.TabIndex = 3
        '
        'B_Process
        '
        Me.B_Process.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_Process.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.B_Process.BackColor = System.Drawing.Color.Transparent
        Me.B_Process.ColorBase = System.Drawing.Color.Transparent
        Me.B_Process.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.B_Process.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.B_Process.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.B_Process.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.B_Process.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.B_Process.DisableFadeOut = False
        Me.B_Process.FadingSpeed = 100
        Me.B_Process.FlatAppearance.BorderSize = 0
        Me.B_Process.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_Process.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_Process.ForeColor = System.Drawing.SystemColors.ControlText
        Me.B_Process.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.Left
        Me.B_Process.Image = CType(Resources.GetObject("B_Process.Image"), System.Drawing.Image)
        Me.B_Process.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Text_left
        Me.B_Process.ImageOffset = 1
        Me.B_Process.ImageResizeToFit = False
        Me.B_Process.IsPressed = False
        Me.B_Process.KeepPress = False
        Me.B_Process.Location = New System.Drawing.Point(3, 244)
        Me.B_Process.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.B_Process.MenuPos = New System.Drawing.Point(0, 0)
        Me.B_Process.Name = "B_Process"
        Me.B_Process.OffsetImageAndText = 10
        Me.B_Process.Radius = 2
        Me.B_Process.ReservedWidthForButton = 0
        Me.B_Process.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.None
        Me.B_Process.Size = New System.Drawing.Size(239, 28)
        Me.B_Process.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.None
        Me.B_Process.SplitDistance = 0
        Me.B_Process.TabIndex = 178
        Me.B_Process.Text = "Verify chip signature"
        Me.B_Process.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.B_Process.TextColor = System.Drawing.Color.Empty
        Me.B_Process.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_Process.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.B_Process.TextStringID = 214
        Me.B_Process.TextWithColon = False
        Me.B_Process.Title = ""
        Me.B_Process.TitleColor = System.Drawing.SystemColors.ControlText
        Me.B_Process.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.B_Process.UseVisualStyleBackColor = True
        '
        'BxRibbonButton1
        '
        Me.BxRibbonButton1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxRibbonButton1.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.BxRibbonButton1.BackColor = System.Drawing.Color.Transparent
        Me.BxRibbonButton1.ColorBase = System.Drawing.Color.Transparent
        Me.BxRibbonButton1.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BxRibbonButton1.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.BxRibbonButton1.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.BxRibbonButton1.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxRibbonButton1.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxRibbonButton1.DisableFadeOut = False
        Me.BxRibbonButton1.FadingSpeed = 100
        Me.BxRibbonButton1.FlatAppearance.BorderSize = 0
        Me.BxRibbonButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BxRibbonButton1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxRibbonButton1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BxRibbonButton1.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.Left
        Me.BxRibbonButton1.Image = CType(Resources.GetObject("BxRibbonButton1.Image"), System.Drawing.Image)
        Me.BxRibbonButton1.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Text_left
        Me.BxRibbonButton1.ImageOffset = 1
        Me.BxRibbonButton1.ImageResizeToFit = False
        Me.BxRibbonButton1.IsPressed = False
        Me.BxRibbonButton1.KeepPress = False
        Me.BxRibbonButton1.Location = New System.Drawing.Point(3, 276)
        Me.BxRibbonButton1.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.BxRibbonButton1.MenuPos = New System.Drawing.Point(0, 0)
        Me.BxRibbonButton1.Name = "BxRibbonButton1"
        Me.BxRibbonButton1.OffsetImageAndText = 10
        Me.BxRibbonButton1.Radius = 2
        Me.BxRibbonButton1.ReservedWidthForButton = 0
        Me.BxRibbonButton1.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.None
        Me.BxRibbonButton1.Size = New System.Drawing.Size(239, 28)
        Me.BxRibbonButton1.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.None
        Me.BxRibbonButton1.SplitDistance = 0
        Me.BxRibbonButton1.TabIndex = 179
        Me.BxRibbonButton1.Text = "Erase chip"
        Me.BxRibbonButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BxRibbonButton1.TextColor = System.Drawing.Color.Empty
        Me.BxRibbonButton1.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxRibbonButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BxRibbonButton1.TextStringID = 98
        Me.BxRibbonButton1.TextWithColon = False
        Me.BxRibbonButton1.Title = ""
        Me.BxRibbonButton1.TitleColor = System.Drawing.SystemColors.ControlText
        Me.BxRibbonButton1.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BxRibbonButton1.UseVisualStyleBackColor = True
        '
        'BxRibbonButton2
        '
        Me.BxRibbonButton2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxRibbonButton2.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.BxRibbonButton2.BackColor = System.Drawing.Color.Transparent
        Me.BxRibbonButton2.ColorBase = System.Drawing.Color.Transparent
        Me.BxRibbonButton2.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BxRibbonButton2.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.BxRibbonButton2.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.BxRibbonButton2.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxRibbonButton2.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxRibbonButton2.DisableFadeOut = False
        Me.BxRibbonButton2.FadingSpeed = 100
        Me.BxRibbonButton2.FlatAppearance.BorderSize = 0
        Me.BxRibbonButton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BxRibbonButton2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxRibbonButton2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BxRibbonButton2.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.Left
        Me.BxRibbonButton2.Image = CType(Resources.GetObject("BxRibbonButton2.Image"), System.Drawing.Image)
        Me.BxRibbonButton2.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Text_left
        Me.BxRibbonButton2.ImageOffset = 1
        Me.BxRibbonButton2.ImageResizeToFit = False
        Me.BxRibbonButton2.IsPressed = False
        Me.BxRibbonButton2.KeepPress = False
        Me.BxRibbonButton2.Location = New System.Drawing.Point(3, 308)
        Me.BxRibbonButton2.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.BxRibbonButton2.MenuPos = New System.Drawing.Point(0, 0)
        Me.BxRibbonButton2.Name = "BxRibbonButton2"
        Me.BxRibbonButton2.OffsetImageAndText = 10
        Me.BxRibbonButton2.Radius = 2
        Me.BxRibbonButton2.ReservedWidthForButton = 0
        Me.BxRibbonButton2.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.None
        Me.BxRibbonButton2.Size = New System.Drawing.Size(239, 28)
        Me.BxRibbonButton2.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.None
        Me.BxRibbonButton2.SplitDistance = 0
        Me.BxRibbonButton2.TabIndex = 180
        Me.BxRibbonButton2.Text = "Check if chip is empty"
        Me.BxRibbonButton2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BxRibbonButton2.TextColor = System.Drawing.Color.Empty
        Me.BxRibbonButton2.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxRibbonButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BxRibbonButton2.TextStringID = 75
        Me.BxRibbonButton2.TextWithColon = False
        Me.BxRibbonButton2.Title = ""
        Me.BxRibbonButton2.TitleColor = System.Drawing.SystemColors.ControlText
        Me.BxRibbonButton2.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BxRibbonButton2.UseVisualStyleBackColor = True
        '
        'BxRibbonButton3
        '
        Me.BxRibbonButton3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxRibbonButton3.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.BxRibbonButton3.BackColor = System.Drawing.Color.Transparent
        Me.BxRibbonButton3.ColorBase = System.Drawing.Color.Transparent
        Me.BxRibbonButton3.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BxRibbonButton3.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.BxRibbonButton3.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.BxRibbonButton3.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxRibbonButton3.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxRibbonButton3.DisableFadeOut = False
        Me.BxRibbonButton3.FadingSpeed = 100
        Me.BxRibbonButton3.FlatAppearance.BorderSize = 0
        Me.BxRibbonButton3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BxRibbonButton3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxRibbonButton3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BxRibbonButton3.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.Left
        Me.BxRibbonButton3.Image = CType(Resources.GetObject("BxRibbonButton3.Image"), System.Drawing.Image)
        Me.BxRibbonButton3.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Text_left
        Me.BxRibbonButton3.ImageOffset = 1
        Me.BxRibbonButton3.ImageResizeToFit = False
        Me.BxRibbonButton3.IsPressed = False
        Me.BxRibbonButton3.KeepPress = False
        Me.BxRibbonButton3.Location = New System.Drawing.Point(3, 340)
        Me.BxRibbonButton3.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.BxRibbonButton3.MenuPos = New System.Drawing.Point(0, 0)
        Me.BxRibbonButton3.Name = "BxRibbonButton3"
        Me.BxRibbonButton3.OffsetImageAndText = 10
        Me.BxRibbonButton3.Radius = 2
        Me.BxRibbonButton3.ReservedWidthForButton = 0
        Me.BxRibbonButton3.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.None
        Me.BxRibbonButton3.Size = New System.Drawing.Size(239, 28)
        Me.BxRibbonButton3.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.None
        Me.BxRibbonButton3.SplitDistance = 0
        Me.BxRibbonButton3.TabIndex = 181
        Me.BxRibbonButton3.Text = "Read chip data into Hex-Editor"
        Me.BxRibbonButton3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BxRibbonButton3.TextColor = System.Drawing.Color.Empty
        Me.BxRibbonButton3.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxRibbonButton3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BxRibbonButton3.TextStringID = 168
        Me.BxRibbonButton3.TextWithColon = False
        Me.BxRibbonButton3.Title = ""
        Me.BxRibbonButton3.TitleColor = System.Drawing.SystemColors.ControlText
        Me.BxRibbonButton3.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BxRibbonButton3.UseVisualStyleBackColor = True
        '
        'BxRibbonButton4
        '
        Me.BxRibbonButton4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxRibbonButton4.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.BxRibbonButton4.BackColor = System.Drawing.Color.Transparent
        Me.BxRibbonButton4.ColorBase = System.Drawing.Color.Transparent
        Me.BxRibbonButton4.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BxRibbonButton4.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.BxRibbonButton4.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.BxRibbonButton4.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxRibbonButton4.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxRibbonButton4.DisableFadeOut = False
        Me.BxRibbonButton4.FadingSpeed = 100
        Me.BxRibbonButton4.FlatAppearance.BorderSize = 0
        Me.BxRibbonButton4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BxRibbonButton4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxRibbonButton4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BxRibbonButton4.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.Left
        Me.BxRibbonButton4.Image = CType(Resources.GetObject("BxRibbonButton4.Image"), System.Drawing.Image)
        Me.BxRibbonButton4.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Text_left
        Me.BxRibbonButton4.ImageOffset = 1
        Me.BxRibbonButton4.ImageResizeToFit = False
        Me.BxRibbonButton4.IsPressed = False
        Me.BxRibbonButton4.KeepPress = False
        Me.BxRibbonButton4.Location = New System.Drawing.Point(3, 372)
        Me.BxRibbonButton4.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.BxRibbonButton4.MenuPos = New System.Drawing.Point(0, 0)
        Me.BxRibbonButton4.Name = "BxRibbonButton4"
        Me.BxRibbonButton4.OffsetImageAndText = 10
        Me.BxRibbonButton4.Radius = 2
        Me.BxRibbonButton4.ReservedWidthForButton = 0
        Me.BxRibbonButton4.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.None
        Me.BxRibbonButton4.Size = New System.Drawing.Size(239, 28)
        Me.BxRibbonButton4.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.None
        Me.BxRibbonButton4.SplitDistance = 0
        Me.BxRibbonButton4.TabIndex = 182
        Me.BxRibbonButton4.Text = "Program chip with Hex-Editor data"
        Me.BxRibbonButton4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BxRibbonButton4.TextColor = System.Drawing.Color.Empty
        Me.BxRibbonButton4.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxRibbonButton4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BxRibbonButton4.TextStringID = 161
        Me.BxRibbonButton4.TextWithColon = False
        Me.BxRibbonButton4.Title = ""
        Me.BxRibbonButton4.TitleColor = System.Drawing.SystemColors.ControlText
        Me.BxRibbonButton4.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BxRibbonButton4.UseVisualStyleBackColor = True
        '
        'BxRibbonButton5
        '
        Me.BxRibbonButton5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxRibbonButton5.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.BxRibbonButton5.BackColor = System.Drawing.Color.Transparent
        Me.BxRibbonButton5.ColorBase = System.Drawing.Color.Transparent
        Me.BxRibbonButton5.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BxRibbonButton5.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.BxRibbonButton5.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.BxRibbonButton5.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxRibbonButton5.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxRibbonButton5.DisableFadeOut = False
        Me.BxRibbonButton5.FadingSpeed = 100
        Me.BxRibbonButton5.FlatAppearance.BorderSize = 0
        Me.BxRibbonButton5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BxRibbonButton5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxRibbonButton5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BxRibbonButton5.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.Left
        Me.BxRibbonButton5.Image = CType(Resources.GetObject("BxRibbonButton5.Image"), System.Drawing.Image)
        Me.BxRibbonButton5.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Text_left
        Me.BxRibbonButton5.ImageOffset = 1
        Me.BxRibbonButton5.ImageResizeToFit = False
        Me.BxRibbonButton5.IsPressed = False
        Me.BxRibbonButton5.KeepPress = False
        Me.BxRibbonButton5.Location = New System.Drawing.Point(3, 404)
        Me.BxRibbonButton5.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.BxRibbonButton5.MenuPos = New System.Drawing.Point(0, 0)
        Me.BxRibbonButton5.Name = "BxRibbonButton5"
        Me.BxRibbonButton5.OffsetImageAndText = 10
        Me.BxRibbonButton5.Radius = 2
        Me.BxRibbonButton5.ReservedWidthForButton = 0
        Me.BxRibbonButton5.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.None
        Me.BxRibbonButton5.Size = New System.Drawing.Size(239, 28)
        Me.BxRibbonButton5.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.None
        Me.BxRibbonButton5.SplitDistance = 0
        Me.BxRibbonButton5.TabIndex = 183
        Me.BxRibbonButton5.Text = "Verify chip data with buffer"
        Me.BxRibbonButton5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BxRibbonButton5.TextColor = System.Drawing.Color.Empty
        Me.BxRibbonButton5.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxRibbonButton5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BxRibbonButton5.TextStringID = 213
        Me.BxRibbonButton5.TextWithColon = False
        Me.BxRibbonButton5.Title = ""
        Me.BxRibbonButton5.TitleColor = System.Drawing.SystemColors.ControlText
        Me.BxRibbonButton5.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BxRibbonButton5.UseVisualStyleBackColor = True
        '
        'BxRibbonButton6
        '
        Me.BxRibbonButton6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxRibbonButton6.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.BxRibbonButton6.BackColor = System.Drawing.Color.Transparent
        Me.BxRibbonButton6.ColorBase = System.Drawing.Color.Transparent
        Me.BxRibbonButton6.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BxRibbonButton6.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.BxRibbonButton6.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.BxRibbonButton6.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxRibbonButton6.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxRibbonButton6.DisableFadeOut = False
        Me.BxRibbonButton6.FadingSpeed = 100
        Me.BxRibbonButton6.FlatAppearance.BorderSize = 0
        Me.BxRibbonButton6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BxRibbonButton6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxRibbonButton6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BxRibbonButton6.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.Left
        Me.BxRibbonButton6.Image = CType(Resources.GetObject("BxRibbonButton6.Image"), System.Drawing.Image)
        Me.BxRibbonButton6.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Text_left
        Me.BxRibbonButton6.ImageOffset = 1
        Me.BxRibbonButton6.ImageResizeToFit = False
        Me.BxRibbonButton6.IsPressed = False
        Me.BxRibbonButton6.KeepPress = False
        Me.BxRibbonButton6.Location = New System.Drawing.Point(3, 436)
        Me.BxRibbonButton6.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.BxRibbonButton6.MenuPos = New System.Drawing.Point(0, 0)
        Me.BxRibbonButton6.Name = "BxRibbonButton6"
        Me.BxRibbonButton6.OffsetImageAndText = 10
        Me.BxRibbonButton6.Radius = 2
        Me.BxRibbonButton6.ReservedWidthForButton = 0
        Me.BxRibbonButton6.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.None
        Me.BxRibbonButton6.Size = New System.Drawing.Size(239, 28)
        Me.BxRibbonButton6.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.None
        Me.BxRibbonButton6.SplitDistance = 0
        Me.BxRibbonButton6.TabIndex = 184
        Me.BxRibbonButton6.Text = "Protect chip"
        Me.BxRibbonButton6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BxRibbonButton6.TextColor = System.Drawing.Color.Empty
        Me.BxRibbonButton6.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxRibbonButton6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BxRibbonButton6.TextStringID = 166
        Me.BxRibbonButton6.TextWithColon = False
        Me.BxRibbonButton6.Title = ""
        Me.BxRibbonButton6.TitleColor = System.Drawing.SystemColors.ControlText
        Me.BxRibbonButton6.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BxRibbonButton6.UseVisualStyleBackColor = True
        '
        'BxRibbonButton7
        '
        Me.BxRibbonButton7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxRibbonButton7.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.BxRibbonButton7.BackColor = System.Drawing.Color.Transparent
        Me.BxRibbonButton7.ColorBase = System.Drawing.Color.Transparent
        Me.BxRibbonButton7.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BxRibbonButton7.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.BxRibbonButton7.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.BxRibbonButton7.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxRibbonButton7.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxRibbonButton7.DisableFadeOut = False
        Me.BxRibbonButton7.FadingSpeed = 100
        Me.BxRibbonButton7.FlatAppearance.BorderSize = 0
        Me.BxRibbonButton7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BxRibbonButton7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxRibbonButton7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BxRibbonButton7.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.Left
        Me.BxRibbonButton7.Image = CType(Resources.GetObject("BxRibbonButton7.Image"), System.Drawing.Image)
        Me.BxRibbonButton7.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Text_left
        Me.BxRibbonButton7.ImageOffset = 1
        Me.BxRibbonButton7.ImageResizeToFit = False
        Me.BxRibbonButton7.IsPressed = False
        Me.BxRibbonButton7.KeepPress = False
        Me.BxRibbonButton7.Location = New System.Drawing.Point(3, 468)
        Me.BxRibbonButton7.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.BxRibbonButton7.MenuPos = New System.Drawing.Point(0, 0)
        Me.BxRibbonButton7.Name = "BxRibbonButton7"
        Me.BxRibbonButton7.OffsetImageAndText = 10
        Me.BxRibbonButton7.Radius = 2
        Me.BxRibbonButton7.ReservedWidthForButton = 0
        Me.BxRibbonButton7.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.None
        Me.BxRibbonButton7.Size = New System.Drawing.Size(239, 28)
        Me.BxRibbonButton7.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.None
        Me.BxRibbonButton7.SplitDistance = 0
        Me.BxRibbonButton7.TabIndex = 185
        Me.BxRibbonButton7.Text = "Unprotect chip"
        Me.BxRibbonButton7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BxRibbonButton7.TextColor = System.Drawing.Color.Empty
        Me.BxRibbonButton7.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxRibbonButton7.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BxRibbonButton7.TextStringID = 209
        Me.BxRibbonButton7.TextWithColon = False
        Me.BxRibbonButton7.Title = ""
        Me.BxRibbonButton7.TitleColor = System.Drawing.SystemColors.ControlText
        Me.BxRibbonButton7.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BxRibbonButton7.UseVisualStyleBackColor = True
        '
        'BxHexEditorProgrammerControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BxRibbonButton7)
        Me.Controls.Add(Me.BxRibbonButton6)
        Me.Controls.Add(Me.BxRibbonButton5)
        Me.Controls.Add(Me.BxRibbonButton4)
        Me.Controls.Add(Me.BxRibbonButton3)
        Me.Controls.Add(Me.BxRibbonButton2)
        Me.Controls.Add(Me.BxRibbonButton1)
        Me.Controls.Add(Me.B_Process)
        Me.Controls.Add(Me.ChooseSerials1)
        Me.Controls.Add(Me.ChooseChip1)
        Me.Controls.Add(Me.ChooseChipSettings1)
        Me.Controls.Add(Me.ChooseProgrammer1)
        Me.Name = "BxHexEditorProgrammerControl"
        Me.Size = New System.Drawing.Size(245, 601)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ChooseProgrammer1 As ChooseProgrammer
    Friend WithEvents ChooseChipSettings1 As ChooseChipSettings
    Friend WithEvents ChooseChip1 As ChooseChip
    Friend WithEvents ChooseSerials1 As ChooseSerials
    Friend WithEvents B_Process As Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents BxRibbonButton1 As Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents BxRibbonButton2 As Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents BxRibbonButton3 As Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents BxRibbonButton4 As Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents BxRibbonButton5 As Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents BxRibbonButton6 As Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents BxRibbonButton7 As Windows.Forms.RibbonStyle.BxRibbonButton
End Class
