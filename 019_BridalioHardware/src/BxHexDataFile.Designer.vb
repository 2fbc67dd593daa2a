<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class BxHexDataFile
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxHexDataFile))
        Me.btnSaveAs = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        Me.btnSaveEditor = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        Me.btnCompareEditorWithFile = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        Me.btnImport = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        Me.btnOpen = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        Me.btnNew = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        Me.btnFileFormat = New System.Windows.Forms.ComboBox()
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel()
        Me.SuspendLayout()
        '
        'btnSaveAs
        '
        Me.btnSaveAs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveAs.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.btnSaveAs.BackColor = System.Drawing.Color.Transparent
        Me.btnSaveAs.ColorBase = System.Drawing.Color.Transparent
        Me.btnSaveAs.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSaveAs.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.btnSaveAs.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.btnSaveAs.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSaveAs.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSaveAs.DisableFadeOut = False
        Me.btnSaveAs.FadingSpeed = 100
        Me.btnSaveAs.FlatAppearance.BorderSize = 0
        Me.btnSaveAs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveAs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveAs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSaveAs.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.None
        Me.btnSaveAs.Image = CType(resources.GetObject("btnSaveAs.Image"), System.Drawing.Image)
        Me.btnSaveAs.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Left
        Me.btnSaveAs.ImageOffset = 2
        Me.btnSaveAs.ImageResizeToFit = False
        Me.btnSaveAs.IsPressed = False
        Me.btnSaveAs.KeepPress = False
        Me.btnSaveAs.Location = New System.Drawing.Point(3, 172)
        Me.btnSaveAs.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.btnSaveAs.MenuPos = New System.Drawing.Point(0, 0)
        Me.btnSaveAs.Name = "btnSaveAs"
        Me.btnSaveAs.OffsetImageAndText = 10
        Me.btnSaveAs.Radius = 2
        Me.btnSaveAs.ReservedWidthForButton = 0
        Me.btnSaveAs.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.None
        Me.btnSaveAs.Size = New System.Drawing.Size(261, 28)
        Me.btnSaveAs.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.None
        Me.btnSaveAs.SplitDistance = 0
        Me.btnSaveAs.TabIndex = 191
        Me.btnSaveAs.Text = "Save As..."
        Me.btnSaveAs.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveAs.TextColor = System.Drawing.Color.Empty
        Me.btnSaveAs.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveAs.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSaveAs.TextStringID = 819
        Me.btnSaveAs.TextWithColon = False
        Me.btnSaveAs.Title = ""
        Me.btnSaveAs.TitleColor = System.Drawing.SystemColors.ControlText
        Me.btnSaveAs.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSaveAs.UseVisualStyleBackColor = True
        '
        'btnSaveEditor
        '
        Me.btnSaveEditor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveEditor.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.btnSaveEditor.BackColor = System.Drawing.Color.Transparent
        Me.btnSaveEditor.ColorBase = System.Drawing.Color.Transparent
        Me.btnSaveEditor.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSaveEditor.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.btnSaveEditor.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.btnSaveEditor.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSaveEditor.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSaveEditor.DisableFadeOut = False
        Me.btnSaveEditor.FadingSpeed = 100
        Me.btnSaveEditor.FlatAppearance.BorderSize = 0
        Me.btnSaveEditor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveEditor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveEditor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSaveEditor.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.None
        Me.btnSaveEditor.Image = CType(resources.GetObject("btnSaveEditor.Image"), System.Drawing.Image)
        Me.btnSaveEditor.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Left
        Me.btnSaveEditor.ImageOffset = 2
        Me.btnSaveEditor.ImageResizeToFit = False
        Me.btnSaveEditor.IsPressed = False
        Me.btnSaveEditor.KeepPress = False
        Me.btnSaveEditor.Location = New System.Drawing.Point(3, 140)
        Me.btnSaveEditor.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.btnSaveEditor.MenuPos = New System.Drawing.Point(0, 0)
        Me.btnSaveEditor.Name = "btnSaveEditor"
        Me.btnSaveEditor.OffsetImageAndText = 10
        Me.btnSaveEditor.Radius = 2
        Me.btnSaveEditor.ReservedWidthForButton = 0
        Me.btnSaveEditor.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.None
        Me.btnSaveEditor.Size = New System.Drawing.Size(261, 28)
        Me.btnSaveEditor.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.None
        Me.btnSaveEditor.SplitDistance = 0
        Me.btnSaveEditor.TabIndex = 190
        Me.btnSaveEditor.Text = "Save file"
        Me.btnSaveEditor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSaveEditor.TextColor = System.Drawing.Color.Empty
        Me.btnSaveEditor.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveEditor.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSaveEditor.TextStringID = 176
        Me.btnSaveEditor.TextWithColon = False
        Me.btnSaveEditor.Title = ""
        Me.btnSaveEditor.TitleColor = System.Drawing.SystemColors.ControlText
        Me.btnSaveEditor.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnSaveEditor.UseVisualStyleBackColor = True
        '
        'btnCompareEditorWithFile
        '
        Me.btnCompareEditorWithFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCompareEditorWithFile.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.btnCompareEditorWithFile.BackColor = System.Drawing.Color.Transparent
        Me.btnCompareEditorWithFile.ColorBase = System.Drawing.Color.Transparent
        Me.btnCompareEditorWithFile.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCompareEditorWithFile.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.btnCompareEditorWithFile.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.btnCompareEditorWithFile.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnCompareEditorWithFile.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnCompareEditorWithFile.DisableFadeOut = False
        Me.btnCompareEditorWithFile.FadingSpeed = 100
        Me.btnCompareEditorWithFile.FlatAppearance.BorderSize = 0
        Me.btnCompareEditorWithFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCompareEditorWithFile.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCompareEditorWithFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCompareEditorWithFile.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.None
        Me.btnCompareEditorWithFile.Image = CType(resources.GetObject("btnCompareEditorWithFile.Image"), System.Drawing.Image)
        Me.btnCompareEditorWithFile.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Left
        Me.btnCompareEditorWithFile.ImageOffset = 2
        Me.btnCompareEditorWithFile.ImageResizeToFit = False
        Me.btnCompareEditorWithFile.IsPressed = False
        Me.btnCompareEditorWithFile.KeepPress = False
        Me.btnCompareEditorWithFile.Location = New System.Drawing.Point(3, 108)
        Me.btnCompareEditorWithFile.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.btnCompareEditorWithFile.MenuPos = New System.Drawing.Point(0, 0)
        Me.btnCompareEditorWithFile.Name = "btnCompareEditorWithFile"
        Me.btnCompareEditorWithFile.OffsetImageAndText = 10
        Me.btnCompareEditorWithFile.Radius = 2
        Me.btnCompareEditorWithFile.ReservedWidthForButton = 0
        Me.btnCompareEditorWithFile.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.None
        Me.btnCompareEditorWithFile.Size = New System.Drawing.Size(261, 28)
        Me.btnCompareEditorWithFile.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.None
        Me.btnCompareEditorWithFile.SplitDistance = 0
        Me.btnCompareEditorWithFile.TabIndex = 189
        Me.btnCompareEditorWithFile.Text = "Compare Hex-Editor data with file data"
        Me.btnCompareEditorWithFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCompareEditorWithFile.TextColor = System.Drawing.Color.Empty
        Me.btnCompareEditorWithFile.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCompareEditorWithFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCompareEditorWithFile.TextStringID = 82
        Me.btnCompareEditorWithFile.TextWithColon = False
        Me.btnCompareEditorWithFile.Title = ""
        Me.btnCompareEditorWithFile.TitleColor = System.Drawing.SystemColors.ControlText
        Me.btnCompareEditorWithFile.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnCompareEditorWithFile.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.btnImport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImport.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.btnImport.BackColor = System.Drawing.Color.Transparent
        Me.btnImport.ColorBase = System.Drawing.Color.Transparent
        Me.btnImport.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnImport.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.btnImport.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.btnImport.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnImport.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnImport.DisableFadeOut = False
        Me.btnImport.FadingSpeed = 100
        Me.btnImport.FlatAppearance.BorderSize = 0
        Me.btnImport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnImport.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnImport.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.None
        Me.btnImport.Image = CType(resources.GetObject("btnImport.Image"), System.Drawing.Image)
        Me.btnImport.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Left
        Me.btnImport.ImageOffset = 2
        Me.btnImport.ImageResizeToFit = False
        Me.btnImport.IsPressed = False
        Me.btnImport.KeepPress = False
        Me.btnImport.Location = New System.Drawing.Point(3, 76)
        Me.btnImport.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.btnImport.MenuPos = New System.Drawing.Point(0, 0)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.OffsetImageAndText = 10
        Me.btnImport.Radius = 2
        Me.btnImport.ReservedWidthForButton = 0
        Me.btnImport.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.None
        Me.btnImport.Size = New System.Drawing.Size(261, 28)
        Me.btnImport.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.None
        Me.btnImport.SplitDistance = 0
        Me.btnImport.TabIndex = 188
        Me.btnImport.Text = "Import file"
        Me.btnImport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnImport.TextColor = System.Drawing.Color.Empty
        Me.btnImport.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnImport.TextStringID = 112
        Me.btnImport.TextWithColon = False
        Me.btnImport.Title = ""
        Me.btnImport.TitleColor = System.Drawing.SystemColors.ControlText
        Me.btnImport.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnOpen
        '
        Me.btnOpen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpen.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.btnOpen.BackColor = System.Drawing.Color.Transparent
        Me.btnOpen.ColorBase = System.Drawing.Color.Transparent
        Me.btnOpen.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnOpen.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.btnOpen.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.btnOpen.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnOpen.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnOpen.DisableFadeOut = False
        Me.btnOpen.FadingSpeed = 100
        Me.btnOpen.FlatAppearance.BorderSize = 0
        Me.btnOpen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOpen.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOpen.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.None
        Me.btnOpen.Image = CType(resources.GetObject("btnOpen.Image"), System.Drawing.Image)
        Me.btnOpen.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Left
        Me.btnOpen.ImageOffset = 2
        Me.btnOpen.ImageResizeToFit = False
        Me.btnOpen.IsPressed = False
        Me.btnOpen.KeepPress = False
        Me.btnOpen.Location = New System.Drawing.Point(3, 44)
        Me.btnOpen.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.btnOpen.MenuPos = New System.Drawing.Point(0, 0)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.OffsetImageAndText = 10
        Me.btnOpen.Radius = 2
        Me.btnOpen.ReservedWidthForButton = 0
        Me.btnOpen.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.None
        Me.btnOpen.Size = New System.Drawing.Size(261, 28)
        Me.btnOpen.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.None
        Me.btnOpen.SplitDistance = 0
        Me.btnOpen.TabIndex = 187
        Me.btnOpen.Text = "Open file"
        Me.btnOpen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOpen.TextColor = System.Drawing.Color.Empty
        Me.btnOpen.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnOpen.TextStringID = 149
        Me.btnOpen.TextWithColon = False
        Me.btnOpen.Title = ""
        Me.btnOpen.TitleColor = System.Drawing.SystemColors.ControlText
        Me.btnOpen.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'btnNew
        '
        Me.btnNew.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNew.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.None
        Me.btnNew.BackColor = System.Drawing.Color.Transparent
        Me.btnNew.ColorBase = System.Drawing.Color.Transparent
        Me.btnNew.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnNew.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.btnNew.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.btnNew.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnNew.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnNew.DisableFadeOut = False
        Me.btnNew.FadingSpeed = 100
        Me.btnNew.FlatAppearance.BorderSize = 0
        Me.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNew.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnNew.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.None
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.Left
        Me.btnNew.ImageOffset = 2
        Me.btnNew.ImageResizeToFit = False
        Me.btnNew.IsPressed = False
        Me.btnNew.KeepPress = False
        Me.btnNew.Location = New System.Drawing.Point(3, 12)
        Me.btnNew.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.btnNew.MenuPos = New System.Drawing.Point(0, 0)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.OffsetImageAndText = 10
        Me.btnNew.Radius = 2
        Me.btnNew.ReservedWidthForButton = 0
        Me.btnNew.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.None
        Me.btnNew.Size = New System.Drawing.Size(261, 28)
        Me.btnNew.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.None
        Me.btnNew.SplitDistance = 0
        Me.btnNew.TabIndex = 186
        Me.btnNew.Text = "New"
        Me.btnNew.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNew.TextColor = System.Drawing.Color.Empty
        Me.btnNew.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnNew.TextStringID = 138
        Me.btnNew.TextWithColon = False
        Me.btnNew.Title = ""
        Me.btnNew.TitleColor = System.Drawing.SystemColors.ControlText
        Me.btnNew.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'btnFileFormat
        '
        Me.btnFileFormat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFileFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.btnFileFormat.FormattingEnabled = True
        Me.btnFileFormat.Location = New System.Drawing.Point(15, 231)
        Me.btnFileFormat.Name = "btnFileFormat"
        Me.btnFileFormat.Size = New System.Drawing.Size(249, 21)
        Me.btnFileFormat.TabIndex = 192
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Location = New System.Drawing.Point(3, 215)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(61, 13)
        Me.BxLabel1.SkipEvents = True
        Me.BxLabel1.TabIndex = 0
        Me.BxLabel1.Text = "File format: "
        Me.BxLabel1.TextStringID = 1208
        Me.BxLabel1.TextWithColon = True
        '
        'BxHexEditorFileControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BxLabel1)
        Me.Controls.Add(Me.btnFileFormat)
        Me.Controls.Add(Me.btnSaveAs)
        Me.Controls.Add(Me.btnSaveEditor)
        Me.Controls.Add(Me.btnCompareEditorWithFile)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.btnNew)
        Me.Name = "BxHexEditorFileControl"
        Me.Size = New System.Drawing.Size(267, 401)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnSaveAs As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents btnSaveEditor As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents btnCompareEditorWithFile As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents btnImport As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents btnOpen As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents btnNew As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents btnFileFormat As System.Windows.Forms.ComboBox
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel

End Class
