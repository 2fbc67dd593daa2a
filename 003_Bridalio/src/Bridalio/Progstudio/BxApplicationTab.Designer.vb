Namespace Bridalio.Progstudio
Partial Class BxApplicationTab
    Inherits System.Windows.Forms.UserControl

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxApplicationTab))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.BxGroupBox2 = New Bridalio.Windows.Forms.BxGroupBox()
        Me.AddionalOptionsGroup = New System.Windows.Forms.Panel()
        Me.C51DebugFlagCheckBox = New Bridalio.Windows.Forms.BxCheckBox()
        Me.BxLabel5 = New Bridalio.Windows.Forms.BxLabel()
        Me.BxLabel4 = New Bridalio.Windows.Forms.BxLabel()
        Me.BxLabel3 = New Bridalio.Windows.Forms.BxLabel()
        Me.CompilerRunSettingCombobox = New System.Windows.Forms.ComboBox()
        Me.CreateGoldParetreeDumpCheckbox = New Bridalio.Windows.Forms.BxCheckBox()
        Me.BxLabel2 = New Bridalio.Windows.Forms.BxLabel()
        Me.CreatePPDefineDumpCheckbox = New Bridalio.Windows.Forms.BxCheckBox()
        Me.DisableWarningsCheckbox = New Bridalio.Windows.Forms.BxCheckBox()
        Me.CreatePPFileCheckbox = New Bridalio.Windows.Forms.BxCheckBox()
        Me.CreateCallGraphLogFileCheckbox = New Bridalio.Windows.Forms.BxCheckBox()
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.sdccLinkerArgumentsTextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.AllowOverwritesCheckBox = New System.Windows.Forms.CheckBox()
        Me.OverwritesRichTextBox = New System.Windows.Forms.RichTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Bl51NLIBCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.C51OutputComboBox = New System.Windows.Forms.ComboBox()
        Me.KeilC51DebugCheckBox = New System.Windows.Forms.CheckBox()
        Me.KeilOptimizeComboBox = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SearchKeilC51Button = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PathToKeilC51TextBox = New System.Windows.Forms.TextBox()
        Me.BxLabel6 = New Bridalio.Windows.Forms.BxLabel()
        Me.BxGroupBox3 = New Bridalio.Windows.Forms.BxGroupBox()
        Me.BxAndKeilRadioButton = New Bridalio.Windows.Forms.BxRadioButton()
        Me.KeilRadio = New Bridalio.Windows.Forms.BxRadioButton()
        Me.BXCRadio = New Bridalio.Windows.Forms.BxRadioButton()
        Me.SDCCRadio = New Bridalio.Windows.Forms.BxRadioButton()
        Me.LibraryRadio = New Bridalio.Windows.Forms.BxRadioButton()
        Me.ExecutableRadio = New Bridalio.Windows.Forms.BxRadioButton()
        Me.BxGroupBox1 = New Bridalio.Windows.Forms.BxGroupBox()
        Me.BxRadioButton1 = New Bridalio.Windows.Forms.BxRadioButton()
        Me.BxRadioButton2 = New Bridalio.Windows.Forms.BxRadioButton()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.BxGroupBox2.SuspendLayout()
        Me.AddionalOptionsGroup.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.BxGroupBox3.SuspendLayout()
        Me.BxGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(21, 150)
        Me.TabControl1.Name = ""
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(480, 387)
        Me.TabControl1.TabIndex = 5
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.BxGroupBox2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = ""
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(472, 361)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = ""
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'BxGroupBox2
        '
        Me.BxGroupBox2.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.BxGroupBox2.BorderLineColor1 = System.Drawing.Color.FromArgb(128, 128, 128)
        Me.BxGroupBox2.BorderLineColor2 = System.Drawing.Color.FromArgb(255, 255, 255)
        Me.BxGroupBox2.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Normal
        Me.BxGroupBox2.Controls.Add(Me.AddionalOptionsGroup)
        Me.BxGroupBox2.Location = New System.Drawing.Point(9, 6)
        Me.BxGroupBox2.Name = ""
        Me.BxGroupBox2.Size = New System.Drawing.Size(457, 349)
        Me.BxGroupBox2.TabIndex = 2
        Me.BxGroupBox2.TabStop = False
        Me.BxGroupBox2.Text = ""
        Me.BxGroupBox2.TextStringID = 914
        Me.BxGroupBox2.TextWithColon = False
        '
        'AddionalOptionsGroup
        '
        Me.AddionalOptionsGroup.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.AddionalOptionsGroup.Controls.Add(Me.C51DebugFlagCheckBox)
        Me.AddionalOptionsGroup.Controls.Add(Me.BxLabel5)
        Me.AddionalOptionsGroup.Controls.Add(Me.BxLabel4)
        Me.AddionalOptionsGroup.Controls.Add(Me.BxLabel3)
        Me.AddionalOptionsGroup.Controls.Add(Me.CompilerRunSettingCombobox)
        Me.AddionalOptionsGroup.Controls.Add(Me.CreateGoldParetreeDumpCheckbox)
        Me.AddionalOptionsGroup.Controls.Add(Me.BxLabel2)
        Me.AddionalOptionsGroup.Controls.Add(Me.CreatePPDefineDumpCheckbox)
        Me.AddionalOptionsGroup.Controls.Add(Me.DisableWarningsCheckbox)
        Me.AddionalOptionsGroup.Controls.Add(Me.CreatePPFileCheckbox)
        Me.AddionalOptionsGroup.Controls.Add(Me.CreateCallGraphLogFileCheckbox)
        Me.AddionalOptionsGroup.Controls.Add(Me.BxLabel1)
        Me.AddionalOptionsGroup.Location = New System.Drawing.Point(6, 19)
        Me.AddionalOptionsGroup.Name = ""
        Me.AddionalOptionsGroup.Size = New System.Drawing.Size(445, 324)
        Me.AddionalOptionsGroup.TabIndex = 5
        '
        'C51DebugFlagCheckBox
        '
        Me.C51DebugFlagCheckBox.AutoSize = True
        Me.C51DebugFlagCheckBox.Location = New System.Drawing.Point(7, 258)
        Me.C51DebugFlagCheckBox.Name = ""
        Me.C51DebugFlagCheckBox.Size = New System.Drawing.Size(163, 17)
        Me.C51DebugFlagCheckBox.TabIndex = 13
        Me.C51DebugFlagCheckBox.Text = ""
        Me.C51DebugFlagCheckBox.TextStringID = 1463
        Me.C51DebugFlagCheckBox.UseVisualStyleBackColor = True
        '
        'BxLabel5
        '
        Me.BxLabel5.AutoSize = True
        Me.BxLabel5.Font = New System.Drawing.Font("", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel5.Location = New System.Drawing.Point(4, 242)
        Me.BxLabel5.Name = ""
        Me.BxLabel5.Size = New System.Drawing.Size(114, 13)
        Me.BxLabel5.SkipEvents = False
        Me.BxLabel5.TabIndex = 12
        Me.BxLabel5.Text = ""
        Me.BxLabel5.TextStringID = 902
        Me.BxLabel5.TextWithColon = True
        '
        'BxLabel4
        '
        Me.BxLabel4.AutoSize = True
        Me.BxLabel4.Font = New System.Drawing.Font("", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel4.Location = New System.Drawing.Point(4, 147)
        Me.BxLabel4.Name = ""
        Me.BxLabel4.Size = New System.Drawing.Size(63, 13)
        Me.BxLabel4.SkipEvents = False
        Me.BxLabel4.TabIndex = 11
        Me.BxLabel4.Text = ""
        Me.BxLabel4.TextStringID = 1460
        Me.BxLabel4.TextWithColon = True
        '
        'BxLabel3
        '
        Me.BxLabel3.AutoSize = True
        Me.BxLabel3.Font = New System.Drawing.Font("", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel3.Location = New System.Drawing.Point(4, 0)
        Me.BxLabel3.Name = ""
        Me.BxLabel3.Size = New System.Drawing.Size(177, 13)
        Me.BxLabel3.SkipEvents = False
        Me.BxLabel3.TabIndex = 10
        Me.BxLabel3.Text = ""
        Me.BxLabel3.TextStringID = 1461
        Me.BxLabel3.TextWithColon = True
        '
        'CompilerRunSettingCombobox
        '
        Me.CompilerRunSettingCombobox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CompilerRunSettingCombobox.FormattingEnabled = True
        Me.CompilerRunSettingCombobox.Items.AddRange(New Object() {"", "", ""})
        Me.CompilerRunSettingCombobox.Location = New System.Drawing.Point(7, 18)
        Me.CompilerRunSettingCombobox.Name = ""
        Me.CompilerRunSettingCombobox.Size = New System.Drawing.Size(174, 21)
        Me.CompilerRunSettingCombobox.TabIndex = 9
        '
        'CreateGoldParetreeDumpCheckbox
        '
        Me.CreateGoldParetreeDumpCheckbox.AutoSize = True
        Me.CreateGoldParetreeDumpCheckbox.Location = New System.Drawing.Point(7, 163)
        Me.CreateGoldParetreeDumpCheckbox.Name = ""
        Me.CreateGoldParetreeDumpCheckbox.Size = New System.Drawing.Size(199, 17)
        Me.CreateGoldParetreeDumpCheckbox.TabIndex = 8
        Me.CreateGoldParetreeDumpCheckbox.Text = ""
        Me.CreateGoldParetreeDumpCheckbox.TextStringID = 1459
        Me.CreateGoldParetreeDumpCheckbox.UseVisualStyleBackColor = True
        '
        'BxLabel2
        '
        Me.BxLabel2.AutoSize = True
        Me.BxLabel2.Font = New System.Drawing.Font("", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel2.Location = New System.Drawing.Point(4, 76)
        Me.BxLabel2.Name = ""
        Me.BxLabel2.Size = New System.Drawing.Size(88, 13)
        Me.BxLabel2.SkipEvents = False
        Me.BxLabel2.TabIndex = 7
        Me.BxLabel2.Text = ""
        Me.BxLabel2.TextStringID = 1462
        Me.BxLabel2.TextWithColon = True
        '
        'CreatePPDefineDumpCheckbox
        '
        Me.CreatePPDefineDumpCheckbox.AutoSize = True
        Me.CreatePPDefineDumpCheckbox.Location = New System.Drawing.Point(7, 115)
        Me.CreatePPDefineDumpCheckbox.Name = ""
        Me.CreatePPDefineDumpCheckbox.Size = New System.Drawing.Size(260, 17)
        Me.CreatePPDefineDumpCheckbox.TabIndex = 6
        Me.CreatePPDefineDumpCheckbox.Text = ""
        Me.CreatePPDefineDumpCheckbox.TextStringID = 1442
        Me.CreatePPDefineDumpCheckbox.UseVisualStyleBackColor = True
        '
        'DisableWarningsCheckbox
        '
        Me.DisableWarningsCheckbox.AutoSize = True
        Me.DisableWarningsCheckbox.Location = New System.Drawing.Point(7, 45)
        Me.DisableWarningsCheckbox.Name = ""
        Me.DisableWarningsCheckbox.Size = New System.Drawing.Size(142, 17)
        Me.DisableWarningsCheckbox.TabIndex = 4
        Me.DisableWarningsCheckbox.Text = ""
        Me.DisableWarningsCheckbox.TextStringID = 1437
        Me.DisableWarningsCheckbox.UseVisualStyleBackColor = True
        '
        'CreatePPFileCheckbox
        '
        Me.CreatePPFileCheckbox.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.CreatePPFileCheckbox.AutoSize = True
        Me.CreatePPFileCheckbox.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CreatePPFileCheckbox.Location = New System.Drawing.Point(7, 92)
        Me.CreatePPFileCheckbox.Name = ""
        Me.CreatePPFileCheckbox.Size = New System.Drawing.Size(201, 17)
        Me.CreatePPFileCheckbox.TabIndex = 3
        Me.CreatePPFileCheckbox.Text = ""
        Me.CreatePPFileCheckbox.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CreatePPFileCheckbox.TextStringID = 1389
        Me.CreatePPFileCheckbox.UseVisualStyleBackColor = True
        '
        'CreateCallGraphLogFileCheckbox
        '
        Me.CreateCallGraphLogFileCheckbox.AutoSize = True
        Me.CreateCallGraphLogFileCheckbox.Location = New System.Drawing.Point(7, 211)
        Me.CreateCallGraphLogFileCheckbox.Name = ""
        Me.CreateCallGraphLogFileCheckbox.Size = New System.Drawing.Size(248, 17)
        Me.CreateCallGraphLogFileCheckbox.TabIndex = 1
        Me.CreateCallGraphLogFileCheckbox.Text = ""
        Me.CreateCallGraphLogFileCheckbox.TextStringID = 1435
        Me.CreateCallGraphLogFileCheckbox.UseVisualStyleBackColor = True
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Font = New System.Drawing.Font("", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel1.Location = New System.Drawing.Point(4, 195)
        Me.BxLabel1.Name = ""
        Me.BxLabel1.Size = New System.Drawing.Size(50, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 0
        Me.BxLabel1.Text = ""
        Me.BxLabel1.TextStringID = 1374
        Me.BxLabel1.TextWithColon = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.sdccLinkerArgumentsTextBox)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = ""
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(434, 490)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = ""
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'sdccLinkerArgumentsTextBox
        '
        Me.sdccLinkerArgumentsTextBox.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.sdccLinkerArgumentsTextBox.Location = New System.Drawing.Point(9, 42)
        Me.sdccLinkerArgumentsTextBox.Name = ""
        Me.sdccLinkerArgumentsTextBox.Size = New System.Drawing.Size(419, 20)
        Me.sdccLinkerArgumentsTextBox.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 26)
        Me.Label1.Name = ""
        Me.Label1.Size = New System.Drawing.Size(150, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = ""
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.AllowOverwritesCheckBox)
        Me.TabPage3.Controls.Add(Me.OverwritesRichTextBox)
        Me.TabPage3.Controls.Add(Me.Label2)
        Me.TabPage3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = ""
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(434, 490)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = ""
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.DarkRed
        Me.Label3.Location = New System.Drawing.Point(213, 116)
        Me.Label3.Name = ""
        Me.Label3.Size = New System.Drawing.Size(199, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = ""
        '
        'AllowOverwritesCheckBox
        '
        Me.AllowOverwritesCheckBox.AutoSize = True
        Me.AllowOverwritesCheckBox.Location = New System.Drawing.Point(9, 116)
        Me.AllowOverwritesCheckBox.Name = ""
        Me.AllowOverwritesCheckBox.Size = New System.Drawing.Size(198, 17)
        Me.AllowOverwritesCheckBox.TabIndex = 2
        Me.AllowOverwritesCheckBox.Text = ""
        Me.AllowOverwritesCheckBox.UseVisualStyleBackColor = True
        '
        'OverwritesRichTextBox
        '
        Me.OverwritesRichTextBox.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.OverwritesRichTextBox.Enabled = False
        Me.OverwritesRichTextBox.Location = New System.Drawing.Point(9, 139)
        Me.OverwritesRichTextBox.Name = ""
        Me.OverwritesRichTextBox.Size = New System.Drawing.Size(408, 336)
        Me.OverwritesRichTextBox.TabIndex = 1
        Me.OverwritesRichTextBox.Text = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 3)
        Me.Label2.Name = ""
        Me.Label2.Size = New System.Drawing.Size(405, 104)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = resources.GetString("")
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Bl51NLIBCheckBox)
        Me.TabPage4.Controls.Add(Me.Label6)
        Me.TabPage4.Controls.Add(Me.C51OutputComboBox)
        Me.TabPage4.Controls.Add(Me.KeilC51DebugCheckBox)
        Me.TabPage4.Controls.Add(Me.KeilOptimizeComboBox)
        Me.TabPage4.Controls.Add(Me.Label5)
        Me.TabPage4.Controls.Add(Me.SearchKeilC51Button)
        Me.TabPage4.Controls.Add(Me.Label4)
        Me.TabPage4.Controls.Add(Me.PathToKeilC51TextBox)
        Me.TabPage4.Controls.Add(Me.BxLabel6)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = ""
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(434, 490)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = ""
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Bl51NLIBCheckBox
        '
        Me.Bl51NLIBCheckBox.AutoSize = True
        Me.Bl51NLIBCheckBox.Location = New System.Drawing.Point(11, 224)
        Me.Bl51NLIBCheckBox.Name = ""
        Me.Bl51NLIBCheckBox.Size = New System.Drawing.Size(255, 17)
        Me.Bl51NLIBCheckBox.TabIndex = 9
        Me.Bl51NLIBCheckBox.Text = ""
        Me.Bl51NLIBCheckBox.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 151)
        Me.Label6.Name = ""
        Me.Label6.Size = New System.Drawing.Size(52, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = ""
        '
        'C51OutputComboBox
        '
        Me.C51OutputComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.C51OutputComboBox.FormattingEnabled = True
        Me.C51OutputComboBox.Items.AddRange(New Object() {"", "", "", ""})
        Me.C51OutputComboBox.Location = New System.Drawing.Point(9, 167)
        Me.C51OutputComboBox.Name = ""
        Me.C51OutputComboBox.Size = New System.Drawing.Size(354, 21)
        Me.C51OutputComboBox.TabIndex = 6
        '
        'KeilC51DebugCheckBox
        '
        Me.KeilC51DebugCheckBox.AutoSize = True
        Me.KeilC51DebugCheckBox.Location = New System.Drawing.Point(9, 116)
        Me.KeilC51DebugCheckBox.Name = ""
        Me.KeilC51DebugCheckBox.Size = New System.Drawing.Size(163, 17)
        Me.KeilC51DebugCheckBox.TabIndex = 5
        Me.KeilC51DebugCheckBox.Text = ""
        Me.KeilC51DebugCheckBox.UseVisualStyleBackColor = True
        '
        'KeilOptimizeComboBox
        '
        Me.KeilOptimizeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.KeilOptimizeComboBox.FormattingEnabled = True
        Me.KeilOptimizeComboBox.Items.AddRange(New Object() {"", "", "", "", "", "", "", "", "", "", "", ""})
        Me.KeilOptimizeComboBox.Location = New System.Drawing.Point(9, 79)
        Me.KeilOptimizeComboBox.Name = ""
        Me.KeilOptimizeComboBox.Size = New System.Drawing.Size(354, 21)
        Me.KeilOptimizeComboBox.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 63)
        Me.Label5.Name = ""
        Me.Label5.Size = New System.Drawing.Size(100, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = ""
        '
        'SearchKeilC51Button
        '
        Me.SearchKeilC51Button.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.SearchKeilC51Button.Location = New System.Drawing.Point(326, 25)
        Me.SearchKeilC51Button.Name = ""
        Me.SearchKeilC51Button.Size = New System.Drawing.Size(102, 23)
        Me.SearchKeilC51Button.TabIndex = 2
        Me.SearchKeilC51Button.Text = ""
        Me.SearchKeilC51Button.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 11)
        Me.Label4.Name = ""
        Me.Label4.Size = New System.Drawing.Size(136, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = ""
        '
        'PathToKeilC51TextBox
        '
        Me.PathToKeilC51TextBox.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.PathToKeilC51TextBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.PathToKeilC51TextBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.PathToKeilC51TextBox.Location = New System.Drawing.Point(9, 27)
        Me.PathToKeilC51TextBox.Name = ""
        Me.PathToKeilC51TextBox.Size = New System.Drawing.Size(311, 20)
        Me.PathToKeilC51TextBox.TabIndex = 0
        '
        'BxLabel6
        '
        Me.BxLabel6.AutoSize = True
        Me.BxLabel6.Font = New System.Drawing.Font("", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel6.Location = New System.Drawing.Point(8, 208)
        Me.BxLabel6.Name = ""
        Me.BxLabel6.Size = New System.Drawing.Size(50, 13)
        Me.BxLabel6.SkipEvents = False
        Me.BxLabel6.TabIndex = 8
        Me.BxLabel6.Text = ""
        Me.BxLabel6.TextStringID = 1374
        Me.BxLabel6.TextWithColon = True
        '
        'BxGroupBox3
        '
        Me.BxGroupBox3.BorderLineColor1 = System.Drawing.Color.FromArgb(128, 128, 128)
        Me.BxGroupBox3.BorderLineColor2 = System.Drawing.Color.FromArgb(255, 255, 255)
        Me.BxGroupBox3.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Normal
        Me.BxGroupBox3.Controls.Add(Me.BxAndKeilRadioButton)
        Me.BxGroupBox3.Controls.Add(Me.KeilRadio)
        Me.BxGroupBox3.Controls.Add(Me.BXCRadio)
        Me.BxGroupBox3.Controls.Add(Me.SDCCRadio)
        Me.BxGroupBox3.Location = New System.Drawing.Point(21, 3)
        Me.BxGroupBox3.Name = ""
        Me.BxGroupBox3.Size = New System.Drawing.Size(267, 123)
        Me.BxGroupBox3.TabIndex = 6
        Me.BxGroupBox3.TabStop = False
        Me.BxGroupBox3.Text = ""
        Me.BxGroupBox3.TextStringID = 1460
        Me.BxGroupBox3.TextWithColon = False
        '
        'BxAndKeilRadioButton
        '
        Me.BxAndKeilRadioButton.Appearance = System.Windows.Forms.Appearance.Button
        Me.BxAndKeilRadioButton.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BxAndKeilRadioButton.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.MenuHighlight
        Me.BxAndKeilRadioButton.Location = New System.Drawing.Point(135, 70)
        Me.BxAndKeilRadioButton.Name = ""
        Me.BxAndKeilRadioButton.Size = New System.Drawing.Size(116, 36)
        Me.BxAndKeilRadioButton.TabIndex = 5
        Me.BxAndKeilRadioButton.TabStop = True
        Me.BxAndKeilRadioButton.Text = ""
        Me.BxAndKeilRadioButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BxAndKeilRadioButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BxAndKeilRadioButton.TextStringID = -1
        Me.BxAndKeilRadioButton.TextWithColon = False
        Me.BxAndKeilRadioButton.UseVisualStyleBackColor = True
        '
        'KeilRadio
        '
        Me.KeilRadio.Appearance = System.Windows.Forms.Appearance.Button
        Me.KeilRadio.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.KeilRadio.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.MenuHighlight
        Me.KeilRadio.Location = New System.Drawing.Point(13, 70)
        Me.KeilRadio.Name = ""
        Me.KeilRadio.Size = New System.Drawing.Size(116, 36)
        Me.KeilRadio.TabIndex = 4
        Me.KeilRadio.TabStop = True
        Me.KeilRadio.Text = ""
        Me.KeilRadio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.KeilRadio.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.KeilRadio.TextStringID = -1
        Me.KeilRadio.TextWithColon = False
        Me.KeilRadio.UseVisualStyleBackColor = True
        '
        'BXCRadio
        '
        Me.BXCRadio.Appearance = System.Windows.Forms.Appearance.Button
        Me.BXCRadio.Checked = True
        Me.BXCRadio.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.MenuHighlight
        Me.BXCRadio.Location = New System.Drawing.Point(13, 28)
        Me.BXCRadio.Name = ""
        Me.BXCRadio.Size = New System.Drawing.Size(116, 36)
        Me.BXCRadio.TabIndex = 2
        Me.BXCRadio.TabStop = True
        Me.BXCRadio.Text = ""
        Me.BXCRadio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BXCRadio.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BXCRadio.TextStringID = -1
        Me.BXCRadio.TextWithColon = False
        Me.BXCRadio.UseVisualStyleBackColor = True
        '
        'SDCCRadio
        '
        Me.SDCCRadio.Appearance = System.Windows.Forms.Appearance.Button
        Me.SDCCRadio.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.SDCCRadio.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.MenuHighlight
        Me.SDCCRadio.Location = New System.Drawing.Point(135, 28)
        Me.SDCCRadio.Name = ""
        Me.SDCCRadio.Size = New System.Drawing.Size(116, 36)
        Me.SDCCRadio.TabIndex = 3
        Me.SDCCRadio.TabStop = True
        Me.SDCCRadio.Text = ""
        Me.SDCCRadio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.SDCCRadio.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.SDCCRadio.TextStringID = -1
        Me.SDCCRadio.TextWithColon = False
        Me.SDCCRadio.UseVisualStyleBackColor = True
        '
        'LibraryRadio
        '
        Me.LibraryRadio.Appearance = System.Windows.Forms.Appearance.Button
        Me.LibraryRadio.AutoSize = True
        Me.LibraryRadio.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LibraryRadio.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.MenuHighlight
        Me.LibraryRadio.Image = My.Resources.project64x64
        Me.LibraryRadio.Location = New System.Drawing.Point(86, 19)
        Me.LibraryRadio.Name = ""
        Me.LibraryRadio.Size = New System.Drawing.Size(70, 87)
        Me.LibraryRadio.TabIndex = 1
        Me.LibraryRadio.Text = ""
        Me.LibraryRadio.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.LibraryRadio.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.LibraryRadio.TextStringID = 1411
        Me.LibraryRadio.TextWithColon = False
        Me.LibraryRadio.UseVisualStyleBackColor = True
        '
        'ExecutableRadio
        '
        Me.ExecutableRadio.Appearance = System.Windows.Forms.Appearance.Button
        Me.ExecutableRadio.AutoSize = True
        Me.ExecutableRadio.Checked = True
        Me.ExecutableRadio.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.MenuHighlight
        Me.ExecutableRadio.Image = My.Resources.mcu64x64
        Me.ExecutableRadio.Location = New System.Drawing.Point(6, 19)
        Me.ExecutableRadio.Name = ""
        Me.ExecutableRadio.Size = New System.Drawing.Size(74, 87)
        Me.ExecutableRadio.TabIndex = 0
        Me.ExecutableRadio.TabStop = True
        Me.ExecutableRadio.Text = ""
        Me.ExecutableRadio.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ExecutableRadio.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ExecutableRadio.TextStringID = 1410
        Me.ExecutableRadio.TextWithColon = False
        Me.ExecutableRadio.UseVisualStyleBackColor = True
        '
        'BxGroupBox1
        '
        Me.BxGroupBox1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.BxGroupBox1.BorderLineColor1 = System.Drawing.Color.FromArgb(128, 128, 128)
        Me.BxGroupBox1.BorderLineColor2 = System.Drawing.Color.FromArgb(255, 255, 255)
        Me.BxGroupBox1.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Normal
        Me.BxGroupBox1.Controls.Add(Me.BxRadioButton1)
        Me.BxGroupBox1.Controls.Add(Me.BxRadioButton2)
        Me.BxGroupBox1.Location = New System.Drawing.Point(298, 3)
        Me.BxGroupBox1.Name = ""
        Me.BxGroupBox1.Size = New System.Drawing.Size(187, 123)
        Me.BxGroupBox1.TabIndex = 7
        Me.BxGroupBox1.TabStop = False
        Me.BxGroupBox1.Text = ""
        Me.BxGroupBox1.TextStringID = 1409
        Me.BxGroupBox1.TextWithColon = False
        '
        'BxRadioButton1
        '
        Me.BxRadioButton1.Appearance = System.Windows.Forms.Appearance.Button
        Me.BxRadioButton1.AutoSize = True
        Me.BxRadioButton1.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BxRadioButton1.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.MenuHighlight
        Me.BxRadioButton1.Image = My.Resources.project64x64
        Me.BxRadioButton1.Location = New System.Drawing.Point(101, 19)
        Me.BxRadioButton1.Name = ""
        Me.BxRadioButton1.Size = New System.Drawing.Size(70, 87)
        Me.BxRadioButton1.TabIndex = 1
        Me.BxRadioButton1.Text = ""
        Me.BxRadioButton1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BxRadioButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BxRadioButton1.TextStringID = 1411
        Me.BxRadioButton1.TextWithColon = False
        Me.BxRadioButton1.UseVisualStyleBackColor = True
        '
        'BxRadioButton2
        '
        Me.BxRadioButton2.Appearance = System.Windows.Forms.Appearance.Button
        Me.BxRadioButton2.AutoSize = True
        Me.BxRadioButton2.Checked = True
        Me.BxRadioButton2.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.MenuHighlight
        Me.BxRadioButton2.Image = My.Resources.mcu64x64
        Me.BxRadioButton2.Location = New System.Drawing.Point(21, 19)
        Me.BxRadioButton2.Name = ""
        Me.BxRadioButton2.Size = New System.Drawing.Size(74, 87)
        Me.BxRadioButton2.TabIndex = 0
        Me.BxRadioButton2.TabStop = True
        Me.BxRadioButton2.Text = ""
        Me.BxRadioButton2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BxRadioButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BxRadioButton2.TextStringID = 1410
        Me.BxRadioButton2.TextWithColon = False
        Me.BxRadioButton2.UseVisualStyleBackColor = True
        '
        'BxApplicationTab
        '
        Me.Controls.Add(Me.BxGroupBox1)
        Me.Controls.Add(Me.BxGroupBox3)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = ""
        Me.Size = New System.Drawing.Size(524, 540)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.BxGroupBox2.ResumeLayout(False)
        Me.AddionalOptionsGroup.ResumeLayout(False)
        Me.AddionalOptionsGroup.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.BxGroupBox3.ResumeLayout(False)
        Me.BxGroupBox1.ResumeLayout(False)
        Me.BxGroupBox1.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents BxLabel6 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents PathToKeilC51TextBox As System.Windows.Forms.TextBox
    Friend WithEvents BxGroupBox3 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents BxAndKeilRadioButton As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents KeilRadio As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents BXCRadio As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents SDCCRadio As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents LibraryRadio As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents ExecutableRadio As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents BxGroupBox1 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents BxRadioButton1 As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents BxRadioButton2 As Bridalio.Windows.Forms.BxRadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SearchKeilC51Button As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents KeilOptimizeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents KeilC51DebugCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents C51OutputComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Bl51NLIBCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents OverwritesRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents AllowOverwritesCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents sdccLinkerArgumentsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents CreateCallGraphLogFileCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents CreatePPFileCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents DisableWarningsCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents CreatePPDefineDumpCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BxLabel2 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents CreateGoldParetreeDumpCheckbox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents CompilerRunSettingCombobox As System.Windows.Forms.ComboBox
    Friend WithEvents BxLabel3 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel4 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel5 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents C51DebugFlagCheckBox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents AddionalOptionsGroup As System.Windows.Forms.Panel
    Friend WithEvents BxGroupBox2 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
End Class
End Namespace
