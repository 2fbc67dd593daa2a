Namespace Bridalio.Progstudio
Partial Class Generator
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MainTabs = New TD.SandDock.TabControl
        Me.IrqTab = New TD.SandDock.TabPage
        Me.LcdTab = New TD.SandDock.TabPage
        Me.GroupIRQSerial = New System.Windows.Forms.GroupBox
        Me.cbTimer1Prio = New System.Windows.Forms.CheckBox
        Me.RadioEnableSerialIRQ = New System.Windows.Forms.RadioButton
        Me.RadioIRQSerialNotUsed = New System.Windows.Forms.RadioButton
        Me.GroupIRQTimer1 = New System.Windows.Forms.GroupBox
        Me.cbTimer0Prio = New System.Windows.Forms.CheckBox
        Me.RadioEnableTimer1IRQ = New System.Windows.Forms.RadioButton
        Me.RadioIRQTimer1NotUsed = New System.Windows.Forms.RadioButton
        Me.GroupIRQTimer0 = New System.Windows.Forms.GroupBox
        Me.cbSERPrio = New System.Windows.Forms.CheckBox
        Me.RadioEnableTimer0IRQ = New System.Windows.Forms.RadioButton
        Me.RadioIRQTimer0NotUsed = New System.Windows.Forms.RadioButton
        Me.GroupIRQExt1 = New System.Windows.Forms.GroupBox
        Me.cbEXT1Prio = New System.Windows.Forms.CheckBox
        Me.RadioEnableExt1IRQ = New System.Windows.Forms.RadioButton
        Me.RadioIRQExt1NotUsed = New System.Windows.Forms.RadioButton
        Me.GroupIRQExt0 = New System.Windows.Forms.GroupBox
        Me.cbEXT0Prio = New System.Windows.Forms.CheckBox
        Me.RadioEnableExt0IRQ = New System.Windows.Forms.RadioButton
        Me.RadioIRQExt0NotUsed = New System.Windows.Forms.RadioButton
        Me.DelayTab = New TD.SandDock.TabPage
        Me.DelayContainer = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LblDelayMulAcc = New System.Windows.Forms.Label
        Me.LblLabelInProgram = New System.Windows.Forms.Label
        Me.LblDelayInMs = New System.Windows.Forms.Label
        Me.ToolBar1 = New TD.SandBar.ToolBar
        Me.BtnAddDelay = New TD.SandBar.ButtonItem
        Me.BtnDeleteDelay = New TD.SandBar.ButtonItem
        Me.GeneralTab = New TD.SandDock.TabPage
        Me.LcdGroupTiming = New System.Windows.Forms.GroupBox
        Me.LcdTextboxSendDelay = New System.Windows.Forms.TextBox
        Me.LblLCDSendDelay = New System.Windows.Forms.Label
        Me.LcdGroupDataLines = New System.Windows.Forms.GroupBox
        Me.LcdRadio8Wire = New System.Windows.Forms.RadioButton
        Me.LcdRadio4Wire = New System.Windows.Forms.RadioButton
        Me.LblLCDData0 = New System.Windows.Forms.Label
        Me.LcdTextBoxData4 = New System.Windows.Forms.TextBox
        Me.LcdTextBoxData0 = New System.Windows.Forms.TextBox
        Me.LblLCDData4 = New System.Windows.Forms.Label
        Me.LblLCDData1 = New System.Windows.Forms.Label
        Me.LcdTextBoxData5 = New System.Windows.Forms.TextBox
        Me.LcdTextBoxData1 = New System.Windows.Forms.TextBox
        Me.LblLCDData5 = New System.Windows.Forms.Label
        Me.LblLCDData2 = New System.Windows.Forms.Label
        Me.LcdTextBoxData6 = New System.Windows.Forms.TextBox
        Me.LcdTextBoxData2 = New System.Windows.Forms.TextBox
        Me.LblLCDData6 = New System.Windows.Forms.Label
        Me.LblLCDData3 = New System.Windows.Forms.Label
        Me.LcdTextBoxData7 = New System.Windows.Forms.TextBox
        Me.LcdTextBoxData3 = New System.Windows.Forms.TextBox
        Me.LblLCDData7 = New System.Windows.Forms.Label
        Me.LcdGroupCountOfDisplayLines = New System.Windows.Forms.GroupBox
        Me.LcdTextboxRow2Address = New System.Windows.Forms.TextBox
        Me.LcdRadio4LineDisplay = New System.Windows.Forms.RadioButton
        Me.LabelAddressOfLine1 = New System.Windows.Forms.Label
        Me.LcdTextboxRow1Address = New System.Windows.Forms.TextBox
        Me.LcdRadio3LineDisplay = New System.Windows.Forms.RadioButton
        Me.LcdTextboxRow0Address = New System.Windows.Forms.TextBox
        Me.LabelAddressOfLine4 = New System.Windows.Forms.Label
        Me.LabelAddressOfLine2 = New System.Windows.Forms.Label
        Me.LcdRadio1LineDisplay = New System.Windows.Forms.RadioButton
        Me.LcdTextboxRow3Address = New System.Windows.Forms.TextBox
        Me.LcdRadio2LineDisplay = New System.Windows.Forms.RadioButton
        Me.LabelAddressOfLine3 = New System.Windows.Forms.Label
        Me.LcdGroupSpecialChars = New System.Windows.Forms.GroupBox
        Me.BtnLoadLCD = New System.Windows.Forms.Button
        Me.BtnSaveLCD = New System.Windows.Forms.Button
        Me.LcdCheckboxUserChars = New System.Windows.Forms.CheckBox
        Me.LcdGroupConnection = New System.Windows.Forms.GroupBox
        Me.LcdTextboxEnable = New System.Windows.Forms.TextBox
        Me.LblLCDEnable = New System.Windows.Forms.Label
        Me.LcdTextboxReadWrite = New System.Windows.Forms.TextBox
        Me.LblLCDReadWrite = New System.Windows.Forms.Label
        Me.LcdTextboxRegisterSelect = New System.Windows.Forms.TextBox
        Me.LblLCDRegSelect = New System.Windows.Forms.Label
        Me.GroupLCDGeneral = New System.Windows.Forms.GroupBox
        Me.RadioLCDCreateCode = New System.Windows.Forms.RadioButton
        Me.RadioLCDNotUsed = New System.Windows.Forms.RadioButton
        Me.LblInfo = New System.Windows.Forms.Label
        Me.CheckboxISPBoard = New System.Windows.Forms.CheckBox
        Me.BtnFinish = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.MainTabs.SuspendLayout()
        Me.LcdTab.SuspendLayout()
        Me.GroupIRQSerial.SuspendLayout()
        Me.GroupIRQTimer1.SuspendLayout()
        Me.GroupIRQTimer0.SuspendLayout()
        Me.GroupIRQExt1.SuspendLayout()
        Me.GroupIRQExt0.SuspendLayout()
        Me.DelayTab.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GeneralTab.SuspendLayout()
        Me.LcdGroupTiming.SuspendLayout()
        Me.LcdGroupDataLines.SuspendLayout()
        Me.LcdGroupCountOfDisplayLines.SuspendLayout()
        Me.LcdGroupSpecialChars.SuspendLayout()
        Me.LcdGroupConnection.SuspendLayout()
        Me.GroupLCDGeneral.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainTabs
        '
        Me.MainTabs.Controls.Add(Me.IrqTab)
        Me.MainTabs.Controls.Add(Me.LcdTab)
        Me.MainTabs.Controls.Add(Me.DelayTab)
        Me.MainTabs.Controls.Add(Me.GeneralTab)
        Me.MainTabs.Location = New System.Drawing.Point(0, 0)
        Me.MainTabs.Name = "TabControlMCU"
        Me.MainTabs.Renderer = New TD.SandDock.Rendering.Office2003Renderer
        Me.MainTabs.Size = New System.Drawing.Size(647, 363)
        Me.MainTabs.TabIndex = 0
        Me.MainTabs.TabLayout = CType(1, TD.SandDock.TabLayout)
        '
        'IrqTab
        '
        Me.IrqTab.Location = New System.Drawing.Point(4, 32)
        Me.IrqTab.Name = "IrqTab"
        Me.IrqTab.Size = New System.Drawing.Size(639, 327)
        Me.IrqTab.TabImage = Global.My.Resources.Resources.timer_16x16
        Me.IrqTab.TabIndex = 0
        Me.IrqTab.Text = "Timer/Delay"
        '
        'LcdTab
        '
        Me.LcdTab.Controls.Add(Me.GroupIRQSerial)
        Me.LcdTab.Controls.Add(Me.GroupIRQTimer1)
        Me.LcdTab.Controls.Add(Me.GroupIRQTimer0)
        Me.LcdTab.Controls.Add(Me.GroupIRQExt1)
        Me.LcdTab.Controls.Add(Me.GroupIRQExt0)
        Me.LcdTab.Location = New System.Drawing.Point(4, 32)
        Me.LcdTab.Name = "LcdTab"
        Me.LcdTab.Size = New System.Drawing.Size(639, 327)
        Me.LcdTab.TabImage = Global.My.Resources.Resources.interrupts_16x16
        Me.LcdTab.TabIndex = 1
        Me.LcdTab.Text = "Interrupts"
        Me.LcdTab.Visible = False
        '
        'GroupIRQSerial
        '
        Me.GroupIRQSerial.Controls.Add(Me.cbTimer1Prio)
        Me.GroupIRQSerial.Controls.Add(Me.RadioEnableSerialIRQ)
        Me.GroupIRQSerial.Controls.Add(Me.RadioIRQSerialNotUsed)
        Me.GroupIRQSerial.Location = New System.Drawing.Point(8, 179)
        Me.GroupIRQSerial.Name = "GroupIRQSerial"
        Me.GroupIRQSerial.Size = New System.Drawing.Size(622, 38)
        Me.GroupIRQSerial.TabIndex = 4
        Me.GroupIRQSerial.TabStop = False
        Me.GroupIRQSerial.Text = "Serial Interrupt"
        '
        'cbTimer1Prio
        '
        Me.cbTimer1Prio.AutoSize = True
        Me.cbTimer1Prio.Location = New System.Drawing.Point(321, 16)
        Me.cbTimer1Prio.Name = "cbTimer1Prio"
        Me.cbTimer1Prio.Size = New System.Drawing.Size(107, 17)
        Me.cbTimer1Prio.TabIndex = 2
        Me.cbTimer1Prio.Text = "High priority"
        Me.cbTimer1Prio.UseVisualStyleBackColor = True
        '
        'RadioEnableSerialIRQ
        '
        Me.RadioEnableSerialIRQ.AutoSize = True
        Me.RadioEnableSerialIRQ.Location = New System.Drawing.Point(124, 15)
        Me.RadioEnableSerialIRQ.Name = "RadioEnableSerialIRQ"
        Me.RadioEnableSerialIRQ.Size = New System.Drawing.Size(64, 17)
        Me.RadioEnableSerialIRQ.TabIndex = 1
        Me.RadioEnableSerialIRQ.Text = "Enable"
        Me.RadioEnableSerialIRQ.UseVisualStyleBackColor = True
        '
        'RadioIRQSerialNotUsed
        '
        Me.RadioIRQSerialNotUsed.AutoSize = True
        Me.RadioIRQSerialNotUsed.Checked = True
        Me.RadioIRQSerialNotUsed.Location = New System.Drawing.Point(6, 15)
        Me.RadioIRQSerialNotUsed.Name = "RadioIRQSerialNotUsed"
        Me.RadioIRQSerialNotUsed.Size = New System.Drawing.Size(70, 17)
        Me.RadioIRQSerialNotUsed.TabIndex = 0
        Me.RadioIRQSerialNotUsed.TabStop = True
        Me.RadioIRQSerialNotUsed.Text = "Not used"
        Me.RadioIRQSerialNotUsed.UseVisualStyleBackColor = True
        '
        'GroupIRQTimer1
        '
        Me.GroupIRQTimer1.Controls.Add(Me.cbTimer0Prio)
        Me.GroupIRQTimer1.Controls.Add(Me.RadioEnableTimer1IRQ)
        Me.GroupIRQTimer1.Controls.Add(Me.RadioIRQTimer1NotUsed)
        Me.GroupIRQTimer1.Location = New System.Drawing.Point(8, 135)
        Me.GroupIRQTimer1.Name = "GroupIRQTimer1"
        Me.GroupIRQTimer1.Size = New System.Drawing.Size(622, 38)
        Me.GroupIRQTimer1.TabIndex = 3
        Me.GroupIRQTimer1.TabStop = False
        Me.GroupIRQTimer1.Text = "Timer 1 Interrupt"
        '
        'cbTimer0Prio
        '
        Me.cbTimer0Prio.AutoSize = True
        Me.cbTimer0Prio.Location = New System.Drawing.Point(321, 16)
        Me.cbTimer0Prio.Name = "cbTimer0Prio"
        Me.cbTimer0Prio.Size = New System.Drawing.Size(107, 17)
        Me.cbTimer0Prio.TabIndex = 2
        Me.cbTimer0Prio.Text = "High priority"
        Me.cbTimer0Prio.UseVisualStyleBackColor = True
        '
        'RadioEnableTimer1IRQ
        '
        Me.RadioEnableTimer1IRQ.AutoSize = True
        Me.RadioEnableTimer1IRQ.Location = New System.Drawing.Point(124, 15)
        Me.RadioEnableTimer1IRQ.Name = "RadioEnableTimer1IRQ"
        Me.RadioEnableTimer1IRQ.Size = New System.Drawing.Size(64, 17)
        Me.RadioEnableTimer1IRQ.TabIndex = 1
        Me.RadioEnableTimer1IRQ.Text = "Enable"
        Me.RadioEnableTimer1IRQ.UseVisualStyleBackColor = True
        '
        'RadioIRQTimer1NotUsed
        '
        Me.RadioIRQTimer1NotUsed.AutoSize = True
        Me.RadioIRQTimer1NotUsed.Checked = True
        Me.RadioIRQTimer1NotUsed.Location = New System.Drawing.Point(6, 15)
        Me.RadioIRQTimer1NotUsed.Name = "RadioIRQTimer1NotUsed"
        Me.RadioIRQTimer1NotUsed.Size = New System.Drawing.Size(70, 17)
        Me.RadioIRQTimer1NotUsed.TabIndex = 0
        Me.RadioIRQTimer1NotUsed.TabStop = True
        Me.RadioIRQTimer1NotUsed.Text = "Not used"
        Me.RadioIRQTimer1NotUsed.UseVisualStyleBackColor = True
        '
        'GroupIRQTimer0
        '
        Me.GroupIRQTimer0.Controls.Add(Me.cbSERPrio)
        Me.GroupIRQTimer0.Controls.Add(Me.RadioEnableTimer0IRQ)
        Me.GroupIRQTimer0.Controls.Add(Me.RadioIRQTimer0NotUsed)
        Me.GroupIRQTimer0.Location = New System.Drawing.Point(8, 91)
        Me.GroupIRQTimer0.Name = "GroupIRQTimer0"
        Me.GroupIRQTimer0.Size = New System.Drawing.Size(622, 38)
        Me.GroupIRQTimer0.TabIndex = 2
        Me.GroupIRQTimer0.TabStop = False
        Me.GroupIRQTimer0.Text = "Timer 0 Interrupt"
        '
        'cbSERPrio
        '
        Me.cbSERPrio.AutoSize = True
        Me.cbSERPrio.Location = New System.Drawing.Point(321, 16)
        Me.cbSERPrio.Name = "cbSERPrio"
        Me.cbSERPrio.Size = New System.Drawing.Size(107, 17)
        Me.cbSERPrio.TabIndex = 2
        Me.cbSERPrio.Text = "High priority"
        Me.cbSERPrio.UseVisualStyleBackColor = True
        '
        'RadioEnableTimer0IRQ
        '
        Me.RadioEnableTimer0IRQ.AutoSize = True
        Me.RadioEnableTimer0IRQ.Location = New System.Drawing.Point(124, 15)
        Me.RadioEnableTimer0IRQ.Name = "RadioEnableTimer0IRQ"
        Me.RadioEnableTimer0IRQ.Size = New System.Drawing.Size(64, 17)
        Me.RadioEnableTimer0IRQ.TabIndex = 1
        Me.RadioEnableTimer0IRQ.Text = "Enable"
        Me.RadioEnableTimer0IRQ.UseVisualStyleBackColor = True
        '
        'RadioIRQTimer0NotUsed
        '
        Me.RadioIRQTimer0NotUsed.AutoSize = True
        Me.RadioIRQTimer0NotUsed.Checked = True
        Me.RadioIRQTimer0NotUsed.Location = New System.Drawing.Point(6, 15)
        Me.RadioIRQTimer0NotUsed.Name = "RadioIRQTimer0NotUsed"
        Me.RadioIRQTimer0NotUsed.Size = New System.Drawing.Size(70, 17)
        Me.RadioIRQTimer0NotUsed.TabIndex = 0
        Me.RadioIRQTimer0NotUsed.TabStop = True
        Me.RadioIRQTimer0NotUsed.Text = "Not used"
        Me.RadioIRQTimer0NotUsed.UseVisualStyleBackColor = True
        '
        'GroupIRQExt1
        '
        Me.GroupIRQExt1.Controls.Add(Me.cbEXT1Prio)
        Me.GroupIRQExt1.Controls.Add(Me.RadioEnableExt1IRQ)
        Me.GroupIRQExt1.Controls.Add(Me.RadioIRQExt1NotUsed)
        Me.GroupIRQExt1.Location = New System.Drawing.Point(8, 47)
        Me.GroupIRQExt1.Name = "GroupIRQExt1"
        Me.GroupIRQExt1.Size = New System.Drawing.Size(622, 38)
        Me.GroupIRQExt1.TabIndex = 1
        Me.GroupIRQExt1.TabStop = False
        Me.GroupIRQExt1.Text = "Ext1 Interrupt"
        '
        'cbEXT1Prio
        '
        Me.cbEXT1Prio.AutoSize = True
        Me.cbEXT1Prio.Location = New System.Drawing.Point(321, 16)
        Me.cbEXT1Prio.Name = "cbEXT1Prio"
        Me.cbEXT1Prio.Size = New System.Drawing.Size(107, 17)
        Me.cbEXT1Prio.TabIndex = 2
        Me.cbEXT1Prio.Text = "High priority"
        Me.cbEXT1Prio.UseVisualStyleBackColor = True
        '
        'RadioEnableExt1IRQ
        '
        Me.RadioEnableExt1IRQ.AutoSize = True
        Me.RadioEnableExt1IRQ.Location = New System.Drawing.Point(124, 15)
        Me.RadioEnableExt1IRQ.Name = "RadioEnableExt1IRQ"
        Me.RadioEnableExt1IRQ.Size = New System.Drawing.Size(64, 17)
        Me.RadioEnableExt1IRQ.TabIndex = 1
        Me.RadioEnableExt1IRQ.Text = "Enable"
        Me.RadioEnableExt1IRQ.UseVisualStyleBackColor = True
        '
        'RadioIRQExt1NotUsed
        '
        Me.RadioIRQExt1NotUsed.AutoSize = True
        Me.RadioIRQExt1NotUsed.Checked = True
        Me.RadioIRQExt1NotUsed.Location = New System.Drawing.Point(6, 15)
        Me.RadioIRQExt1NotUsed.Name = "RadioIRQExt1NotUsed"
        Me.RadioIRQExt1NotUsed.Size = New System.Drawing.Size(70, 17)
        Me.RadioIRQExt1NotUsed.TabIndex = 0
        Me.RadioIRQExt1NotUsed.TabStop = True
        Me.RadioIRQExt1NotUsed.Text = "Not used"
        Me.RadioIRQExt1NotUsed.UseVisualStyleBackColor = True
        '
        'GroupIRQExt0
        '
        Me.GroupIRQExt0.Controls.Add(Me.cbEXT0Prio)
        Me.GroupIRQExt0.Controls.Add(Me.RadioEnableExt0IRQ)
        Me.GroupIRQExt0.Controls.Add(Me.RadioIRQExt0NotUsed)
        Me.GroupIRQExt0.Location = New System.Drawing.Point(8, 3)
        Me.GroupIRQExt0.Name = "GroupIRQExt0"
        Me.GroupIRQExt0.Size = New System.Drawing.Size(622, 38)
        Me.GroupIRQExt0.TabIndex = 0
        Me.GroupIRQExt0.TabStop = False
        Me.GroupIRQExt0.Text = "Ext0 Interrupt"
        '
        'cbEXT0Prio
        '
        Me.cbEXT0Prio.AutoSize = True
        Me.cbEXT0Prio.Location = New System.Drawing.Point(321, 16)
        Me.cbEXT0Prio.Name = "cbEXT0Prio"
        Me.cbEXT0Prio.Size = New System.Drawing.Size(107, 17)
        Me.cbEXT0Prio.TabIndex = 2
        Me.cbEXT0Prio.Text = "High priority"
        Me.cbEXT0Prio.UseVisualStyleBackColor = True
        '
        'RadioEnableExt0IRQ
        '
        Me.RadioEnableExt0IRQ.AutoSize = True
        Me.RadioEnableExt0IRQ.Location = New System.Drawing.Point(124, 15)
        Me.RadioEnableExt0IRQ.Name = "RadioEnableExt0IRQ"
        Me.RadioEnableExt0IRQ.Size = New System.Drawing.Size(64, 17)
        Me.RadioEnableExt0IRQ.TabIndex = 1
        Me.RadioEnableExt0IRQ.Text = "Enable"
        Me.RadioEnableExt0IRQ.UseVisualStyleBackColor = True
        '
        'RadioIRQExt0NotUsed
        '
        Me.RadioIRQExt0NotUsed.AutoSize = True
        Me.RadioIRQExt0NotUsed.Checked = True
        Me.RadioIRQExt0NotUsed.Location = New System.Drawing.Point(6, 15)
        Me.RadioIRQExt0NotUsed.Name = "RadioIRQExt0NotUsed"
        Me.RadioIRQExt0NotUsed.Size = New System.Drawing.Size(70, 17)
        Me.RadioIRQExt0NotUsed.TabIndex = 0
        Me.RadioIRQExt0NotUsed.TabStop = True
        Me.RadioIRQExt0NotUsed.Text = "Not used"
        Me.RadioIRQExt0NotUsed.UseVisualStyleBackColor = True
        '
        'DelayTab
        '
        Me.DelayTab.Controls.Add(Me.DelayContainer)
        Me.DelayTab.Controls.Add(Me.Panel1)
        Me.DelayTab.Controls.Add(Me.ToolBar1)
        Me.DelayTab.Location = New System.Drawing.Point(4, 32)
        Me.DelayTab.Name = "DelayTab"
        Me.DelayTab.Size = New System.Drawing.Size(639, 327)
        Me.DelayTab.TabImage = Global.My.Resources.Resources.hourglass_16x16
        Me.DelayTab.TabIndex = 2
        Me.DelayTab.Text = "Multiple Timer"
        Me.DelayTab.Visible = False
        '
        'DelayContainer
        '
        Me.DelayContainer.AutoScroll = True
        Me.DelayContainer.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.DelayContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DelayContainer.Location = New System.Drawing.Point(0, 46)
        Me.DelayContainer.Name = "DelayContainer"
        Me.DelayContainer.Size = New System.Drawing.Size(639, 281)
        Me.DelayContainer.TabIndex = 3
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel1.Controls.Add(Me.LblDelayMulAcc)
        Me.Panel1.Controls.Add(Me.LblLabelInProgram)
        Me.Panel1.Controls.Add(Me.LblDelayInMs)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(639, 22)
        Me.Panel1.TabIndex = 4
        '
        'LblDelayMulAcc
        '
        Me.LblDelayMulAcc.AutoSize = True
        Me.LblDelayMulAcc.BackColor = System.Drawing.Color.Transparent
        Me.LblDelayMulAcc.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.LblDelayMulAcc.Location = New System.Drawing.Point(320, 4)
        Me.LblDelayMulAcc.Name = "LblDelayMulAcc"
        Me.LblDelayMulAcc.Size = New System.Drawing.Size(103, 13)
        Me.LblDelayMulAcc.TabIndex = 2
        Me.LblDelayMulAcc.Text = "Multiplied accuracy"
        '
        'LblLabelInProgram
        '
        Me.LblLabelInProgram.AutoSize = True
        Me.LblLabelInProgram.BackColor = System.Drawing.Color.Transparent
        Me.LblLabelInProgram.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.LblLabelInProgram.Location = New System.Drawing.Point(162, 4)
        Me.LblLabelInProgram.Name = "LblLabelInProgram"
        Me.LblLabelInProgram.Size = New System.Drawing.Size(85, 13)
        Me.LblLabelInProgram.TabIndex = 1
        Me.LblLabelInProgram.Text = "Name of Label"
        '
        'LblDelayInMs
        '
        Me.LblDelayInMs.AutoSize = True
        Me.LblDelayInMs.BackColor = System.Drawing.Color.Transparent
        Me.LblDelayInMs.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.LblDelayInMs.Location = New System.Drawing.Point(8, 4)
        Me.LblDelayInMs.Name = "LblDelayInMs"
        Me.LblDelayInMs.Size = New System.Drawing.Size(61, 13)
        Me.LblDelayInMs.TabIndex = 0
        Me.LblDelayInMs.Text = "Delay in ms"
        '
        'ToolBar1
        '
        Me.ToolBar1.Guid = New System.Guid("66bef632-a9bd-4fd2-9470-5f64a65eaaed")
        Me.ToolBar1.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnAddDelay, Me.BtnDeleteDelay})
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Renderer = New TD.SandBar.WhidbeyRenderer
        Me.ToolBar1.Size = New System.Drawing.Size(639, 24)
        Me.ToolBar1.TabIndex = 2
        Me.ToolBar1.Text = "ToolBar1"
        '
        'BtnAddDelay
        '
        CType(Me.BtnAddDelay, TD.SandBar.ImageItemBase).Image = Global.My.Resources.Resources.add2_16x16
        CType(Me.BtnAddDelay, TD.SandBar.ToolbarItemBase).Text = "Add Delay"
        '
        'BtnDeleteDelay
        '
        CType(Me.BtnDeleteDelay, TD.SandBar.ImageItemBase).Image = Global.My.Resources.Resources.delete2
        CType(Me.BtnDeleteDelay, TD.SandBar.ToolbarItemBase).Text = "Delete Delay"
        '
        'GeneralTab
        '
        Me.GeneralTab.Controls.Add(Me.LcdGroupTiming)
        Me.GeneralTab.Controls.Add(Me.LcdGroupDataLines)
        Me.GeneralTab.Controls.Add(Me.LcdGroupCountOfDisplayLines)
        Me.GeneralTab.Controls.Add(Me.LcdGroupSpecialChars)
        Me.GeneralTab.Controls.Add(Me.LcdGroupConnection)
        Me.GeneralTab.Controls.Add(Me.GroupLCDGeneral)
        Me.GeneralTab.Location = New System.Drawing.Point(4, 32)
        Me.GeneralTab.Name = "GeneralTab"
        Me.GeneralTab.Size = New System.Drawing.Size(639, 327)
        Me.GeneralTab.TabImage = Global.My.Resources.Resources.lcd3_16x16
        Me.GeneralTab.TabIndex = 3
        Me.GeneralTab.Text = "LCD/Character Display"
        Me.GeneralTab.Visible = False
        '
        'LcdGroupTiming
        '
        Me.LcdGroupTiming.Controls.Add(Me.LcdTextboxSendDelay)
        Me.LcdGroupTiming.Controls.Add(Me.LblLCDSendDelay)
        Me.LcdGroupTiming.Enabled = False
        Me.LcdGroupTiming.Location = New System.Drawing.Point(226, 4)
        Me.LcdGroupTiming.Name = "LcdGroupTiming"
        Me.LcdGroupTiming.Size = New System.Drawing.Size(228, 38)
        Me.LcdGroupTiming.TabIndex = 57
        Me.LcdGroupTiming.TabStop = False
        Me.LcdGroupTiming.Text = "Timing"
        '
        'LcdTextboxSendDelay
        '
        Me.LcdTextboxSendDelay.Location = New System.Drawing.Point(184, 13)
        Me.LcdTextboxSendDelay.Name = "LcdTextboxSendDelay"
        Me.LcdTextboxSendDelay.Size = New System.Drawing.Size(29, 20)
        Me.LcdTextboxSendDelay.TabIndex = 20
        Me.LcdTextboxSendDelay.Text = "50"
        '
        'LblLCDSendDelay
        '
        Me.LblLCDSendDelay.AutoSize = True
        Me.LblLCDSendDelay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLCDSendDelay.Location = New System.Drawing.Point(6, 16)
        Me.LblLCDSendDelay.Name = "LblLCDSendDelay"
        Me.LblLCDSendDelay.Size = New System.Drawing.Size(92, 13)
        Me.LblLCDSendDelay.TabIndex = 21
        Me.LblLCDSendDelay.Text = "Send delay in µs:"
        '
        'LcdGroupDataLines
        '
        Me.LcdGroupDataLines.Controls.Add(Me.LcdRadio8Wire)
        Me.LcdGroupDataLines.Controls.Add(Me.LcdRadio4Wire)
        Me.LcdGroupDataLines.Controls.Add(Me.LblLCDData0)
        Me.LcdGroupDataLines.Controls.Add(Me.LcdTextBoxData4)
        Me.LcdGroupDataLines.Controls.Add(Me.LcdTextBoxData0)
        Me.LcdGroupDataLines.Controls.Add(Me.LblLCDData4)
        Me.LcdGroupDataLines.Controls.Add(Me.LblLCDData1)
        Me.LcdGroupDataLines.Controls.Add(Me.LcdTextBoxData5)
        Me.LcdGroupDataLines.Controls.Add(Me.LcdTextBoxData1)
        Me.LcdGroupDataLines.Controls.Add(Me.LblLCDData5)
        Me.LcdGroupDataLines.Controls.Add(Me.LblLCDData2)
        Me.LcdGroupDataLines.Controls.Add(Me.LcdTextBoxData6)
        Me.LcdGroupDataLines.Controls.Add(Me.LcdTextBoxData2)
        Me.LcdGroupDataLines.Controls.Add(Me.LblLCDData6)
        Me.LcdGroupDataLines.Controls.Add(Me.LblLCDData3)
        Me.LcdGroupDataLines.Controls.Add(Me.LcdTextBoxData7)
        Me.LcdGroupDataLines.Controls.Add(Me.LcdTextBoxData3)
        Me.LcdGroupDataLines.Controls.Add(Me.LblLCDData7)
        Me.LcdGroupDataLines.Enabled = False
        Me.LcdGroupDataLines.Location = New System.Drawing.Point(460, 4)
        Me.LcdGroupDataLines.Name = "LcdGroupDataLines"
        Me.LcdGroupDataLines.Size = New System.Drawing.Size(170, 292)
        Me.LcdGroupDataLines.TabIndex = 25
        Me.LcdGroupDataLines.TabStop = False
        Me.LcdGroupDataLines.Text = "Data lines"
        '
        'LcdRadio8Wire
        '
        Me.LcdRadio8Wire.AutoSize = True
        Me.LcdRadio8Wire.Checked = True
        Me.LcdRadio8Wire.Location = New System.Drawing.Point(17, 42)
        Me.LcdRadio8Wire.Name = "LcdRadio8Wire"
        Me.LcdRadio8Wire.Size = New System.Drawing.Size(56, 17)
        Me.LcdRadio8Wire.TabIndex = 39
        Me.LcdRadio8Wire.TabStop = True
        Me.LcdRadio8Wire.Text = "8-Bit"
        Me.LcdRadio8Wire.UseVisualStyleBackColor = True
        '
        'LcdRadio4Wire
        '
        Me.LcdRadio4Wire.AutoSize = True
        Me.LcdRadio4Wire.Location = New System.Drawing.Point(17, 21)
        Me.LcdRadio4Wire.Name = "LcdRadio4Wire"
        Me.LcdRadio4Wire.Size = New System.Drawing.Size(56, 17)
        Me.LcdRadio4Wire.TabIndex = 38
        Me.LcdRadio4Wire.Text = "4-Bit"
        Me.LcdRadio4Wire.UseVisualStyleBackColor = True
        '
        'LblLCDData0
        '
        Me.LblLCDData0.AutoSize = True
        Me.LblLCDData0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLCDData0.Location = New System.Drawing.Point(15, 248)
        Me.LblLCDData0.Name = "LblLCDData0"
        Me.LblLCDData0.Size = New System.Drawing.Size(39, 13)
        Me.LblLCDData0.TabIndex = 37
        Me.LblLCDData0.Text = "Data 0"
        '
        'LcdTextBoxData4
        '
        Me.LcdTextBoxData4.Location = New System.Drawing.Point(120, 142)
        Me.LcdTextBoxData4.Name = "LcdTextBoxData4"
        Me.LcdTextBoxData4.Size = New System.Drawing.Size(35, 20)
        Me.LcdTextBoxData4.TabIndex = 35
        Me.LcdTextBoxData4.Text = "P0.0"
        '
        'LcdTextBoxData0
        '
        Me.LcdTextBoxData0.Location = New System.Drawing.Point(120, 246)
        Me.LcdTextBoxData0.Name = "LcdTextBoxData0"
        Me.LcdTextBoxData0.Size = New System.Drawing.Size(35, 20)
        Me.LcdTextBoxData0.TabIndex = 34
        Me.LcdTextBoxData0.Text = "P1.0"
        '
        'LblLCDData4
        '
        Me.LblLCDData4.AutoSize = True
        Me.LblLCDData4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLCDData4.Location = New System.Drawing.Point(15, 145)
        Me.LblLCDData4.Name = "LblLCDData4"
        Me.LblLCDData4.Size = New System.Drawing.Size(39, 13)
        Me.LblLCDData4.TabIndex = 36
        Me.LblLCDData4.Text = "Data 4"
        '
        'LblLCDData1
        '
        Me.LblLCDData1.AutoSize = True
        Me.LblLCDData1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLCDData1.Location = New System.Drawing.Point(15, 223)
        Me.LblLCDData1.Name = "LblLCDData1"
        Me.LblLCDData1.Size = New System.Drawing.Size(39, 13)
        Me.LblLCDData1.TabIndex = 33
        Me.LblLCDData1.Text = "Data 1"
        '
        'LcdTextBoxData5
        '
        Me.LcdTextBoxData5.Location = New System.Drawing.Point(120, 116)
        Me.LcdTextBoxData5.Name = "LcdTextBoxData5"
        Me.LcdTextBoxData5.Size = New System.Drawing.Size(35, 20)
        Me.LcdTextBoxData5.TabIndex = 31
        Me.LcdTextBoxData5.Text = "P0.1"
        '
        'LcdTextBoxData1
        '
        Me.LcdTextBoxData1.Location = New System.Drawing.Point(120, 220)
        Me.LcdTextBoxData1.Name = "LcdTextBoxData1"
        Me.LcdTextBoxData1.Size = New System.Drawing.Size(35, 20)
        Me.LcdTextBoxData1.TabIndex = 30
        Me.LcdTextBoxData1.Text = "P1.1"
        '
        'LblLCDData5
        '
        Me.LblLCDData5.AutoSize = True
        Me.LblLCDData5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLCDData5.Location = New System.Drawing.Point(15, 119)
        Me.LblLCDData5.Name = "LblLCDData5"
        Me.LblLCDData5.Size = New System.Drawing.Size(39, 13)
        Me.LblLCDData5.TabIndex = 32
        Me.LblLCDData5.Text = "Data 5"
        '
        'LblLCDData2
        '
        Me.LblLCDData2.AutoSize = True
        Me.LblLCDData2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLCDData2.Location = New System.Drawing.Point(15, 197)
        Me.LblLCDData2.Name = "LblLCDData2"
        Me.LblLCDData2.Size = New System.Drawing.Size(39, 13)
        Me.LblLCDData2.TabIndex = 29
        Me.LblLCDData2.Text = "Data 2"
        '
        'LcdTextBoxData6
        '
        Me.LcdTextBoxData6.Location = New System.Drawing.Point(120, 90)
        Me.LcdTextBoxData6.Name = "LcdTextBoxData6"
        Me.LcdTextBoxData6.Size = New System.Drawing.Size(35, 20)
        Me.LcdTextBoxData6.TabIndex = 27
        Me.LcdTextBoxData6.Text = "P0.2"
        '
        'LcdTextBoxData2
        '
        Me.LcdTextBoxData2.Location = New System.Drawing.Point(120, 194)
        Me.LcdTextBoxData2.Name = "LcdTextBoxData2"
        Me.LcdTextBoxData2.Size = New System.Drawing.Size(35, 20)
        Me.LcdTextBoxData2.TabIndex = 26
        Me.LcdTextBoxData2.Text = "P1.2"
        '
        'LblLCDData6
        '
        Me.LblLCDData6.AutoSize = True
        Me.LblLCDData6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLCDData6.Location = New System.Drawing.Point(15, 93)
        Me.LblLCDData6.Name = "LblLCDData6"
        Me.LblLCDData6.Size = New System.Drawing.Size(39, 13)
        Me.LblLCDData6.TabIndex = 28
        Me.LblLCDData6.Text = "Data 6"
        '
        'LblLCDData3
        '
        Me.LblLCDData3.AutoSize = True
        Me.LblLCDData3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLCDData3.Location = New System.Drawing.Point(15, 171)
        Me.LblLCDData3.Name = "LblLCDData3"
        Me.LblLCDData3.Size = New System.Drawing.Size(39, 13)
        Me.LblLCDData3.TabIndex = 25
        Me.LblLCDData3.Text = "Data 3"
        '
        'LcdTextBoxData7
        '
        Me.LcdTextBoxData7.Location = New System.Drawing.Point(120, 64)
        Me.LcdTextBoxData7.Name = "LcdTextBoxData7"
        Me.LcdTextBoxData7.Size = New System.Drawing.Size(35, 20)
        Me.LcdTextBoxData7.TabIndex = 23
        Me.LcdTextBoxData7.Text = "P0.3"
        '
        'LcdTextBoxData3
        '
        Me.LcdTextBoxData3.Location = New System.Drawing.Point(120, 168)
        Me.LcdTextBoxData3.Name = "LcdTextBoxData3"
        Me.LcdTextBoxData3.Size = New System.Drawing.Size(35, 20)
        Me.LcdTextBoxData3.TabIndex = 22
        Me.LcdTextBoxData3.Text = "P1.3"
        '
        'LblLCDData7
        '
        Me.LblLCDData7.AutoSize = True
        Me.LblLCDData7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLCDData7.Location = New System.Drawing.Point(15, 67)
        Me.LblLCDData7.Name = "LblLCDData7"
        Me.LblLCDData7.Size = New System.Drawing.Size(39, 13)
        Me.LblLCDData7.TabIndex = 24
        Me.LblLCDData7.Text = "Data 7"
        '
        'LcdGroupCountOfDisplayLines
        '
        Me.LcdGroupCountOfDisplayLines.Controls.Add(Me.LcdTextboxRow2Address)
        Me.LcdGroupCountOfDisplayLines.Controls.Add(Me.LcdRadio4LineDisplay)
        Me.LcdGroupCountOfDisplayLines.Controls.Add(Me.LabelAddressOfLine1)
        Me.LcdGroupCountOfDisplayLines.Controls.Add(Me.LcdTextboxRow1Address)
        Me.LcdGroupCountOfDisplayLines.Controls.Add(Me.LcdRadio3LineDisplay)
        Me.LcdGroupCountOfDisplayLines.Controls.Add(Me.LcdTextboxRow0Address)
        Me.LcdGroupCountOfDisplayLines.Controls.Add(Me.LabelAddressOfLine4)
        Me.LcdGroupCountOfDisplayLines.Controls.Add(Me.LabelAddressOfLine2)
        Me.LcdGroupCountOfDisplayLines.Controls.Add(Me.LcdRadio1LineDisplay)
        Me.LcdGroupCountOfDisplayLines.Controls.Add(Me.LcdTextboxRow3Address)
        Me.LcdGroupCountOfDisplayLines.Controls.Add(Me.LcdRadio2LineDisplay)
        Me.LcdGroupCountOfDisplayLines.Controls.Add(Me.LabelAddressOfLine3)
        Me.LcdGroupCountOfDisplayLines.Enabled = False
        Me.LcdGroupCountOfDisplayLines.Location = New System.Drawing.Point(8, 144)
        Me.LcdGroupCountOfDisplayLines.Name = "LcdGroupCountOfDisplayLines"
        Me.LcdGroupCountOfDisplayLines.Size = New System.Drawing.Size(213, 152)
        Me.LcdGroupCountOfDisplayLines.TabIndex = 56
        Me.LcdGroupCountOfDisplayLines.TabStop = False
        Me.LcdGroupCountOfDisplayLines.Text = "Lines and Line Memaddress"
        '
        'LcdTextboxRow2Address
        '
        Me.LcdTextboxRow2Address.Enabled = False
        Me.LcdTextboxRow2Address.Location = New System.Drawing.Point(156, 96)
        Me.LcdTextboxRow2Address.Name = "LcdTextboxRow2Address"
        Me.LcdTextboxRow2Address.Size = New System.Drawing.Size(34, 20)
        Me.LcdTextboxRow2Address.TabIndex = 50
        Me.LcdTextboxRow2Address.Text = "0x00"
        '
        'LcdRadio4LineDisplay
        '
        Me.LcdRadio4LineDisplay.AutoSize = True
        Me.LcdRadio4LineDisplay.Location = New System.Drawing.Point(123, 19)
        Me.LcdRadio4LineDisplay.Name = "LcdRadio4LineDisplay"
        Me.LcdRadio4LineDisplay.Size = New System.Drawing.Size(31, 17)
        Me.LcdRadio4LineDisplay.TabIndex = 55
        Me.LcdRadio4LineDisplay.Text = "4"
        Me.LcdRadio4LineDisplay.UseVisualStyleBackColor = True
        '
        'LabelAddressOfLine1
        '
        Me.LabelAddressOfLine1.AutoSize = True
        Me.LabelAddressOfLine1.Enabled = False
        Me.LabelAddressOfLine1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAddressOfLine1.Location = New System.Drawing.Point(9, 47)
        Me.LabelAddressOfLine1.Name = "LabelAddressOfLine1"
        Me.LabelAddressOfLine1.Size = New System.Drawing.Size(88, 13)
        Me.LabelAddressOfLine1.TabIndex = 21
        Me.LabelAddressOfLine1.Text = "Address of Line 1"
        '
        'LcdTextboxRow1Address
        '
        Me.LcdTextboxRow1Address.Enabled = False
        Me.LcdTextboxRow1Address.Location = New System.Drawing.Point(156, 70)
        Me.LcdTextboxRow1Address.Name = "LcdTextboxRow1Address"
        Me.LcdTextboxRow1Address.Size = New System.Drawing.Size(34, 20)
        Me.LcdTextboxRow1Address.TabIndex = 48
        Me.LcdTextboxRow1Address.Text = "0x00"
        '
        'LcdRadio3LineDisplay
        '
        Me.LcdRadio3LineDisplay.AutoSize = True
        Me.LcdRadio3LineDisplay.Location = New System.Drawing.Point(86, 19)
        Me.LcdRadio3LineDisplay.Name = "LcdRadio3LineDisplay"
        Me.LcdRadio3LineDisplay.Size = New System.Drawing.Size(31, 17)
        Me.LcdRadio3LineDisplay.TabIndex = 54
        Me.LcdRadio3LineDisplay.Text = "3"
        Me.LcdRadio3LineDisplay.UseVisualStyleBackColor = True
        '
        'LcdTextboxRow0Address
        '
        Me.LcdTextboxRow0Address.Enabled = False
        Me.LcdTextboxRow0Address.Location = New System.Drawing.Point(156, 44)
        Me.LcdTextboxRow0Address.Name = "LcdTextboxRow0Address"
        Me.LcdTextboxRow0Address.Size = New System.Drawing.Size(34, 20)
        Me.LcdTextboxRow0Address.TabIndex = 20
        Me.LcdTextboxRow0Address.Text = "0x00"
        '
        'LabelAddressOfLine4
        '
        Me.LabelAddressOfLine4.AutoSize = True
        Me.LabelAddressOfLine4.Enabled = False
        Me.LabelAddressOfLine4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAddressOfLine4.Location = New System.Drawing.Point(9, 125)
        Me.LabelAddressOfLine4.Name = "LabelAddressOfLine4"
        Me.LabelAddressOfLine4.Size = New System.Drawing.Size(88, 13)
        Me.LabelAddressOfLine4.TabIndex = 53
        Me.LabelAddressOfLine4.Text = "Address of Line 4"
        '
        'LabelAddressOfLine2
        '
        Me.LabelAddressOfLine2.AutoSize = True
        Me.LabelAddressOfLine2.Enabled = False
        Me.LabelAddressOfLine2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAddressOfLine2.Location = New System.Drawing.Point(9, 73)
        Me.LabelAddressOfLine2.Name = "LabelAddressOfLine2"
        Me.LabelAddressOfLine2.Size = New System.Drawing.Size(88, 13)
        Me.LabelAddressOfLine2.TabIndex = 49
        Me.LabelAddressOfLine2.Text = "Address of Line 2"
        '
        'LcdRadio1LineDisplay
        '
        Me.LcdRadio1LineDisplay.AutoSize = True
        Me.LcdRadio1LineDisplay.Checked = True
        Me.LcdRadio1LineDisplay.Location = New System.Drawing.Point(12, 19)
        Me.LcdRadio1LineDisplay.Name = "LcdRadio1LineDisplay"
        Me.LcdRadio1LineDisplay.Size = New System.Drawing.Size(31, 17)
        Me.LcdRadio1LineDisplay.TabIndex = 46
        Me.LcdRadio1LineDisplay.TabStop = True
        Me.LcdRadio1LineDisplay.Text = "1"
        Me.LcdRadio1LineDisplay.UseVisualStyleBackColor = True
        '
        'LcdTextboxRow3Address
        '
        Me.LcdTextboxRow3Address.Enabled = False
        Me.LcdTextboxRow3Address.Location = New System.Drawing.Point(156, 122)
        Me.LcdTextboxRow3Address.Name = "LcdTextboxRow3Address"
        Me.LcdTextboxRow3Address.Size = New System.Drawing.Size(34, 20)
        Me.LcdTextboxRow3Address.TabIndex = 52
        Me.LcdTextboxRow3Address.Text = "0x00"
        '
        'LcdRadio2LineDisplay
        '
        Me.LcdRadio2LineDisplay.AutoSize = True
        Me.LcdRadio2LineDisplay.Location = New System.Drawing.Point(49, 19)
        Me.LcdRadio2LineDisplay.Name = "LcdRadio2LineDisplay"
        Me.LcdRadio2LineDisplay.Size = New System.Drawing.Size(31, 17)
        Me.LcdRadio2LineDisplay.TabIndex = 45
        Me.LcdRadio2LineDisplay.Text = "2"
        Me.LcdRadio2LineDisplay.UseVisualStyleBackColor = True
        '
        'LabelAddressOfLine3
        '
        Me.LabelAddressOfLine3.AutoSize = True
        Me.LabelAddressOfLine3.Enabled = False
        Me.LabelAddressOfLine3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAddressOfLine3.Location = New System.Drawing.Point(9, 99)
        Me.LabelAddressOfLine3.Name = "LabelAddressOfLine3"
        Me.LabelAddressOfLine3.Size = New System.Drawing.Size(88, 13)
        Me.LabelAddressOfLine3.TabIndex = 51
        Me.LabelAddressOfLine3.Text = "Address of Line 3"
        '
        'LcdGroupSpecialChars
        '
        Me.LcdGroupSpecialChars.Controls.Add(Me.BtnLoadLCD)
        Me.LcdGroupSpecialChars.Controls.Add(Me.BtnSaveLCD)
        Me.LcdGroupSpecialChars.Controls.Add(Me.LcdCheckboxUserChars)
        Me.LcdGroupSpecialChars.Enabled = False
        Me.LcdGroupSpecialChars.Location = New System.Drawing.Point(227, 48)
        Me.LcdGroupSpecialChars.Name = "LcdGroupSpecialChars"
        Me.LcdGroupSpecialChars.Size = New System.Drawing.Size(227, 248)
        Me.LcdGroupSpecialChars.TabIndex = 23
        Me.LcdGroupSpecialChars.TabStop = False
        Me.LcdGroupSpecialChars.Text = "Special Characters"
        '
        'BtnLoadLCD
        '
        Me.BtnLoadLCD.Image = Global.My.Resources.Resources.folder_out
        Me.BtnLoadLCD.Location = New System.Drawing.Point(182, 38)
        Me.BtnLoadLCD.Name = "BtnLoadLCD"
        Me.BtnLoadLCD.Size = New System.Drawing.Size(30, 24)
        Me.BtnLoadLCD.TabIndex = 2
        Me.BtnLoadLCD.UseVisualStyleBackColor = True
        '
        'BtnSaveLCD
        '
        Me.BtnSaveLCD.Image = Global.My.Resources.Resources.disk_blue
        Me.BtnSaveLCD.Location = New System.Drawing.Point(182, 68)
        Me.BtnSaveLCD.Name = "BtnSaveLCD"
        Me.BtnSaveLCD.Size = New System.Drawing.Size(30, 24)
        Me.BtnSaveLCD.TabIndex = 1
        Me.BtnSaveLCD.UseVisualStyleBackColor = True
        '
        'LcdCheckboxUserChars
        '
        Me.LcdCheckboxUserChars.AutoSize = True
        Me.LcdCheckboxUserChars.Location = New System.Drawing.Point(20, 17)
        Me.LcdCheckboxUserChars.Name = "LcdCheckboxUserChars"
        Me.LcdCheckboxUserChars.Size = New System.Drawing.Size(146, 17)
        Me.LcdCheckboxUserChars.TabIndex = 0
        Me.LcdCheckboxUserChars.Text = "Individual characters"
        Me.LcdCheckboxUserChars.UseVisualStyleBackColor = True
        '
        'LcdGroupConnection
        '
        Me.LcdGroupConnection.Controls.Add(Me.LcdTextboxEnable)
        Me.LcdGroupConnection.Controls.Add(Me.LblLCDEnable)
        Me.LcdGroupConnection.Controls.Add(Me.LcdTextboxReadWrite)
        Me.LcdGroupConnection.Controls.Add(Me.LblLCDReadWrite)
        Me.LcdGroupConnection.Controls.Add(Me.LcdTextboxRegisterSelect)
        Me.LcdGroupConnection.Controls.Add(Me.LblLCDRegSelect)
        Me.LcdGroupConnection.Enabled = False
        Me.LcdGroupConnection.Location = New System.Drawing.Point(8, 48)
        Me.LcdGroupConnection.Name = "LcdGroupConnection"
        Me.LcdGroupConnection.Size = New System.Drawing.Size(212, 92)
        Me.LcdGroupConnection.TabIndex = 1
        Me.LcdGroupConnection.TabStop = False
        Me.LcdGroupConnection.Text = "Connection"
        '
        'LcdTextboxEnable
        '
        Me.LcdTextboxEnable.Location = New System.Drawing.Point(156, 66)
        Me.LcdTextboxEnable.Name = "LcdTextboxEnable"
        Me.LcdTextboxEnable.Size = New System.Drawing.Size(34, 20)
        Me.LcdTextboxEnable.TabIndex = 41
        Me.LcdTextboxEnable.Text = "P1.4"
        '
        'LblLCDEnable
        '
        Me.LblLCDEnable.AutoSize = True
        Me.LblLCDEnable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLCDEnable.Location = New System.Drawing.Point(11, 69)
        Me.LblLCDEnable.Name = "LblLCDEnable"
        Me.LblLCDEnable.Size = New System.Drawing.Size(40, 13)
        Me.LblLCDEnable.TabIndex = 42
        Me.LblLCDEnable.Text = "Enable"
        '
        'LcdTextboxReadWrite
        '
        Me.LcdTextboxReadWrite.Location = New System.Drawing.Point(156, 40)
        Me.LcdTextboxReadWrite.Name = "LcdTextboxReadWrite"
        Me.LcdTextboxReadWrite.Size = New System.Drawing.Size(34, 20)
        Me.LcdTextboxReadWrite.TabIndex = 39
        Me.LcdTextboxReadWrite.Text = "P1.5"
        '
        'LblLCDReadWrite
        '
        Me.LblLCDReadWrite.AutoSize = True
        Me.LblLCDReadWrite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLCDReadWrite.Location = New System.Drawing.Point(9, 43)
        Me.LblLCDReadWrite.Name = "LblLCDReadWrite"
        Me.LblLCDReadWrite.Size = New System.Drawing.Size(63, 13)
        Me.LblLCDReadWrite.TabIndex = 40
        Me.LblLCDReadWrite.Text = "Read/Write"
        '
        'LcdTextboxRegisterSelect
        '
        Me.LcdTextboxRegisterSelect.Location = New System.Drawing.Point(156, 14)
        Me.LcdTextboxRegisterSelect.Name = "LcdTextboxRegisterSelect"
        Me.LcdTextboxRegisterSelect.Size = New System.Drawing.Size(34, 20)
        Me.LcdTextboxRegisterSelect.TabIndex = 37
        Me.LcdTextboxRegisterSelect.Text = "P1.6"
        '
        'LblLCDRegSelect
        '
        Me.LblLCDRegSelect.AutoSize = True
        Me.LblLCDRegSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLCDRegSelect.Location = New System.Drawing.Point(9, 17)
        Me.LblLCDRegSelect.Name = "LblLCDRegSelect"
        Me.LblLCDRegSelect.Size = New System.Drawing.Size(63, 13)
        Me.LblLCDRegSelect.TabIndex = 38
        Me.LblLCDRegSelect.Text = "Register Select"
        '
        'GroupLCDGeneral
        '
        Me.GroupLCDGeneral.Controls.Add(Me.RadioLCDCreateCode)
        Me.GroupLCDGeneral.Controls.Add(Me.RadioLCDNotUsed)
        Me.GroupLCDGeneral.Location = New System.Drawing.Point(8, 4)
        Me.GroupLCDGeneral.Name = "GroupLCDGeneral"
        Me.GroupLCDGeneral.Size = New System.Drawing.Size(212, 38)
        Me.GroupLCDGeneral.TabIndex = 0
        Me.GroupLCDGeneral.TabStop = False
        Me.GroupLCDGeneral.Text = "Character Display"
        '
        'RadioLCDCreateCode
        '
        Me.RadioLCDCreateCode.AutoSize = True
        Me.RadioLCDCreateCode.Location = New System.Drawing.Point(106, 14)
        Me.RadioLCDCreateCode.Name = "RadioLCDCreateCode"
        Me.RadioLCDCreateCode.Size = New System.Drawing.Size(84, 17)
        Me.RadioLCDCreateCode.TabIndex = 2
        Me.RadioLCDCreateCode.Text = "Create code"
        Me.RadioLCDCreateCode.UseVisualStyleBackColor = True
        '
        'RadioLCDNotUsed
        '
        Me.RadioLCDNotUsed.AutoSize = True
        Me.RadioLCDNotUsed.Checked = True
        Me.RadioLCDNotUsed.Location = New System.Drawing.Point(12, 14)
        Me.RadioLCDNotUsed.Name = "RadioLCDNotUsed"
        Me.RadioLCDNotUsed.Size = New System.Drawing.Size(70, 17)
        Me.RadioLCDNotUsed.TabIndex = 0
        Me.RadioLCDNotUsed.TabStop = True
        Me.RadioLCDNotUsed.Text = "Not used"
        Me.RadioLCDNotUsed.UseVisualStyleBackColor = True
        '
        'LblInfo
        '
        Me.LblInfo.AutoSize = True
        Me.LblInfo.Location = New System.Drawing.Point(1, 366)
        Me.LblInfo.Name = "LblInfo"
        Me.LblInfo.Size = New System.Drawing.Size(99, 13)
        Me.LblInfo.TabIndex = 3
        Me.LblInfo.Text = "Changes dangerous"
        '
        'CheckboxISPBoard
        '
        Me.CheckboxISPBoard.AutoSize = True
        Me.CheckboxISPBoard.Location = New System.Drawing.Point(4, 388)
        Me.CheckboxISPBoard.Name = "CheckboxISPBoard"
        Me.CheckboxISPBoard.Size = New System.Drawing.Size(205, 17)
        Me.CheckboxISPBoard.TabIndex = 4
        Me.CheckboxISPBoard.Text = "ISP board (connected to serial com 1)"
        Me.CheckboxISPBoard.UseVisualStyleBackColor = True
        '
        'BtnFinish
        '
        Me.BtnFinish.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnFinish.BackColor = System.Drawing.SystemColors.Control
        Me.BtnFinish.Location = New System.Drawing.Point(394, 377)
        Me.BtnFinish.Name = "BtnFinish"
        Me.BtnFinish.Size = New System.Drawing.Size(116, 36)
        Me.BtnFinish.TabIndex = 37
        Me.BtnFinish.Text = "OK"
        Me.BtnFinish.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(516, 377)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(116, 36)
        Me.BtnCancel.TabIndex = 36
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'Generator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(644, 425)
        Me.Controls.Add(Me.BtnFinish)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.CheckboxISPBoard)
        Me.Controls.Add(Me.LblInfo)
        Me.Controls.Add(Me.MainTabs)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Generator"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Factory Menu"
        Me.MainTabs.ResumeLayout(False)
        Me.LcdTab.ResumeLayout(False)
        Me.GroupIRQSerial.ResumeLayout(False)
        Me.GroupIRQSerial.PerformLayout()
        Me.GroupIRQTimer1.ResumeLayout(False)
        Me.GroupIRQTimer1.PerformLayout()
        Me.GroupIRQTimer0.ResumeLayout(False)
        Me.GroupIRQTimer0.PerformLayout()
        Me.GroupIRQExt1.ResumeLayout(False)
        Me.GroupIRQExt1.PerformLayout()
        Me.GroupIRQExt0.ResumeLayout(False)
        Me.GroupIRQExt0.PerformLayout()
        Me.DelayTab.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GeneralTab.ResumeLayout(False)
        Me.LcdGroupTiming.ResumeLayout(False)
        Me.LcdGroupTiming.PerformLayout()
        Me.LcdGroupDataLines.ResumeLayout(False)
        Me.LcdGroupDataLines.PerformLayout()
        Me.LcdGroupCountOfDisplayLines.ResumeLayout(False)
        Me.LcdGroupCountOfDisplayLines.PerformLayout()
        Me.LcdGroupSpecialChars.ResumeLayout(False)
        Me.LcdGroupSpecialChars.PerformLayout()
        Me.LcdGroupConnection.ResumeLayout(False)
        Me.LcdGroupConnection.PerformLayout()
        Me.GroupLCDGeneral.ResumeLayout(False)
        Me.GroupLCDGeneral.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
