Partial Class BxHardwareTestGui
    Inherits System.Windows.Forms.UserControl

    'Hinweis: Die folgende Prozedur ist für den Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim column1 As Bridalio.Windows.Forms.FastColumn = New Bridalio.Windows.Forms.FastColumn()
        Dim column2 As Bridalio.Windows.Forms.FastColumn = New Bridalio.Windows.Forms.FastColumn()
        Dim column3 As Bridalio.Windows.Forms.FastColumn = New Bridalio.Windows.Forms.FastColumn()
        Dim column4 As Bridalio.Windows.Forms.FastColumn = New Bridalio.Windows.Forms.FastColumn()
        Dim column5 As Bridalio.Windows.Forms.FastColumn = New Bridalio.Windows.Forms.FastColumn()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.T_BX48 = New System.Windows.Forms.TabPage()
        Me.BX48HardwareTest1 = New Bridalio.Hardware.BX48HardwareTest()
        Me.T_Special = New System.Windows.Forms.TabPage()
        Me.GroupBox24 = New System.Windows.Forms.GroupBox()
        Me.numLatch8 = New System.Windows.Forms.NumericUpDown()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.numLatch7 = New System.Windows.Forms.NumericUpDown()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.numLatch6 = New System.Windows.Forms.NumericUpDown()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.numLatch5 = New System.Windows.Forms.NumericUpDown()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.numLatch4 = New System.Windows.Forms.NumericUpDown()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.numLatch3 = New System.Windows.Forms.NumericUpDown()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.numLatch2 = New System.Windows.Forms.NumericUpDown()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.numLatch1 = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.numLatch0 = New System.Windows.Forms.NumericUpDown()
        Me.btnDirectLatchAccess = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.C_DigitalHigh = New System.Windows.Forms.CheckBox()
        Me.GroupBox23 = New System.Windows.Forms.GroupBox()
        Me.B_AccessSend = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.T_AccessData = New System.Windows.Forms.TextBox()
        Me.C_AccessAddress = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.C_LiveMode = New System.Windows.Forms.CheckBox()
        Me.T_BX40 = New System.Windows.Forms.TabPage()
        Me.GroupBox26 = New System.Windows.Forms.GroupBox()
        Me.R_BX40_Pin26VPP = New System.Windows.Forms.RadioButton()
        Me.R_BX40_Pin26Dig = New System.Windows.Forms.RadioButton()
        Me.GroupBox25 = New System.Windows.Forms.GroupBox()
        Me.R_BX40_Pin29VCC = New System.Windows.Forms.RadioButton()
        Me.R_BX40_Pin29VPP = New System.Windows.Forms.RadioButton()
        Me.R_BX40_Pin29Dig = New System.Windows.Forms.RadioButton()
        Me.L_MessInfoBx40 = New System.Windows.Forms.Label()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.R_BX40_Pin40VCC = New System.Windows.Forms.RadioButton()
        Me.R_BX40_Pin40Dig = New System.Windows.Forms.RadioButton()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.R_BX40_Pin36VCC = New System.Windows.Forms.RadioButton()
        Me.R_BX40_Pin36Dig = New System.Windows.Forms.RadioButton()
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.R_BX40_Pin20GND = New System.Windows.Forms.RadioButton()
        Me.R_BX40_Pin20Dig = New System.Windows.Forms.RadioButton()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.R_BX40_Pin21GND = New System.Windows.Forms.RadioButton()
        Me.R_BX40_Pin21Dig = New System.Windows.Forms.RadioButton()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.R_BX40_Pin34VCC = New System.Windows.Forms.RadioButton()
        Me.R_BX40_Pin34Dig = New System.Windows.Forms.RadioButton()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.R_BX40_Pin31VPP = New System.Windows.Forms.RadioButton()
        Me.R_BX40_Pin31Dig = New System.Windows.Forms.RadioButton()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.R_BX40_Pin1130GND = New System.Windows.Forms.RadioButton()
        Me.R_BX40_Pin1130Dig = New System.Windows.Forms.RadioButton()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.R_BX40_Pin7VPP = New System.Windows.Forms.RadioButton()
        Me.R_BX40_Pin7Dig = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.C_BX40VCC = New System.Windows.Forms.ComboBox()
        Me.C_BX40VPP = New System.Windows.Forms.ComboBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.R_BX40_Pin28VPP = New System.Windows.Forms.RadioButton()
        Me.R_BX40_Pin28Dig = New System.Windows.Forms.RadioButton()
        Me.L_BX40 = New System.Windows.Forms.ListBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.R_BX40_Pin24VCC = New System.Windows.Forms.RadioButton()
        Me.R_BX40_Pin24Dig = New System.Windows.Forms.RadioButton()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.R_BX40_Pin32VCC = New System.Windows.Forms.RadioButton()
        Me.R_BX40_Pin32Dig = New System.Windows.Forms.RadioButton()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.R_BX40_Pin30VPP = New System.Windows.Forms.RadioButton()
        Me.R_BX40_Pin30Dig = New System.Windows.Forms.RadioButton()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.R_BX40_Pin5VPP = New System.Windows.Forms.RadioButton()
        Me.R_BX40_Pin5Dig = New System.Windows.Forms.RadioButton()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.R_BX40_Pin1VPP = New System.Windows.Forms.RadioButton()
        Me.R_BX40_Pin1Dig = New System.Windows.Forms.RadioButton()
        Me.T_BX32P = New System.Windows.Forms.TabPage()
        Me.L_MessInfoBx32 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.C_BX32VCC = New System.Windows.Forms.ComboBox()
        Me.C_BX32VPP = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.R_BX32_Pin24VPP = New System.Windows.Forms.RadioButton()
        Me.R_BX32_Pin24Dig = New System.Windows.Forms.RadioButton()
        Me.L_BX32 = New System.Windows.Forms.ListBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.R_BX32_Pin1220VCC = New System.Windows.Forms.RadioButton()
        Me.R_BX32_Pin1220Dig = New System.Windows.Forms.RadioButton()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.R_BX32_Pin32VCC = New System.Windows.Forms.RadioButton()
        Me.R_BX32_Pin32Dig = New System.Windows.Forms.RadioButton()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.R_BX32_Pin30VCC = New System.Windows.Forms.RadioButton()
        Me.R_BX32_Pin30Dig = New System.Windows.Forms.RadioButton()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.R_BX32_Pin28VCC = New System.Windows.Forms.RadioButton()
        Me.R_BX32_Pin28Dig = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.R_BX32_Pin26VPP = New System.Windows.Forms.RadioButton()
        Me.R_BX32_Pin26Dig = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.R_BX32_Pin3VPP = New System.Windows.Forms.RadioButton()
        Me.R_BX32_Pin3Dig = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.R_BX32_Pin1VPP = New System.Windows.Forms.RadioButton()
        Me.R_BX32_Pin1Dig = New System.Windows.Forms.RadioButton()
        Me.T_Automatic = New System.Windows.Forms.TabPage()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.numWaitTime = New System.Windows.Forms.NumericUpDown()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cboBX40Mode = New System.Windows.Forms.ComboBox()
        Me.cboTestProgrammerType = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.grdPins = New Bridalio.Windows.Forms.FastGrid()
        Me.txtTestStepName = New System.Windows.Forms.TextBox()
        Me.txtTestResults = New System.Windows.Forms.TextBox()
        Me.btnStartAutomaticTest = New Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboVcc = New System.Windows.Forms.ComboBox()
        Me.cboVpp = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lstTestSteps = New System.Windows.Forms.ListBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.tabBXT1 = New System.Windows.Forms.TabPage()
        Me.BxT1HardwareTest1 = New Bridalio.Hardware.BXT1HardwareTest()
        Me.BxWindowsFormsToolbar1 = New Bridalio.Windows.Forms.BxWindowsFormsToolbar()
        Me.OpenButton = New Bridalio.Windows.Forms.BxToolStripDropDownButton()
        Me.SaveButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.AddStepButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.DeleteButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.TestUpButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.TestStepDownButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.CopyButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.PerformTestButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.UC_Programmer = New Bridalio.Hardware.ChooseProgrammer()
        Me.T_BX48.SuspendLayout()
        Me.T_Special.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        CType(Me.numLatch8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLatch7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLatch6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLatch5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLatch4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLatch3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLatch2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLatch1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLatch0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox23.SuspendLayout()
        Me.T_BX40.SuspendLayout()
        Me.GroupBox26.SuspendLayout()
        Me.GroupBox25.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.T_BX32P.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.T_Automatic.SuspendLayout()
        CType(Me.numWaitTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl.SuspendLayout()
        Me.tabBXT1.SuspendLayout()
        Me.BxWindowsFormsToolbar1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'T_BX48
        '
        Me.T_BX48.Controls.Add(Me.BX48HardwareTest1)
        Me.T_BX48.Location = New System.Drawing.Point(4, 22)
        Me.T_BX48.Name = "T_BX48"
        Me.T_BX48.Size = New System.Drawing.Size(532, 709)
        Me.T_BX48.TabIndex = 4
        Me.T_BX48.Text = "BX48"
        Me.T_BX48.UseVisualStyleBackColor = True
        '
        'BX48HardwareTest1
        '
        Me.BX48HardwareTest1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BX48HardwareTest1.Location = New System.Drawing.Point(0, 0)
        Me.BX48HardwareTest1.Name = "BX48HardwareTest1"
        Me.BX48HardwareTest1.Size = New System.Drawing.Size(532, 709)
        Me.BX48HardwareTest1.TabIndex = 0
        '
        'T_Special
        '
        Me.T_Special.Controls.Add(Me.GroupBox24)
        Me.T_Special.Controls.Add(Me.C_DigitalHigh)
        Me.T_Special.Controls.Add(Me.GroupBox23)
        Me.T_Special.Controls.Add(Me.C_LiveMode)
        Me.T_Special.Location = New System.Drawing.Point(4, 22)
        Me.T_Special.Name = "T_Special"
        Me.T_Special.Size = New System.Drawing.Size(532, 591)
        Me.T_Special.TabIndex = 2
        Me.T_Special.Text = "Special"
        Me.T_Special.UseVisualStyleBackColor = True
        '
        'GroupBox24
        '
        Me.GroupBox24.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox24.Controls.Add(Me.numLatch8)
        Me.GroupBox24.Controls.Add(Me.Label18)
        Me.GroupBox24.Controls.Add(Me.numLatch7)
        Me.GroupBox24.Controls.Add(Me.Label19)
        Me.GroupBox24.Controls.Add(Me.numLatch6)
        Me.GroupBox24.Controls.Add(Me.Label20)
        Me.GroupBox24.Controls.Add(Me.numLatch5)
        Me.GroupBox24.Controls.Add(Me.Label21)
        Me.GroupBox24.Controls.Add(Me.numLatch4)
        Me.GroupBox24.Controls.Add(Me.Label17)
        Me.GroupBox24.Controls.Add(Me.numLatch3)
        Me.GroupBox24.Controls.Add(Me.Label16)
        Me.GroupBox24.Controls.Add(Me.numLatch2)
        Me.GroupBox24.Controls.Add(Me.Label15)
        Me.GroupBox24.Controls.Add(Me.numLatch1)
        Me.GroupBox24.Controls.Add(Me.Label13)
        Me.GroupBox24.Controls.Add(Me.numLatch0)
        Me.GroupBox24.Controls.Add(Me.btnDirectLatchAccess)
        Me.GroupBox24.Controls.Add(Me.Label14)
        Me.GroupBox24.Location = New System.Drawing.Point(5, 116)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(519, 177)
        Me.GroupBox24.TabIndex = 59
        Me.GroupBox24.TabStop = False
        Me.GroupBox24.Text = "Direkt Latch Access BX40:"
        '
        'numLatch8
        '
        Me.numLatch8.Hexadecimal = True
        Me.numLatch8.Location = New System.Drawing.Point(254, 97)
        Me.numLatch8.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numLatch8.Name = "numLatch8"
        Me.numLatch8.Size = New System.Drawing.Size(106, 20)
        Me.numLatch8.TabIndex = 22
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(189, 99)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(32, 13)
        Me.Label18.TabIndex = 21
        Me.Label18.Text = "ICL7:"
        '
        'numLatch7
        '
        Me.numLatch7.Hexadecimal = True
        Me.numLatch7.Location = New System.Drawing.Point(254, 71)
        Me.numLatch7.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numLatch7.Name = "numLatch7"
        Me.numLatch7.Size = New System.Drawing.Size(106, 20)
        Me.numLatch7.TabIndex = 20
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(189, 73)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(32, 13)
        Me.Label19.TabIndex = 19
        Me.Label19.Text = "ICL6:"
        '
        'numLatch6
        '
        Me.numLatch6.Hexadecimal = True
        Me.numLatch6.Location = New System.Drawing.Point(254, 45)
        Me.numLatch6.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numLatch6.Name = "numLatch6"
        Me.numLatch6.Size = New System.Drawing.Size(106, 20)
        Me.numLatch6.TabIndex = 18
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(189, 47)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(32, 13)
        Me.Label20.TabIndex = 17
        Me.Label20.Text = "ICL5:"
        '
        'numLatch5
        '
        Me.numLatch5.Hexadecimal = True
        Me.numLatch5.Location = New System.Drawing.Point(254, 19)
        Me.numLatch5.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numLatch5.Name = "numLatch5"
        Me.numLatch5.Size = New System.Drawing.Size(106, 20)
        Me.numLatch5.TabIndex = 16
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(189, 21)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(32, 13)
        Me.Label21.TabIndex = 15
        Me.Label21.Text = "ICL4:"
        '
        'numLatch4
        '
        Me.numLatch4.Hexadecimal = True
        Me.numLatch4.Location = New System.Drawing.Point(71, 123)
        Me.numLatch4.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numLatch4.Name = "numLatch4"
        Me.numLatch4.Size = New System.Drawing.Size(106, 20)
        Me.numLatch4.TabIndex = 14
        Me.numLatch4.Value = New Decimal(New Integer() {124, 0, 0, 0})
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 125)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(32, 13)
        Me.Label17.TabIndex = 13
        Me.Label17.Text = "ICL3:"
        '
        'numLatch3
        '
        Me.numLatch3.Hexadecimal = True
        Me.numLatch3.Location = New System.Drawing.Point(71, 97)
        Me.numLatch3.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numLatch3.Name = "numLatch3"
        Me.numLatch3.Size = New System.Drawing.Size(106, 20)
        Me.numLatch3.TabIndex = 12
        Me.numLatch3.Value = New Decimal(New Integer() {255, 0, 0, 0})
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 99)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(32, 13)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "ICL2:"
        '
        'numLatch2
        '
        Me.numLatch2.Hexadecimal = True
        Me.numLatch2.Location = New System.Drawing.Point(71, 71)
        Me.numLatch2.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numLatch2.Name = "numLatch2"
        Me.numLatch2.Size = New System.Drawing.Size(106, 20)
        Me.numLatch2.TabIndex = 10
        Me.numLatch2.Value = New Decimal(New Integer() {124, 0, 0, 0})
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 73)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(32, 13)
        Me.Label15.TabIndex = 9
        Me.Label15.Text = "ICL1:"
        '
        'numLatch1
        '
        Me.numLatch1.Hexadecimal = True
        Me.numLatch1.Location = New System.Drawing.Point(71, 45)
        Me.numLatch1.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numLatch1.Name = "numLatch1"
        Me.numLatch1.Size = New System.Drawing.Size(106, 20)
        Me.numLatch1.TabIndex = 8
        Me.numLatch1.Value = New Decimal(New Integer() {39, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 47)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 13)
        Me.Label13.TabIndex = 7
        Me.Label13.Text = "ICLD1:"
        '
        'numLatch0
        '
        Me.numLatch0.Hexadecimal = True
        Me.numLatch0.Location = New System.Drawing.Point(71, 19)
        Me.numLatch0.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numLatch0.Name = "numLatch0"
        Me.numLatch0.Size = New System.Drawing.Size(106, 20)
        Me.numLatch0.TabIndex = 6
        Me.numLatch0.Value = New Decimal(New Integer() {254, 0, 0, 0})
        '
        'btnDirectLatchAccess
        '
        Me.btnDirectLatchAccess.Location = New System.Drawing.Point(71, 148)
        Me.btnDirectLatchAccess.Name = "btnDirectLatchAccess"
        Me.btnDirectLatchAccess.Size = New System.Drawing.Size(106, 23)
        Me.btnDirectLatchAccess.TabIndex = 5
        Me.btnDirectLatchAccess.Text = "Send"
        Me.btnDirectLatchAccess.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 21)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 13)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "ICLD0:"
        '
        'C_DigitalHigh
        '
        Me.C_DigitalHigh.AutoSize = True
        Me.C_DigitalHigh.Location = New System.Drawing.Point(14, 342)
        Me.C_DigitalHigh.Name = "C_DigitalHigh"
        Me.C_DigitalHigh.Size = New System.Drawing.Size(108, 17)
        Me.C_DigitalHigh.TabIndex = 58
        Me.C_DigitalHigh.Text = "Digitalpins = High"
        Me.C_DigitalHigh.UseVisualStyleBackColor = True
        '
        'GroupBox23
        '
        Me.GroupBox23.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox23.Controls.Add(Me.B_AccessSend)
        Me.GroupBox23.Controls.Add(Me.Label5)
        Me.GroupBox23.Controls.Add(Me.T_AccessData)
        Me.GroupBox23.Controls.Add(Me.C_AccessAddress)
        Me.GroupBox23.Controls.Add(Me.Label6)
        Me.GroupBox23.Location = New System.Drawing.Point(5, 3)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(519, 107)
        Me.GroupBox23.TabIndex = 5
        Me.GroupBox23.TabStop = False
        Me.GroupBox23.Text = "Direkt RAM/SFR Access:"
        '
        'B_AccessSend
        '
        Me.B_AccessSend.Location = New System.Drawing.Point(71, 72)
        Me.B_AccessSend.Name = "B_AccessSend"
        Me.B_AccessSend.Size = New System.Drawing.Size(106, 23)
        Me.B_AccessSend.TabIndex = 5
        Me.B_AccessSend.Text = "Send"
        Me.B_AccessSend.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Address"
        '
        'T_AccessData
        '
        Me.T_AccessData.Location = New System.Drawing.Point(71, 46)
        Me.T_AccessData.Name = "T_AccessData"
        Me.T_AccessData.Size = New System.Drawing.Size(106, 20)
        Me.T_AccessData.TabIndex = 4
        '
        'C_AccessAddress
        '
        Me.C_AccessAddress.FormattingEnabled = True
        Me.C_AccessAddress.Items.AddRange(New Object() {"80h (Port 0)", "90h (Port 1)", "A0h (Port 2)", "B0h (Port 3)", "C0h (Port 4)"})
        Me.C_AccessAddress.Location = New System.Drawing.Point(71, 19)
        Me.C_AccessAddress.Name = "C_AccessAddress"
        Me.C_AccessAddress.Size = New System.Drawing.Size(106, 21)
        Me.C_AccessAddress.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 49)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Data (hex):"
        '
        'C_LiveMode
        '
        Me.C_LiveMode.AutoSize = True
        Me.C_LiveMode.Location = New System.Drawing.Point(14, 319)
        Me.C_LiveMode.Name = "C_LiveMode"
        Me.C_LiveMode.Size = New System.Drawing.Size(138, 17)
        Me.C_LiveMode.TabIndex = 57
        Me.C_LiveMode.Text = "Änderungen übertragen"
        Me.C_LiveMode.UseVisualStyleBackColor = True
        '
        'T_BX40
        '
        Me.T_BX40.Controls.Add(Me.GroupBox26)
        Me.T_BX40.Controls.Add(Me.GroupBox25)
        Me.T_BX40.Controls.Add(Me.L_MessInfoBx40)
        Me.T_BX40.Controls.Add(Me.GroupBox22)
        Me.T_BX40.Controls.Add(Me.GroupBox21)
        Me.T_BX40.Controls.Add(Me.GroupBox20)
        Me.T_BX40.Controls.Add(Me.GroupBox19)
        Me.T_BX40.Controls.Add(Me.GroupBox10)
        Me.T_BX40.Controls.Add(Me.GroupBox12)
        Me.T_BX40.Controls.Add(Me.GroupBox18)
        Me.T_BX40.Controls.Add(Me.GroupBox17)
        Me.T_BX40.Controls.Add(Me.Label2)
        Me.T_BX40.Controls.Add(Me.Label4)
        Me.T_BX40.Controls.Add(Me.C_BX40VCC)
        Me.T_BX40.Controls.Add(Me.C_BX40VPP)
        Me.T_BX40.Controls.Add(Me.GroupBox9)
        Me.T_BX40.Controls.Add(Me.L_BX40)
        Me.T_BX40.Controls.Add(Me.GroupBox11)
        Me.T_BX40.Controls.Add(Me.GroupBox13)
        Me.T_BX40.Controls.Add(Me.GroupBox14)
        Me.T_BX40.Controls.Add(Me.GroupBox15)
        Me.T_BX40.Controls.Add(Me.GroupBox16)
        Me.T_BX40.Location = New System.Drawing.Point(4, 22)
        Me.T_BX40.Name = "T_BX40"
        Me.T_BX40.Padding = New System.Windows.Forms.Padding(3)
        Me.T_BX40.Size = New System.Drawing.Size(532, 591)
        Me.T_BX40.TabIndex = 1
        Me.T_BX40.Text = "BX40"
        Me.T_BX40.UseVisualStyleBackColor = True
        '
        'GroupBox26
        '
        Me.GroupBox26.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox26.Controls.Add(Me.R_BX40_Pin26VPP)
        Me.GroupBox26.Controls.Add(Me.R_BX40_Pin26Dig)
        Me.GroupBox26.Location = New System.Drawing.Point(427, 201)
        Me.GroupBox26.Name = "GroupBox26"
        Me.GroupBox26.Size = New System.Drawing.Size(98, 59)
        Me.GroupBox26.TabIndex = 80
        Me.GroupBox26.TabStop = False
        Me.GroupBox26.Text = "Pin 26/40 (V2)"
        '
        'R_BX40_Pin26VPP
        '
        Me.R_BX40_Pin26VPP.AutoSize = True
        Me.R_BX40_Pin26VPP.Location = New System.Drawing.Point(6, 36)
        Me.R_BX40_Pin26VPP.Name = "R_BX40_Pin26VPP"
        Me.R_BX40_Pin26VPP.Size = New System.Drawing.Size(46, 17)
        Me.R_BX40_Pin26VPP.TabIndex = 9
        Me.R_BX40_Pin26VPP.Text = "VPP"
        Me.R_BX40_Pin26VPP.UseVisualStyleBackColor = True
        '
        'R_BX40_Pin26Dig
        '
        Me.R_BX40_Pin26Dig.AutoSize = True
        Me.R_BX40_Pin26Dig.Checked = True
        Me.R_BX40_Pin26Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX40_Pin26Dig.Name = "R_BX40_Pin26Dig"
        Me.R_BX40_Pin26Dig.Size = New System.Drawing.Size(54, 17)
        Me.R_BX40_Pin26Dig.TabIndex = 8
        Me.R_BX40_Pin26Dig.TabStop = True
        Me.R_BX40_Pin26Dig.Text = "Digital"
        Me.R_BX40_Pin26Dig.UseVisualStyleBackColor = True
        '
        'GroupBox25
        '
        Me.GroupBox25.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox25.Controls.Add(Me.R_BX40_Pin29VCC)
        Me.GroupBox25.Controls.Add(Me.R_BX40_Pin29VPP)
        Me.GroupBox25.Controls.Add(Me.R_BX40_Pin29Dig)
        Me.GroupBox25.Location = New System.Drawing.Point(427, 266)
        Me.GroupBox25.Name = "GroupBox25"
        Me.GroupBox25.Size = New System.Drawing.Size(98, 59)
        Me.GroupBox25.TabIndex = 79
        Me.GroupBox25.TabStop = False
        Me.GroupBox25.Text = "Pin 29/40 (V2)"
        '
        'R_BX40_Pin29VCC
        '
        Me.R_BX40_Pin29VCC.AutoSize = True
        Me.R_BX40_Pin29VCC.Location = New System.Drawing.Point(6, 41)
        Me.R_BX40_Pin29VCC.Name = "R_BX40_Pin29VCC"
        Me.R_BX40_Pin29VCC.Size = New System.Drawing.Size(46, 17)
        Me.R_BX40_Pin29VCC.TabIndex = 9
        Me.R_BX40_Pin29VCC.Text = "VCC"
        Me.R_BX40_Pin29VCC.UseVisualStyleBackColor = True
        '
        'R_BX40_Pin29VPP
        '
        Me.R_BX40_Pin29VPP.AutoSize = True
        Me.R_BX40_Pin29VPP.Location = New System.Drawing.Point(6, 26)
        Me.R_BX40_Pin29VPP.Name = "R_BX40_Pin29VPP"
        Me.R_BX40_Pin29VPP.Size = New System.Drawing.Size(46, 17)
        Me.R_BX40_Pin29VPP.TabIndex = 9
        Me.R_BX40_Pin29VPP.Text = "VPP"
        Me.R_BX40_Pin29VPP.UseVisualStyleBackColor = True
        '
        'R_BX40_Pin29Dig
        '
        Me.R_BX40_Pin29Dig.AutoSize = True
        Me.R_BX40_Pin29Dig.Checked = True
        Me.R_BX40_Pin29Dig.Location = New System.Drawing.Point(6, 11)
        Me.R_BX40_Pin29Dig.Name = "R_BX40_Pin29Dig"
        Me.R_BX40_Pin29Dig.Size = New System.Drawing.Size(54, 17)
        Me.R_BX40_Pin29Dig.TabIndex = 8
        Me.R_BX40_Pin29Dig.TabStop = True
        Me.R_BX40_Pin29Dig.Text = "Digital"
        Me.R_BX40_Pin29Dig.UseVisualStyleBackColor = True
        '
        'L_MessInfoBx40
        '
        Me.L_MessInfoBx40.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.L_MessInfoBx40.AutoSize = True
        Me.L_MessInfoBx40.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_MessInfoBx40.Location = New System.Drawing.Point(6, 510)
        Me.L_MessInfoBx40.Name = "L_MessInfoBx40"
        Me.L_MessInfoBx40.Size = New System.Drawing.Size(85, 24)
        Me.L_MessInfoBx40.TabIndex = 78
        Me.L_MessInfoBx40.Text = "Messinfo"
        '
        'GroupBox22
        '
        Me.GroupBox22.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox22.Controls.Add(Me.R_BX40_Pin40VCC)
        Me.GroupBox22.Controls.Add(Me.R_BX40_Pin40Dig)
        Me.GroupBox22.Location = New System.Drawing.Point(426, 461)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(98, 59)
        Me.GroupBox22.TabIndex = 76
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "Pin 40/40"
        '
        'R_BX40_Pin40VCC
        '
        Me.R_BX40_Pin40VCC.AutoSize = True
        Me.R_BX40_Pin40VCC.Location = New System.Drawing.Point(6, 36)
        Me.R_BX40_Pin40VCC.Name = "R_BX40_Pin40VCC"
        Me.R_BX40_Pin40VCC.Size = New System.Drawing.Size(46, 17)
        Me.R_BX40_Pin40VCC.TabIndex = 9
        Me.R_BX40_Pin40VCC.Text = "VCC"
        Me.R_BX40_Pin40VCC.UseVisualStyleBackColor = True
        '
        'R_BX40_Pin40Dig
        '
        Me.R_BX40_Pin40Dig.AutoSize = True
        Me.R_BX40_Pin40Dig.Checked = True
        Me.R_BX40_Pin40Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX40_Pin40Dig.Name = "R_BX40_Pin40Dig"
        Me.R_BX40_Pin40Dig.Size = New System.Drawing.Size(81, 17)
        Me.R_BX40_Pin40Dig.TabIndex = 8
        Me.R_BX40_Pin40Dig.TabStop = True
        Me.R_BX40_Pin40Dig.Text = "Digital GND"
        Me.R_BX40_Pin40Dig.UseVisualStyleBackColor = True
        '
        'GroupBox21
        '
        Me.GroupBox21.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox21.Controls.Add(Me.R_BX40_Pin36VCC)
        Me.GroupBox21.Controls.Add(Me.R_BX40_Pin36Dig)
        Me.GroupBox21.Location = New System.Drawing.Point(323, 461)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(98, 59)
        Me.GroupBox21.TabIndex = 75
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Text = "Pin 36/40"
        '
        'R_BX40_Pin36VCC
        '
        Me.R_BX40_Pin36VCC.AutoSize = True
        Me.R_BX40_Pin36VCC.Location = New System.Drawing.Point(6, 36)
        Me.R_BX40_Pin36VCC.Name = "R_BX40_Pin36VCC"
        Me.R_BX40_Pin36VCC.Size = New System.Drawing.Size(46, 17)
        Me.R_BX40_Pin36VCC.TabIndex = 9
        Me.R_BX40_Pin36VCC.Text = "VCC"
        Me.R_BX40_Pin36VCC.UseVisualStyleBackColor = True
        '
        'R_BX40_Pin36Dig
        '
        Me.R_BX40_Pin36Dig.AutoSize = True
        Me.R_BX40_Pin36Dig.Checked = True
        Me.R_BX40_Pin36Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX40_Pin36Dig.Name = "R_BX40_Pin36Dig"
        Me.R_BX40_Pin36Dig.Size = New System.Drawing.Size(81, 17)
        Me.R_BX40_Pin36Dig.TabIndex = 8
        Me.R_BX40_Pin36Dig.TabStop = True
        Me.R_BX40_Pin36Dig.Text = "Digital GND"
        Me.R_BX40_Pin36Dig.UseVisualStyleBackColor = True
        '
        'GroupBox20
        '
        Me.GroupBox20.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox20.Controls.Add(Me.R_BX40_Pin20GND)
        Me.GroupBox20.Controls.Add(Me.R_BX40_Pin20Dig)
        Me.GroupBox20.Location = New System.Drawing.Point(323, 136)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(98, 59)
        Me.GroupBox20.TabIndex = 74
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Text = "Pin 20/40"
        '
        'R_BX40_Pin20GND
        '
        Me.R_BX40_Pin20GND.AutoSize = True
        Me.R_BX40_Pin20GND.Location = New System.Drawing.Point(6, 36)
        Me.R_BX40_Pin20GND.Name = "R_BX40_Pin20GND"
        Me.R_BX40_Pin20GND.Size = New System.Drawing.Size(49, 17)
        Me.R_BX40_Pin20GND.TabIndex = 9
        Me.R_BX40_Pin20GND.Text = "GND"
        Me.R_BX40_Pin20GND.UseVisualStyleBackColor = True
        '
        'R_BX40_Pin20Dig
        '
        Me.R_BX40_Pin20Dig.AutoSize = True
        Me.R_BX40_Pin20Dig.Checked = True
        Me.R_BX40_Pin20Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX40_Pin20Dig.Name = "R_BX40_Pin20Dig"
        Me.R_BX40_Pin20Dig.Size = New System.Drawing.Size(54, 17)
        Me.R_BX40_Pin20Dig.TabIndex = 8
        Me.R_BX40_Pin20Dig.TabStop = True
        Me.R_BX40_Pin20Dig.Text = "Digital"
        Me.R_BX40_Pin20Dig.UseVisualStyleBackColor = True
        '
        'GroupBox19
        '
        Me.GroupBox19.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox19.Controls.Add(Me.R_BX40_Pin21GND)
        Me.GroupBox19.Controls.Add(Me.R_BX40_Pin21Dig)
        Me.GroupBox19.Location = New System.Drawing.Point(427, 136)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(98, 59)
        Me.GroupBox19.TabIndex = 73
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Pin 21/40"
        '
        'R_BX40_Pin21GND
        '
        Me.R_BX40_Pin21GND.AutoSize = True
        Me.R_BX40_Pin21GND.Location = New System.Drawing.Point(6, 36)
        Me.R_BX40_Pin21GND.Name = "R_BX40_Pin21GND"
        Me.R_BX40_Pin21GND.Size = New System.Drawing.Size(49, 17)
        Me.R_BX40_Pin21GND.TabIndex = 9
        Me.R_BX40_Pin21GND.Text = "GND"
        Me.R_BX40_Pin21GND.UseVisualStyleBackColor = True
        '
        'R_BX40_Pin21Dig
        '
        Me.R_BX40_Pin21Dig.AutoSize = True
        Me.R_BX40_Pin21Dig.Checked = True
        Me.R_BX40_Pin21Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX40_Pin21Dig.Name = "R_BX40_Pin21Dig"
        Me.R_BX40_Pin21Dig.Size = New System.Drawing.Size(54, 17)
        Me.R_BX40_Pin21Dig.TabIndex = 8
        Me.R_BX40_Pin21Dig.TabStop = True
        Me.R_BX40_Pin21Dig.Text = "Digital"
        Me.R_BX40_Pin21Dig.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox10.Controls.Add(Me.R_BX40_Pin34VCC)
        Me.GroupBox10.Controls.Add(Me.R_BX40_Pin34Dig)
        Me.GroupBox10.Location = New System.Drawing.Point(426, 396)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(98, 59)
        Me.GroupBox10.TabIndex = 60
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Pin 34/40"
        '
        'R_BX40_Pin34VCC
        '
        Me.R_BX40_Pin34VCC.AutoSize = True
        Me.R_BX40_Pin34VCC.Location = New System.Drawing.Point(6, 36)
        Me.R_BX40_Pin34VCC.Name = "R_BX40_Pin34VCC"
        Me.R_BX40_Pin34VCC.Size = New System.Drawing.Size(46, 17)
        Me.R_BX40_Pin34VCC.TabIndex = 9
        Me.R_BX40_Pin34VCC.Text = "VCC"
        Me.R_BX40_Pin34VCC.UseVisualStyleBackColor = True
        '
        'R_BX40_Pin34Dig
        '
        Me.R_BX40_Pin34Dig.AutoSize = True
        Me.R_BX40_Pin34Dig.Checked = True
        Me.R_BX40_Pin34Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX40_Pin34Dig.Name = "R_BX40_Pin34Dig"
        Me.R_BX40_Pin34Dig.Size = New System.Drawing.Size(81, 17)
        Me.R_BX40_Pin34Dig.TabIndex = 8
        Me.R_BX40_Pin34Dig.TabStop = True
        Me.R_BX40_Pin34Dig.Text = "Digital GND"
        Me.R_BX40_Pin34Dig.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox12.Controls.Add(Me.R_BX40_Pin31VPP)
        Me.GroupBox12.Controls.Add(Me.R_BX40_Pin31Dig)
        Me.GroupBox12.Location = New System.Drawing.Point(428, 331)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(98, 59)
        Me.GroupBox12.TabIndex = 62
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Pin 31/40"
        '
        'R_BX40_Pin31VPP
        '
        Me.R_BX40_Pin31VPP.AutoSize = True
        Me.R_BX40_Pin31VPP.Location = New System.Drawing.Point(6, 36)
        Me.R_BX40_Pin31VPP.Name = "R_BX40_Pin31VPP"
        Me.R_BX40_Pin31VPP.Size = New System.Drawing.Size(46, 17)
        Me.R_BX40_Pin31VPP.TabIndex = 9
        Me.R_BX40_Pin31VPP.Text = "VPP"
        Me.R_BX40_Pin31VPP.UseVisualStyleBackColor = True
        '
        'R_BX40_Pin31Dig
        '
        Me.R_BX40_Pin31Dig.AutoSize = True
        Me.R_BX40_Pin31Dig.Checked = True
        Me.R_BX40_Pin31Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX40_Pin31Dig.Name = "R_BX40_Pin31Dig"
        Me.R_BX40_Pin31Dig.Size = New System.Drawing.Size(54, 17)
        Me.R_BX40_Pin31Dig.TabIndex = 8
        Me.R_BX40_Pin31Dig.TabStop = True
        Me.R_BX40_Pin31Dig.Text = "Digital"
        Me.R_BX40_Pin31Dig.UseVisualStyleBackColor = True
        '
        'GroupBox18
        '
        Me.GroupBox18.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox18.Controls.Add(Me.R_BX40_Pin1130GND)
        Me.GroupBox18.Controls.Add(Me.R_BX40_Pin1130Dig)
        Me.GroupBox18.Location = New System.Drawing.Point(427, 71)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(98, 59)
        Me.GroupBox18.TabIndex = 72
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "Pin 11+30/40"
        '
        'R_BX40_Pin1130GND
        '
        Me.R_BX40_Pin1130GND.AutoSize = True
        Me.R_BX40_Pin1130GND.Location = New System.Drawing.Point(6, 36)
        Me.R_BX40_Pin1130GND.Name = "R_BX40_Pin1130GND"
        Me.R_BX40_Pin1130GND.Size = New System.Drawing.Size(49, 17)
        Me.R_BX40_Pin1130GND.TabIndex = 9
        Me.R_BX40_Pin1130GND.Text = "GND"
        Me.R_BX40_Pin1130GND.UseVisualStyleBackColor = True
        '
        'R_BX40_Pin1130Dig
        '
        Me.R_BX40_Pin1130Dig.AutoSize = True
        Me.R_BX40_Pin1130Dig.Checked = True
        Me.R_BX40_Pin1130Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX40_Pin1130Dig.Name = "R_BX40_Pin1130Dig"
        Me.R_BX40_Pin1130Dig.Size = New System.Drawing.Size(54, 17)
        Me.R_BX40_Pin1130Dig.TabIndex = 8
        Me.R_BX40_Pin1130Dig.TabStop = True
        Me.R_BX40_Pin1130Dig.Text = "Digital"
        Me.R_BX40_Pin1130Dig.UseVisualStyleBackColor = True
        '
        'GroupBox17
        '
        Me.GroupBox17.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox17.Controls.Add(Me.R_BX40_Pin7VPP)
        Me.GroupBox17.Controls.Add(Me.R_BX40_Pin7Dig)
        Me.GroupBox17.Location = New System.Drawing.Point(323, 71)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(98, 59)
        Me.GroupBox17.TabIndex = 71
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Pin 7/40"
        '
        'R_BX40_Pin7VPP
        '
        Me.R_BX40_Pin7VPP.AutoSize = True
        Me.R_BX40_Pin7VPP.Location = New System.Drawing.Point(6, 36)
        Me.R_BX40_Pin7VPP.Name = "R_BX40_Pin7VPP"
        Me.R_BX40_Pin7VPP.Size = New System.Drawing.Size(46, 17)
        Me.R_BX40_Pin7VPP.TabIndex = 9
        Me.R_BX40_Pin7VPP.Text = "VPP"
        Me.R_BX40_Pin7VPP.UseVisualStyleBackColor = True
        '
        'R_BX40_Pin7Dig
        '
        Me.R_BX40_Pin7Dig.AutoSize = True
        Me.R_BX40_Pin7Dig.Checked = True
        Me.R_BX40_Pin7Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX40_Pin7Dig.Name = "R_BX40_Pin7Dig"
        Me.R_BX40_Pin7Dig.Size = New System.Drawing.Size(54, 17)
        Me.R_BX40_Pin7Dig.TabIndex = 8
        Me.R_BX40_Pin7Dig.TabStop = True
        Me.R_BX40_Pin7Dig.Text = "Digital"
        Me.R_BX40_Pin7Dig.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 567)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(28, 13)
        Me.Label2.TabIndex = 70
        Me.Label2.Text = "VCC"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 540)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(28, 13)
        Me.Label4.TabIndex = 69
        Me.Label4.Text = "VPP"
        '
        'C_BX40VCC
        '
        Me.C_BX40VCC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.C_BX40VCC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.C_BX40VCC.FormattingEnabled = True
        Me.C_BX40VCC.Items.AddRange(New Object() {"6.51", "5.56", "5.06", "4.97", "4.88", "4.53", "4.47", "4.40", "4.18", "4.12", "4.07", "3.86", "3.81", "3.77", "3.59", "3.38"})
        Me.C_BX40VCC.Location = New System.Drawing.Point(41, 564)
        Me.C_BX40VCC.Name = "C_BX40VCC"
        Me.C_BX40VCC.Size = New System.Drawing.Size(165, 21)
        Me.C_BX40VCC.TabIndex = 68
        '
        'C_BX40VPP
        '
        Me.C_BX40VPP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.C_BX40VPP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.C_BX40VPP.FormattingEnabled = True
        Me.C_BX40VPP.Items.AddRange(New Object() {"6.67", "7.72", "9.21", "10.25", "11.61", "12.65", "14.15", "15.19", "16.49", "17.52", "19.05", "20.06", "21.42", "22.46", "23.96", "25.00"})
        Me.C_BX40VPP.Location = New System.Drawing.Point(41, 537)
        Me.C_BX40VPP.Name = "C_BX40VPP"
        Me.C_BX40VPP.Size = New System.Drawing.Size(165, 21)
        Me.C_BX40VPP.TabIndex = 67
        '
        'GroupBox9
        '
        Me.GroupBox9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox9.Controls.Add(Me.R_BX40_Pin28VPP)
        Me.GroupBox9.Controls.Add(Me.R_BX40_Pin28Dig)
        Me.GroupBox9.Location = New System.Drawing.Point(323, 266)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(98, 59)
        Me.GroupBox9.TabIndex = 58
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Pin 28/40 (OE)"
        '
        'R_BX40_Pin28VPP
        '
        Me.R_BX40_Pin28VPP.AutoSize = True
        Me.R_BX40_Pin28VPP.Location = New System.Drawing.Point(6, 36)
        Me.R_BX40_Pin28VPP.Name = "R_BX40_Pin28VPP"
        Me.R_BX40_Pin28VPP.Size = New System.Drawing.Size(46, 17)
        Me.R_BX40_Pin28VPP.TabIndex = 9
        Me.R_BX40_Pin28VPP.Text = "VPP"
        Me.R_BX40_Pin28VPP.UseVisualStyleBackColor = True
        '
        'R_BX40_Pin28Dig
        '
        Me.R_BX40_Pin28Dig.AutoSize = True
        Me.R_BX40_Pin28Dig.Checked = True
        Me.R_BX40_Pin28Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX40_Pin28Dig.Name = "R_BX40_Pin28Dig"
        Me.R_BX40_Pin28Dig.Size = New System.Drawing.Size(54, 17)
        Me.R_BX40_Pin28Dig.TabIndex = 8
        Me.R_BX40_Pin28Dig.TabStop = True
        Me.R_BX40_Pin28Dig.Text = "Digital"
        Me.R_BX40_Pin28Dig.UseVisualStyleBackColor = True
        '
        'L_BX40
        '
        Me.L_BX40.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_BX40.FormattingEnabled = True
        Me.L_BX40.Location = New System.Drawing.Point(6, 6)
        Me.L_BX40.Name = "L_BX40"
        Me.L_BX40.Size = New System.Drawing.Size(311, 498)
        Me.L_BX40.TabIndex = 66
        '
        'GroupBox11
        '
        Me.GroupBox11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox11.Controls.Add(Me.R_BX40_Pin24VCC)
        Me.GroupBox11.Controls.Add(Me.R_BX40_Pin24Dig)
        Me.GroupBox11.Location = New System.Drawing.Point(323, 201)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(98, 59)
        Me.GroupBox11.TabIndex = 63
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Pin 24/40"
        '
        'R_BX40_Pin24VCC
        '
        Me.R_BX40_Pin24VCC.AutoSize = True
        Me.R_BX40_Pin24VCC.Location = New System.Drawing.Point(6, 36)
        Me.R_BX40_Pin24VCC.Name = "R_BX40_Pin24VCC"
        Me.R_BX40_Pin24VCC.Size = New System.Drawing.Size(46, 17)
        Me.R_BX40_Pin24VCC.TabIndex = 9
        Me.R_BX40_Pin24VCC.Text = "VCC"
        Me.R_BX40_Pin24VCC.UseVisualStyleBackColor = True
        '
        'R_BX40_Pin24Dig
        '
        Me.R_BX40_Pin24Dig.AutoSize = True
        Me.R_BX40_Pin24Dig.Checked = True
        Me.R_BX40_Pin24Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX40_Pin24Dig.Name = "R_BX40_Pin24Dig"
        Me.R_BX40_Pin24Dig.Size = New System.Drawing.Size(81, 17)
        Me.R_BX40_Pin24Dig.TabIndex = 8
        Me.R_BX40_Pin24Dig.TabStop = True
        Me.R_BX40_Pin24Dig.Text = "Digital GND"
        Me.R_BX40_Pin24Dig.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        Me.GroupBox13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox13.Controls.Add(Me.R_BX40_Pin32VCC)
        Me.GroupBox13.Controls.Add(Me.R_BX40_Pin32Dig)
        Me.GroupBox13.Location = New System.Drawing.Point(323, 396)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(98, 59)
        Me.GroupBox13.TabIndex = 61
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Pin 32/40"
        '
        'R_BX40_Pin32VCC
        '
        Me.R_BX40_Pin32VCC.AutoSize = True
        Me.R_BX40_Pin32VCC.Location = New System.Drawing.Point(6, 36)
        Me.R_BX40_Pin32VCC.Name = "R_BX40_Pin32VCC"
        Me.R_BX40_Pin32VCC.Size = New System.Drawing.Size(46, 17)
        Me.R_BX40_Pin32VCC.TabIndex = 9
        Me.R_BX40_Pin32VCC.Text = "VCC"
        Me.R_BX40_Pin32VCC.UseVisualStyleBackColor = True
        '
        'R_BX40_Pin32Dig
        '
        Me.R_BX40_Pin32Dig.AutoSize = True
        Me.R_BX40_Pin32Dig.Checked = True
        Me.R_BX40_Pin32Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX40_Pin32Dig.Name = "R_BX40_Pin32Dig"
        Me.R_BX40_Pin32Dig.Size = New System.Drawing.Size(81, 17)
        Me.R_BX40_Pin32Dig.TabIndex = 8
        Me.R_BX40_Pin32Dig.TabStop = True
        Me.R_BX40_Pin32Dig.Text = "Digital GND"
        Me.R_BX40_Pin32Dig.UseVisualStyleBackColor = True
        '
        'GroupBox14
        '
        Me.GroupBox14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox14.Controls.Add(Me.R_BX40_Pin30VPP)
        Me.GroupBox14.Controls.Add(Me.R_BX40_Pin30Dig)
        Me.GroupBox14.Location = New System.Drawing.Point(323, 331)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(98, 59)
        Me.GroupBox14.TabIndex = 59
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Pin 30/40 (A9)"
        '
        'R_BX40_Pin30VPP
        '
        Me.R_BX40_Pin30VPP.AutoSize = True
        Me.R_BX40_Pin30VPP.Location = New System.Drawing.Point(6, 36)
        Me.R_BX40_Pin30VPP.Name = "R_BX40_Pin30VPP"
        Me.R_BX40_Pin30VPP.Size = New System.Drawing.Size(46, 17)
        Me.R_BX40_Pin30VPP.TabIndex = 9
        Me.R_BX40_Pin30VPP.Text = "VPP"
        Me.R_BX40_Pin30VPP.UseVisualStyleBackColor = True
        '
        'R_BX40_Pin30Dig
        '
        Me.R_BX40_Pin30Dig.AutoSize = True
        Me.R_BX40_Pin30Dig.Checked = True
        Me.R_BX40_Pin30Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX40_Pin30Dig.Name = "R_BX40_Pin30Dig"
        Me.R_BX40_Pin30Dig.Size = New System.Drawing.Size(54, 17)
        Me.R_BX40_Pin30Dig.TabIndex = 8
        Me.R_BX40_Pin30Dig.TabStop = True
        Me.R_BX40_Pin30Dig.Text = "Digital"
        Me.R_BX40_Pin30Dig.UseVisualStyleBackColor = True
        '
        'GroupBox15
        '
        Me.GroupBox15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox15.Controls.Add(Me.R_BX40_Pin5VPP)
        Me.GroupBox15.Controls.Add(Me.R_BX40_Pin5Dig)
        Me.GroupBox15.Location = New System.Drawing.Point(427, 6)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(98, 59)
        Me.GroupBox15.TabIndex = 57
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Pin 5/40"
        '
        'R_BX40_Pin5VPP
        '
        Me.R_BX40_Pin5VPP.AutoSize = True
        Me.R_BX40_Pin5VPP.Location = New System.Drawing.Point(6, 36)
        Me.R_BX40_Pin5VPP.Name = "R_BX40_Pin5VPP"
        Me.R_BX40_Pin5VPP.Size = New System.Drawing.Size(46, 17)
        Me.R_BX40_Pin5VPP.TabIndex = 9
        Me.R_BX40_Pin5VPP.Text = "VPP"
        Me.R_BX40_Pin5VPP.UseVisualStyleBackColor = True
        '
        'R_BX40_Pin5Dig
        '
        Me.R_BX40_Pin5Dig.AutoSize = True
        Me.R_BX40_Pin5Dig.Checked = True
        Me.R_BX40_Pin5Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX40_Pin5Dig.Name = "R_BX40_Pin5Dig"
        Me.R_BX40_Pin5Dig.Size = New System.Drawing.Size(54, 17)
        Me.R_BX40_Pin5Dig.TabIndex = 8
        Me.R_BX40_Pin5Dig.TabStop = True
        Me.R_BX40_Pin5Dig.Text = "Digital"
        Me.R_BX40_Pin5Dig.UseVisualStyleBackColor = True
        '
        'GroupBox16
        '
        Me.GroupBox16.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox16.Controls.Add(Me.R_BX40_Pin1VPP)
        Me.GroupBox16.Controls.Add(Me.R_BX40_Pin1Dig)
        Me.GroupBox16.Location = New System.Drawing.Point(323, 6)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(98, 59)
        Me.GroupBox16.TabIndex = 56
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Pin 1/40"
        '
        'R_BX40_Pin1VPP
        '
        Me.R_BX40_Pin1VPP.AutoSize = True
        Me.R_BX40_Pin1VPP.Location = New System.Drawing.Point(6, 36)
        Me.R_BX40_Pin1VPP.Name = "R_BX40_Pin1VPP"
        Me.R_BX40_Pin1VPP.Size = New System.Drawing.Size(46, 17)
        Me.R_BX40_Pin1VPP.TabIndex = 9
        Me.R_BX40_Pin1VPP.Text = "VPP"
        Me.R_BX40_Pin1VPP.UseVisualStyleBackColor = True
        '
        'R_BX40_Pin1Dig
        '
        Me.R_BX40_Pin1Dig.AutoSize = True
        Me.R_BX40_Pin1Dig.Checked = True
        Me.R_BX40_Pin1Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX40_Pin1Dig.Name = "R_BX40_Pin1Dig"
        Me.R_BX40_Pin1Dig.Size = New System.Drawing.Size(54, 17)
        Me.R_BX40_Pin1Dig.TabIndex = 8
        Me.R_BX40_Pin1Dig.TabStop = True
        Me.R_BX40_Pin1Dig.Text = "Digital"
        Me.R_BX40_Pin1Dig.UseVisualStyleBackColor = True
        '
        'T_BX32P
        '
        Me.T_BX32P.Controls.Add(Me.L_MessInfoBx32)
        Me.T_BX32P.Controls.Add(Me.Label3)
        Me.T_BX32P.Controls.Add(Me.Label1)
        Me.T_BX32P.Controls.Add(Me.C_BX32VCC)
        Me.T_BX32P.Controls.Add(Me.C_BX32VPP)
        Me.T_BX32P.Controls.Add(Me.GroupBox3)
        Me.T_BX32P.Controls.Add(Me.L_BX32)
        Me.T_BX32P.Controls.Add(Me.GroupBox5)
        Me.T_BX32P.Controls.Add(Me.GroupBox8)
        Me.T_BX32P.Controls.Add(Me.GroupBox7)
        Me.T_BX32P.Controls.Add(Me.GroupBox6)
        Me.T_BX32P.Controls.Add(Me.GroupBox4)
        Me.T_BX32P.Controls.Add(Me.GroupBox2)
        Me.T_BX32P.Controls.Add(Me.GroupBox1)
        Me.T_BX32P.Location = New System.Drawing.Point(4, 22)
        Me.T_BX32P.Name = "T_BX32P"
        Me.T_BX32P.Padding = New System.Windows.Forms.Padding(3)
        Me.T_BX32P.Size = New System.Drawing.Size(532, 591)
        Me.T_BX32P.TabIndex = 0
        Me.T_BX32P.Text = "BX32 & BX32P"
        Me.T_BX32P.UseVisualStyleBackColor = True
        '
        'L_MessInfoBx32
        '
        Me.L_MessInfoBx32.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.L_MessInfoBx32.AutoSize = True
        Me.L_MessInfoBx32.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_MessInfoBx32.Location = New System.Drawing.Point(6, 507)
        Me.L_MessInfoBx32.Name = "L_MessInfoBx32"
        Me.L_MessInfoBx32.Size = New System.Drawing.Size(85, 24)
        Me.L_MessInfoBx32.TabIndex = 79
        Me.L_MessInfoBx32.Text = "Messinfo"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(326, 336)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(28, 13)
        Me.Label3.TabIndex = 55
        Me.Label3.Text = "VCC"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(326, 309)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 13)
        Me.Label1.TabIndex = 54
        Me.Label1.Text = "VPP"
        '
        'C_BX32VCC
        '
        Me.C_BX32VCC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C_BX32VCC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.C_BX32VCC.FormattingEnabled = True
        Me.C_BX32VCC.Items.AddRange(New Object() {"3.3 (3.30-3.40)", "3.5 (3.60-3.80)", "5.0 (5.00-5.10)", "6.5 (6.40-6.60)"})
        Me.C_BX32VCC.Location = New System.Drawing.Point(360, 333)
        Me.C_BX32VCC.Name = "C_BX32VCC"
        Me.C_BX32VCC.Size = New System.Drawing.Size(165, 21)
        Me.C_BX32VCC.TabIndex = 53
        '
        'C_BX32VPP
        '
        Me.C_BX32VPP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C_BX32VPP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.C_BX32VPP.FormattingEnabled = True
        Me.C_BX32VPP.Items.AddRange(New Object() {"12.5 (12.60 - 12.75)", "15.0 (15.30 - 15.50)", "21.0 (21.30 - 21.50)", "24.0 (23.50 - 23.70)"})
        Me.C_BX32VPP.Location = New System.Drawing.Point(360, 306)
        Me.C_BX32VPP.Name = "C_BX32VPP"
        Me.C_BX32VPP.Size = New System.Drawing.Size(165, 21)
        Me.C_BX32VPP.TabIndex = 52
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.R_BX32_Pin24VPP)
        Me.GroupBox3.Controls.Add(Me.R_BX32_Pin24Dig)
        Me.GroupBox3.Location = New System.Drawing.Point(427, 81)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(98, 69)
        Me.GroupBox3.TabIndex = 43
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Pin 24/32 (OE)"
        '
        'R_BX32_Pin24VPP
        '
        Me.R_BX32_Pin24VPP.AutoSize = True
        Me.R_BX32_Pin24VPP.Location = New System.Drawing.Point(6, 42)
        Me.R_BX32_Pin24VPP.Name = "R_BX32_Pin24VPP"
        Me.R_BX32_Pin24VPP.Size = New System.Drawing.Size(46, 17)
        Me.R_BX32_Pin24VPP.TabIndex = 9
        Me.R_BX32_Pin24VPP.Text = "VPP"
        Me.R_BX32_Pin24VPP.UseVisualStyleBackColor = True
        '
        'R_BX32_Pin24Dig
        '
        Me.R_BX32_Pin24Dig.AutoSize = True
        Me.R_BX32_Pin24Dig.Checked = True
        Me.R_BX32_Pin24Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX32_Pin24Dig.Name = "R_BX32_Pin24Dig"
        Me.R_BX32_Pin24Dig.Size = New System.Drawing.Size(54, 17)
        Me.R_BX32_Pin24Dig.TabIndex = 8
        Me.R_BX32_Pin24Dig.TabStop = True
        Me.R_BX32_Pin24Dig.Text = "Digital"
        Me.R_BX32_Pin24Dig.UseVisualStyleBackColor = True
        '
        'L_BX32
        '
        Me.L_BX32.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_BX32.FormattingEnabled = True
        Me.L_BX32.Location = New System.Drawing.Point(6, 6)
        Me.L_BX32.Name = "L_BX32"
        Me.L_BX32.Size = New System.Drawing.Size(311, 498)
        Me.L_BX32.TabIndex = 51
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.R_BX32_Pin1220VCC)
        Me.GroupBox5.Controls.Add(Me.R_BX32_Pin1220Dig)
        Me.GroupBox5.Location = New System.Drawing.Point(323, 81)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(98, 69)
        Me.GroupBox5.TabIndex = 45
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Pin (12+20)/32"
        '
        'R_BX32_Pin1220VCC
        '
        Me.R_BX32_Pin1220VCC.AutoSize = True
        Me.R_BX32_Pin1220VCC.Location = New System.Drawing.Point(6, 42)
        Me.R_BX32_Pin1220VCC.Name = "R_BX32_Pin1220VCC"
        Me.R_BX32_Pin1220VCC.Size = New System.Drawing.Size(46, 17)
        Me.R_BX32_Pin1220VCC.TabIndex = 9
        Me.R_BX32_Pin1220VCC.Text = "VCC"
        Me.R_BX32_Pin1220VCC.UseVisualStyleBackColor = True
        '
        'R_BX32_Pin1220Dig
        '
        Me.R_BX32_Pin1220Dig.AutoSize = True
        Me.R_BX32_Pin1220Dig.Checked = True
        Me.R_BX32_Pin1220Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX32_Pin1220Dig.Name = "R_BX32_Pin1220Dig"
        Me.R_BX32_Pin1220Dig.Size = New System.Drawing.Size(81, 17)
        Me.R_BX32_Pin1220Dig.TabIndex = 8
        Me.R_BX32_Pin1220Dig.TabStop = True
        Me.R_BX32_Pin1220Dig.Text = "Digital GND"
        Me.R_BX32_Pin1220Dig.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox8.Controls.Add(Me.R_BX32_Pin32VCC)
        Me.GroupBox8.Controls.Add(Me.R_BX32_Pin32Dig)
        Me.GroupBox8.Location = New System.Drawing.Point(427, 231)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(98, 69)
        Me.GroupBox8.TabIndex = 48
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Pin 32/32"
        '
        'R_BX32_Pin32VCC
        '
        Me.R_BX32_Pin32VCC.AutoSize = True
        Me.R_BX32_Pin32VCC.Location = New System.Drawing.Point(6, 42)
        Me.R_BX32_Pin32VCC.Name = "R_BX32_Pin32VCC"
        Me.R_BX32_Pin32VCC.Size = New System.Drawing.Size(46, 17)
        Me.R_BX32_Pin32VCC.TabIndex = 9
        Me.R_BX32_Pin32VCC.Text = "VCC"
        Me.R_BX32_Pin32VCC.UseVisualStyleBackColor = True
        '
        'R_BX32_Pin32Dig
        '
        Me.R_BX32_Pin32Dig.AutoSize = True
        Me.R_BX32_Pin32Dig.Checked = True
        Me.R_BX32_Pin32Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX32_Pin32Dig.Name = "R_BX32_Pin32Dig"
        Me.R_BX32_Pin32Dig.Size = New System.Drawing.Size(81, 17)
        Me.R_BX32_Pin32Dig.TabIndex = 8
        Me.R_BX32_Pin32Dig.TabStop = True
        Me.R_BX32_Pin32Dig.Text = "Digital GND"
        Me.R_BX32_Pin32Dig.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox7.Controls.Add(Me.R_BX32_Pin30VCC)
        Me.GroupBox7.Controls.Add(Me.R_BX32_Pin30Dig)
        Me.GroupBox7.Location = New System.Drawing.Point(323, 231)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(98, 69)
        Me.GroupBox7.TabIndex = 47
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Pin 30/32"
        '
        'R_BX32_Pin30VCC
        '
        Me.R_BX32_Pin30VCC.AutoSize = True
        Me.R_BX32_Pin30VCC.Location = New System.Drawing.Point(6, 42)
        Me.R_BX32_Pin30VCC.Name = "R_BX32_Pin30VCC"
        Me.R_BX32_Pin30VCC.Size = New System.Drawing.Size(46, 17)
        Me.R_BX32_Pin30VCC.TabIndex = 9
        Me.R_BX32_Pin30VCC.Text = "VCC"
        Me.R_BX32_Pin30VCC.UseVisualStyleBackColor = True
        '
        'R_BX32_Pin30Dig
        '
        Me.R_BX32_Pin30Dig.AutoSize = True
        Me.R_BX32_Pin30Dig.Checked = True
        Me.R_BX32_Pin30Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX32_Pin30Dig.Name = "R_BX32_Pin30Dig"
        Me.R_BX32_Pin30Dig.Size = New System.Drawing.Size(81, 17)
        Me.R_BX32_Pin30Dig.TabIndex = 8
        Me.R_BX32_Pin30Dig.TabStop = True
        Me.R_BX32_Pin30Dig.Text = "Digital GND"
        Me.R_BX32_Pin30Dig.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.R_BX32_Pin28VCC)
        Me.GroupBox6.Controls.Add(Me.R_BX32_Pin28Dig)
        Me.GroupBox6.Location = New System.Drawing.Point(427, 156)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(98, 69)
        Me.GroupBox6.TabIndex = 46
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Pin 28/32"
        '
        'R_BX32_Pin28VCC
        '
        Me.R_BX32_Pin28VCC.AutoSize = True
        Me.R_BX32_Pin28VCC.Location = New System.Drawing.Point(6, 42)
        Me.R_BX32_Pin28VCC.Name = "R_BX32_Pin28VCC"
        Me.R_BX32_Pin28VCC.Size = New System.Drawing.Size(46, 17)
        Me.R_BX32_Pin28VCC.TabIndex = 9
        Me.R_BX32_Pin28VCC.Text = "VCC"
        Me.R_BX32_Pin28VCC.UseVisualStyleBackColor = True
        '
        'R_BX32_Pin28Dig
        '
        Me.R_BX32_Pin28Dig.AutoSize = True
        Me.R_BX32_Pin28Dig.Checked = True
        Me.R_BX32_Pin28Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX32_Pin28Dig.Name = "R_BX32_Pin28Dig"
        Me.R_BX32_Pin28Dig.Size = New System.Drawing.Size(81, 17)
        Me.R_BX32_Pin28Dig.TabIndex = 8
        Me.R_BX32_Pin28Dig.TabStop = True
        Me.R_BX32_Pin28Dig.Text = "Digital GND"
        Me.R_BX32_Pin28Dig.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.R_BX32_Pin26VPP)
        Me.GroupBox4.Controls.Add(Me.R_BX32_Pin26Dig)
        Me.GroupBox4.Location = New System.Drawing.Point(323, 156)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(98, 69)
        Me.GroupBox4.TabIndex = 44
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Pin 26/32 (A9)"
        '
        'R_BX32_Pin26VPP
        '
        Me.R_BX32_Pin26VPP.AutoSize = True
        Me.R_BX32_Pin26VPP.Location = New System.Drawing.Point(6, 42)
        Me.R_BX32_Pin26VPP.Name = "R_BX32_Pin26VPP"
        Me.R_BX32_Pin26VPP.Size = New System.Drawing.Size(46, 17)
        Me.R_BX32_Pin26VPP.TabIndex = 9
        Me.R_BX32_Pin26VPP.Text = "VPP"
        Me.R_BX32_Pin26VPP.UseVisualStyleBackColor = True
        '
        'R_BX32_Pin26Dig
        '
        Me.R_BX32_Pin26Dig.AutoSize = True
        Me.R_BX32_Pin26Dig.Checked = True
        Me.R_BX32_Pin26Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX32_Pin26Dig.Name = "R_BX32_Pin26Dig"
        Me.R_BX32_Pin26Dig.Size = New System.Drawing.Size(54, 17)
        Me.R_BX32_Pin26Dig.TabIndex = 8
        Me.R_BX32_Pin26Dig.TabStop = True
        Me.R_BX32_Pin26Dig.Text = "Digital"
        Me.R_BX32_Pin26Dig.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.R_BX32_Pin3VPP)
        Me.GroupBox2.Controls.Add(Me.R_BX32_Pin3Dig)
        Me.GroupBox2.Location = New System.Drawing.Point(427, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(98, 69)
        Me.GroupBox2.TabIndex = 42
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Pin 3/32"
        '
        'R_BX32_Pin3VPP
        '
        Me.R_BX32_Pin3VPP.AutoSize = True
        Me.R_BX32_Pin3VPP.Location = New System.Drawing.Point(6, 42)
        Me.R_BX32_Pin3VPP.Name = "R_BX32_Pin3VPP"
        Me.R_BX32_Pin3VPP.Size = New System.Drawing.Size(46, 17)
        Me.R_BX32_Pin3VPP.TabIndex = 9
        Me.R_BX32_Pin3VPP.Text = "VPP"
        Me.R_BX32_Pin3VPP.UseVisualStyleBackColor = True
        '
        'R_BX32_Pin3Dig
        '
        Me.R_BX32_Pin3Dig.AutoSize = True
        Me.R_BX32_Pin3Dig.Checked = True
        Me.R_BX32_Pin3Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX32_Pin3Dig.Name = "R_BX32_Pin3Dig"
        Me.R_BX32_Pin3Dig.Size = New System.Drawing.Size(54, 17)
        Me.R_BX32_Pin3Dig.TabIndex = 8
        Me.R_BX32_Pin3Dig.TabStop = True
        Me.R_BX32_Pin3Dig.Text = "Digital"
        Me.R_BX32_Pin3Dig.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.R_BX32_Pin1VPP)
        Me.GroupBox1.Controls.Add(Me.R_BX32_Pin1Dig)
        Me.GroupBox1.Location = New System.Drawing.Point(323, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(98, 69)
        Me.GroupBox1.TabIndex = 41
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Pin 1/32"
        '
        'R_BX32_Pin1VPP
        '
        Me.R_BX32_Pin1VPP.AutoSize = True
        Me.R_BX32_Pin1VPP.Location = New System.Drawing.Point(6, 42)
        Me.R_BX32_Pin1VPP.Name = "R_BX32_Pin1VPP"
        Me.R_BX32_Pin1VPP.Size = New System.Drawing.Size(46, 17)
        Me.R_BX32_Pin1VPP.TabIndex = 9
        Me.R_BX32_Pin1VPP.Text = "VPP"
        Me.R_BX32_Pin1VPP.UseVisualStyleBackColor = True
        '
        'R_BX32_Pin1Dig
        '
        Me.R_BX32_Pin1Dig.AutoSize = True
        Me.R_BX32_Pin1Dig.Checked = True
        Me.R_BX32_Pin1Dig.Location = New System.Drawing.Point(6, 19)
        Me.R_BX32_Pin1Dig.Name = "R_BX32_Pin1Dig"
        Me.R_BX32_Pin1Dig.Size = New System.Drawing.Size(54, 17)
        Me.R_BX32_Pin1Dig.TabIndex = 8
        Me.R_BX32_Pin1Dig.TabStop = True
        Me.R_BX32_Pin1Dig.Text = "Digital"
        Me.R_BX32_Pin1Dig.UseVisualStyleBackColor = True
        '
        'T_Automatic
        '
        Me.T_Automatic.Controls.Add(Me.Label24)
        Me.T_Automatic.Controls.Add(Me.Label23)
        Me.T_Automatic.Controls.Add(Me.numWaitTime)
        Me.T_Automatic.Controls.Add(Me.Label22)
        Me.T_Automatic.Controls.Add(Me.cboBX40Mode)
        Me.T_Automatic.Controls.Add(Me.cboTestProgrammerType)
        Me.T_Automatic.Controls.Add(Me.Label12)
        Me.T_Automatic.Controls.Add(Me.grdPins)
        Me.T_Automatic.Controls.Add(Me.txtTestStepName)
        Me.T_Automatic.Controls.Add(Me.txtTestResults)
        Me.T_Automatic.Controls.Add(Me.btnStartAutomaticTest)
        Me.T_Automatic.Controls.Add(Me.Label10)
        Me.T_Automatic.Controls.Add(Me.Label11)
        Me.T_Automatic.Controls.Add(Me.cboVcc)
        Me.T_Automatic.Controls.Add(Me.cboVpp)
        Me.T_Automatic.Controls.Add(Me.Label9)
        Me.T_Automatic.Controls.Add(Me.Label8)
        Me.T_Automatic.Controls.Add(Me.lstTestSteps)
        Me.T_Automatic.Controls.Add(Me.Label7)
        Me.T_Automatic.Location = New System.Drawing.Point(4, 22)
        Me.T_Automatic.Name = "T_Automatic"
        Me.T_Automatic.Size = New System.Drawing.Size(532, 709)
        Me.T_Automatic.TabIndex = 3
        Me.T_Automatic.Text = "Automatik"
        Me.T_Automatic.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(314, 174)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(181, 13)
        Me.Label24.TabIndex = 142
        Me.Label24.Text = "(zwischen Pinconnect und Messung)"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(168, 174)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(74, 13)
        Me.Label23.TabIndex = 141
        Me.Label23.Text = "Wartezeit [ms]"
        '
        'numWaitTime
        '
        Me.numWaitTime.Enabled = False
        Me.numWaitTime.Location = New System.Drawing.Point(248, 172)
        Me.numWaitTime.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.numWaitTime.Name = "numWaitTime"
        Me.numWaitTime.Size = New System.Drawing.Size(60, 20)
        Me.numWaitTime.TabIndex = 140
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(168, 148)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(68, 13)
        Me.Label22.TabIndex = 139
        Me.Label22.Text = "BX40 Modus"
        '
        'cboBX40Mode
        '
        Me.cboBX40Mode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboBX40Mode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBX40Mode.Enabled = False
        Me.cboBX40Mode.FormattingEnabled = True
        Me.cboBX40Mode.Items.AddRange(New Object() {"8 Bit", "16 Bit"})
        Me.cboBX40Mode.Location = New System.Drawing.Point(248, 145)
        Me.cboBX40Mode.Name = "cboBX40Mode"
        Me.cboBX40Mode.Size = New System.Drawing.Size(281, 21)
        Me.cboBX40Mode.TabIndex = 138
        '
        'cboTestProgrammerType
        '
        Me.cboTestProgrammerType.Enabled = False
        Me.cboTestProgrammerType.FormattingEnabled = True
        Me.cboTestProgrammerType.Location = New System.Drawing.Point(6, 26)
        Me.cboTestProgrammerType.Name = "cboTestProgrammerType"
        Me.cboTestProgrammerType.Size = New System.Drawing.Size(156, 21)
        Me.cboTestProgrammerType.TabIndex = 137
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(3, 10)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(151, 13)
        Me.Label12.TabIndex = 136
        Me.Label12.Text = "Test für Programmiergerätetyp:"
        '
        'grdPins
        '
        Me.grdPins.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdPins.BackColor = System.Drawing.SystemColors.Window
        Me.grdPins.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        column1.ImageIndex = -1
        column1.IsSortable = False
        column1.Name = "Column"
        column1.Text = "Pin"
        column1.Width = 40
        column2.ImageIndex = -1
        column2.IsSortable = False
        column2.Name = "Column"
        column2.Text = "Status"
        column2.Width = 80
        column3.ImageIndex = -1
        column3.IsSortable = False
        column3.Name = "Column"
        column3.Text = "Minwert"
        column3.Width = 80
        column4.ImageIndex = -1
        column4.IsSortable = False
        column4.Name = "Column"
        column4.Text = "Maxwert"
        column4.Width = 80
        column5.ImageIndex = -1
        column5.IsSortable = False
        column5.Name = "Column"
        column5.Text = "Messwert"
        column5.Width = 80
        Me.grdPins.Columns.AddRange(New Bridalio.Windows.Forms.FastColumn() {column1, column2, column3, column4, column5})
        Me.grdPins.Cursor = System.Windows.Forms.Cursors.Default
        Me.grdPins.DragBox = New System.Drawing.Rectangle(0, 0, 0, 0)
        Me.grdPins.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.grdPins.HotColumn = Nothing
        Me.grdPins.Location = New System.Drawing.Point(168, 198)
        Me.grdPins.Name = "grdPins"
        Me.grdPins.RowHeaderWidth = 0
        Me.grdPins.ShowFullGrid = False
        Me.grdPins.ShowRowHeaders = False
        Me.grdPins.Size = New System.Drawing.Size(361, 256)
        Me.grdPins.TabIndex = 132
        Me.grdPins.TopRow = Nothing
        Me.grdPins.UserDragDrop = True
        '
        'txtTestStepName
        '
        Me.txtTestStepName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTestStepName.Enabled = False
        Me.txtTestStepName.Location = New System.Drawing.Point(248, 65)
        Me.txtTestStepName.Name = "txtTestStepName"
        Me.txtTestStepName.Size = New System.Drawing.Size(281, 20)
        Me.txtTestStepName.TabIndex = 69
        '
        'txtTestResults
        '
        Me.txtTestResults.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTestResults.Location = New System.Drawing.Point(6, 480)
        Me.txtTestResults.Multiline = True
        Me.txtTestResults.Name = "txtTestResults"
        Me.txtTestResults.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTestResults.Size = New System.Drawing.Size(523, 184)
        Me.txtTestResults.TabIndex = 64
        '
        'btnStartAutomaticTest
        '
        Me.btnStartAutomaticTest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStartAutomaticTest.Arrow = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_arrow.NONE
        Me.btnStartAutomaticTest.BackColor = System.Drawing.Color.Transparent
        Me.btnStartAutomaticTest.ColorBase = System.Drawing.Color.FromArgb(CType(CType(186, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnStartAutomaticTest.ColorBaseStroke = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(69, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.btnStartAutomaticTest.ColorOn = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(214, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.btnStartAutomaticTest.ColorOnStroke = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(118, Byte), Integer))
        Me.btnStartAutomaticTest.ColorPress = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnStartAutomaticTest.ColorPressStroke = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnStartAutomaticTest.DisableFadeOut = False
        Me.btnStartAutomaticTest.FadingSpeed = 50
        Me.btnStartAutomaticTest.FlatAppearance.BorderSize = 0
        Me.btnStartAutomaticTest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStartAutomaticTest.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnStartAutomaticTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnStartAutomaticTest.GroupPos = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_groupPos.LEFT
        Me.btnStartAutomaticTest.ImageLocation = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_imagelocation.ASNEEDED
        Me.btnStartAutomaticTest.ImageOffset = 0
        Me.btnStartAutomaticTest.ImageResizeToFit = False
        Me.btnStartAutomaticTest.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnStartAutomaticTest.IsPressed = False
        Me.btnStartAutomaticTest.KeepPress = False
        Me.btnStartAutomaticTest.Location = New System.Drawing.Point(171, 27)
        Me.btnStartAutomaticTest.MaxImageSize = New System.Drawing.Point(0, 0)
        Me.btnStartAutomaticTest.MenuPos = New System.Drawing.Point(0, 0)
        Me.btnStartAutomaticTest.Name = "btnStartAutomaticTest"
        Me.btnStartAutomaticTest.OffsetImageAndText = 0
        Me.btnStartAutomaticTest.Radius = 2
        Me.btnStartAutomaticTest.ReservedWidthForButton = 0
        Me.btnStartAutomaticTest.ShowBase = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_showbase.Flat
        Me.btnStartAutomaticTest.Size = New System.Drawing.Size(358, 20)
        Me.btnStartAutomaticTest.SplitButton = Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton.e_splitbutton.NONE
        Me.btnStartAutomaticTest.SplitDistance = 0
        Me.btnStartAutomaticTest.TabIndex = 63
        Me.btnStartAutomaticTest.Text = "Automatischen Test starten"
        Me.btnStartAutomaticTest.TextColor = System.Drawing.SystemColors.ControlText
        Me.btnStartAutomaticTest.TextFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStartAutomaticTest.TextStringID = -1
        Me.btnStartAutomaticTest.TextWithColon = False
        Me.btnStartAutomaticTest.Title = ""
        Me.btnStartAutomaticTest.TitleColor = System.Drawing.SystemColors.ControlText
        Me.btnStartAutomaticTest.TitleFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnStartAutomaticTest.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(168, 121)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(28, 13)
        Me.Label10.TabIndex = 73
        Me.Label10.Text = "VCC"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(168, 94)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(28, 13)
        Me.Label11.TabIndex = 72
        Me.Label11.Text = "VPP"
        '
        'cboVcc
        '
        Me.cboVcc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboVcc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVcc.Enabled = False
        Me.cboVcc.FormattingEnabled = True
        Me.cboVcc.Location = New System.Drawing.Point(248, 118)
        Me.cboVcc.Name = "cboVcc"
        Me.cboVcc.Size = New System.Drawing.Size(281, 21)
        Me.cboVcc.TabIndex = 71
        '
        'cboVpp
        '
        Me.cboVpp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboVpp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVpp.Enabled = False
        Me.cboVpp.FormattingEnabled = True
        Me.cboVpp.Location = New System.Drawing.Point(248, 91)
        Me.cboVpp.Name = "cboVpp"
        Me.cboVpp.Size = New System.Drawing.Size(281, 21)
        Me.cboVpp.TabIndex = 70
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(168, 68)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(59, 13)
        Me.Label9.TabIndex = 68
        Me.Label9.Text = "Testschritt:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 49)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 13)
        Me.Label8.TabIndex = 67
        Me.Label8.Text = "Testschritte:"
        '
        'lstTestSteps
        '
        Me.lstTestSteps.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstTestSteps.FormattingEnabled = True
        Me.lstTestSteps.Location = New System.Drawing.Point(6, 65)
        Me.lstTestSteps.Name = "lstTestSteps"
        Me.lstTestSteps.Size = New System.Drawing.Size(156, 381)
        Me.lstTestSteps.TabIndex = 66
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 464)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(82, 13)
        Me.Label7.TabIndex = 65
        Me.Label7.Text = "Testergebnisse:"
        '
        'TabControl
        '
        Me.TabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl.Controls.Add(Me.T_Automatic)
        Me.TabControl.Controls.Add(Me.T_BX32P)
        Me.TabControl.Controls.Add(Me.T_BX40)
        Me.TabControl.Controls.Add(Me.T_Special)
        Me.TabControl.Controls.Add(Me.T_BX48)
        Me.TabControl.Controls.Add(Me.tabBXT1)
        Me.TabControl.Location = New System.Drawing.Point(6, 98)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(540, 735)
        Me.TabControl.TabIndex = 54
        Me.TabControl.Tag = "BX40"
        '
        'tabBXT1
        '
        Me.tabBXT1.Controls.Add(Me.BxT1HardwareTest1)
        Me.tabBXT1.Location = New System.Drawing.Point(4, 22)
        Me.tabBXT1.Name = "tabBXT1"
        Me.tabBXT1.Size = New System.Drawing.Size(532, 591)
        Me.tabBXT1.TabIndex = 5
        Me.tabBXT1.Text = "BXT1"
        Me.tabBXT1.UseVisualStyleBackColor = True
        '
        'BxT1HardwareTest1
        '
        Me.BxT1HardwareTest1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BxT1HardwareTest1.Location = New System.Drawing.Point(0, 0)
        Me.BxT1HardwareTest1.Name = "BxT1HardwareTest1"
        Me.BxT1HardwareTest1.Size = New System.Drawing.Size(532, 591)
        Me.BxT1HardwareTest1.TabIndex = 0
        '
        'BxWindowsFormsToolbar1
        '
        Me.BxWindowsFormsToolbar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenButton, Me.SaveButton, Me.AddStepButton, Me.DeleteButton, Me.TestUpButton, Me.TestStepDownButton, Me.CopyButton, Me.PerformTestButton})
        Me.BxWindowsFormsToolbar1.Location = New System.Drawing.Point(0, 0)
        Me.BxWindowsFormsToolbar1.Name = "BxWindowsFormsToolbar1"
        Me.BxWindowsFormsToolbar1.Size = New System.Drawing.Size(546, 25)
        Me.BxWindowsFormsToolbar1.TabIndex = 139
        Me.BxWindowsFormsToolbar1.Text = "BxWindowsFormsToolbar1"
        '
        'OpenButton
        '
        Me.OpenButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenButton.Image = My.Resources.Resources.folder3_document_16x16_32
        Me.OpenButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenButton.Name = "OpenButton"
        Me.OpenButton.Size = New System.Drawing.Size(29, 22)
        Me.OpenButton.StringID = 0
        '
        'SaveButton
        '
        Me.SaveButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveButton.Image = My.Resources.Resources.floppy_disk_16x16_32
        Me.SaveButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveButton.Text = "Speichern"
        Me.SaveButton.TextStringID = 176
        '
        'AddStepButton
        '
        Me.AddStepButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AddStepButton.Image = My.Resources.Resources.add2_16x16
        Me.AddStepButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddStepButton.Name = "AddStepButton"
        Me.AddStepButton.Size = New System.Drawing.Size(23, 22)
        Me.AddStepButton.Text = "BxToolStripButton1"
        '
        'DeleteButton
        '
        Me.DeleteButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteButton.Image = My.Resources.Resources.delete_16x16_32
        Me.DeleteButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Size = New System.Drawing.Size(23, 22)
        Me.DeleteButton.Text = "BxToolStripButton1"
        '
        'TestUpButton
        '
        Me.TestUpButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TestUpButton.Image = My.Resources.Resources.arrow_up_green_16x16
        Me.TestUpButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TestUpButton.Name = "TestUpButton"
        Me.TestUpButton.Size = New System.Drawing.Size(23, 22)
        Me.TestUpButton.Text = "BxToolStripButton1"
        '
        'TestStepDownButton
        '
        Me.TestStepDownButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TestStepDownButton.Image = My.Resources.Resources.arrow_down_green_16x16
        Me.TestStepDownButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TestStepDownButton.Name = "TestStepDownButton"
        Me.TestStepDownButton.Size = New System.Drawing.Size(23, 22)
        Me.TestStepDownButton.Text = "BxToolStripButton1"
        '
        'CopyButton
        '
        Me.CopyButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyButton.Image = My.Resources.Resources.copy_16x16_32
        Me.CopyButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyButton.Name = "CopyButton"
        Me.CopyButton.Size = New System.Drawing.Size(23, 22)
        Me.CopyButton.Text = "BxToolStripButton1"
        '
        'PerformTestButton
        '
        Me.PerformTestButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PerformTestButton.Image = My.Resources.Resources.gear_view_16x16
        Me.PerformTestButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PerformTestButton.Name = "PerformTestButton"
        Me.PerformTestButton.Size = New System.Drawing.Size(23, 22)
        Me.PerformTestButton.Text = "BxToolStripButton1"
        '
        'UC_Programmer
        '
        Me.UC_Programmer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UC_Programmer.Location = New System.Drawing.Point(6, 33)
        Me.UC_Programmer.Name = "UC_Programmer"
        Me.UC_Programmer.RefreshButtonVisible = True
        Me.UC_Programmer.SelectedBxProgrammer = Nothing
        Me.UC_Programmer.Size = New System.Drawing.Size(533, 59)
        Me.UC_Programmer.TabIndex = 138
        '
        'BxHardwareTestGui
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BxWindowsFormsToolbar1)
        Me.Controls.Add(Me.UC_Programmer)
        Me.Controls.Add(Me.TabControl)
        Me.Name = "BxHardwareTestGui"
        Me.Size = New System.Drawing.Size(546, 718)
        Me.T_BX48.ResumeLayout(False)
        Me.T_Special.ResumeLayout(False)
        Me.T_Special.PerformLayout()
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox24.PerformLayout()
        CType(Me.numLatch8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLatch7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLatch6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLatch5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLatch4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLatch3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLatch2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLatch1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLatch0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox23.PerformLayout()
        Me.T_BX40.ResumeLayout(False)
        Me.T_BX40.PerformLayout()
        Me.GroupBox26.ResumeLayout(False)
        Me.GroupBox26.PerformLayout()
        Me.GroupBox25.ResumeLayout(False)
        Me.GroupBox25.PerformLayout()
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox20.PerformLayout()
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox18.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.T_BX32P.ResumeLayout(False)
        Me.T_BX32P.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.T_Automatic.ResumeLayout(False)
        Me.T_Automatic.PerformLayout()
        CType(Me.numWaitTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl.ResumeLayout(False)
        Me.tabBXT1.ResumeLayout(False)
        Me.BxWindowsFormsToolbar1.ResumeLayout(False)
        Me.BxWindowsFormsToolbar1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


    ' Controls created by InitializeComponent.
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents T_BX48 As System.Windows.Forms.TabPage
    Friend WithEvents T_Special As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox24 As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btnDirectLatchAccess As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents C_DigitalHigh As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox23 As System.Windows.Forms.GroupBox
    Friend WithEvents B_AccessSend As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents T_BX40 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox26 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin26VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin26Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox25 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin29VCC As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin29VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin29Dig As System.Windows.Forms.RadioButton
    Friend WithEvents L_MessInfoBx40 As System.Windows.Forms.Label
    Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin40VCC As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin40Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox21 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin36VCC As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin36Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox20 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin20GND As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin20Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin21GND As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin21Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin34VCC As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin34Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin31VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin31Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin1130GND As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin1130Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin7VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin7Dig As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin28VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin28Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin24VCC As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin24Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin32VCC As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin32Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin30VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin30Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin5VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin5Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX40_Pin1VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX40_Pin1Dig As System.Windows.Forms.RadioButton
    Friend WithEvents T_BX32P As System.Windows.Forms.TabPage
    Friend WithEvents L_MessInfoBx32 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX32_Pin24VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX32_Pin24Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX32_Pin1220VCC As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX32_Pin1220Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX32_Pin32VCC As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX32_Pin32Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX32_Pin30VCC As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX32_Pin30Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX32_Pin28VCC As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX32_Pin28Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX32_Pin26VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX32_Pin26Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX32_Pin3VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX32_Pin3Dig As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents R_BX32_Pin1VPP As System.Windows.Forms.RadioButton
    Friend WithEvents R_BX32_Pin1Dig As System.Windows.Forms.RadioButton
    Friend WithEvents T_Automatic As System.Windows.Forms.TabPage
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btnStartAutomaticTest As Bridalio.Windows.Forms.RibbonStyle.BxRibbonButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents tabBXT1 As System.Windows.Forms.TabPage
    Friend WithEvents BxT1HardwareTest1 As Bridalio.Hardware.BXT1HardwareTest
    Friend WithEvents BxWindowsFormsToolbar1 As Bridalio.Windows.Forms.BxWindowsFormsToolbar
    Friend WithEvents OpenButton As Bridalio.Windows.Forms.BxToolStripDropDownButton
    Friend WithEvents SaveButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents AddStepButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents DeleteButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents TestUpButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents TestStepDownButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents CopyButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents PerformTestButton As Bridalio.Windows.Forms.BxToolStripButton

End Class
