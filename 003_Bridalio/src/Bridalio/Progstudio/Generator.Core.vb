Imports System.Text
Imports Bridalio.Localizer

Namespace Bridalio.Progstudio
Partial Public Class Generator
    Inherits System.Windows.Forms.Form
    Implements Bridalio.Localizer.ILanguageObserver

    Friend WithEvents ToolBar1 As TD.SandBar.ToolBar
    Friend WithEvents BtnAddDelay As TD.SandBar.ButtonItem
    Friend WithEvents DelayContainer As System.Windows.Forms.Panel
    Friend WithEvents BtnDeleteDelay As TD.SandBar.ButtonItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LblLabelInProgram As System.Windows.Forms.Label
    Friend WithEvents LblDelayInMs As System.Windows.Forms.Label
    Friend WithEvents LblDelayMulAcc As System.Windows.Forms.Label
    Friend WithEvents LblInfo As System.Windows.Forms.Label
    Friend WithEvents BtnLoadLCD As System.Windows.Forms.Button
    Friend WithEvents BtnSaveLCD As System.Windows.Forms.Button
    Friend WithEvents LabelAddressOfLine4 As System.Windows.Forms.Label
    Friend WithEvents LcdTextboxRow3Address As System.Windows.Forms.TextBox
    Friend WithEvents LabelAddressOfLine3 As System.Windows.Forms.Label
    Friend WithEvents LcdTextboxRow2Address As System.Windows.Forms.TextBox
    Friend WithEvents LabelAddressOfLine2 As System.Windows.Forms.Label
    Friend WithEvents LcdTextboxRow1Address As System.Windows.Forms.TextBox
    Friend WithEvents LcdRadio4LineDisplay As System.Windows.Forms.RadioButton
    Friend WithEvents LcdRadio3LineDisplay As System.Windows.Forms.RadioButton
    Friend WithEvents LcdGroupTiming As System.Windows.Forms.GroupBox
    Friend WithEvents LcdGroupCountOfDisplayLines As System.Windows.Forms.GroupBox
    Friend WithEvents CheckboxISPBoard As System.Windows.Forms.CheckBox
    Friend WithEvents BtnFinish As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button


    ''' <summary>
    ''' Base handling runs first, then the project settings are written. This happens on every
    ''' close, whichever button closed the window.
    ''' </summary>
    Protected Overrides Sub OnClosed(ByVal e As EventArgs)
        MyBase.OnClosed(e)

        ProjectSettings.Save()
    End Sub
#Region "Properties(Public)"
    ''' <summary>
    ''' Grösse des Codespeichers des Mikrokontrollers
    ''' </summary>
    ''' 
    Public Property MemorySize() As Integer
        Get
            Return DelayCount
        End Get
        Set(ByVal Value As Integer)
            DelayCount = Value
        End Set
    End Property


    Public Property Teiler() As Double
        Get
            Return LineCount
        End Get
        Set(ByVal value As Double)

            ' The incoming Double is compared before CInt rounds it. Setting 12.5 stores 12,
            ' because CInt rounds to even. Setting 12.5 again still counts as a change and reruns
            ' the update.
            If (LineCount <> value) Then
                LineCount = CInt(value)
                ' Delays are recomputed before the info text is built, so the label shows the
                ' state after the change.
                UpdateTimerDelays()

                LblInfo.Text = String.Format(StringProvider.Strings.ProjectManager.Generator.GeneratorFrequencyDividerInfoText, _
                    Quarz, Teiler)
            End If

        End Set
    End Property
    Public Property Quarz() As Double
        Get
            Return DelayAccFactor
        End Get
        Set(ByVal Value As Double)
            ' Timers and the info text are refreshed only when the value really differs. Assigning
            ' the same value costs nothing.
            If (Value <> DelayAccFactor) Then
                DelayAccFactor = Value
                UpdateTimerDelays()

                LblInfo.Text = String.Format(StringProvider.Strings.ProjectManager.Generator.GeneratorFrequencyDividerInfoText, _
                    Quarz, Teiler)

            End If
        End Set
    End Property
#End Region
#Region "Methods(Private)"
    Private Sub ApplyTimerTexts()
        IrqTab.Text = StringProvider.Strings.Microcontroller.Timer.Timer
        LblInfo.Text = String.Format(StringProvider.Strings.ProjectManager.Generator.GeneratorFrequencyDividerInfoText, _
                      Quarz, Teiler)
        ' Keep the GroupHeader assignment after the control's own LanguageChanged call, so any
        ' header text that call sets is replaced by the wizard's.
        UpdateTimer.LanguageChanged(Me)
        UpdateTimer.GroupHeader.Text = StringProvider.Strings.Microcontroller.Timer.TimerCounter0
        PollTimer.LanguageChanged(Me)
        PollTimer.GroupHeader.Text = StringProvider.Strings.Microcontroller.Timer.TimerCounter1
    End Sub

    Private Sub ApplyInterruptTexts()
        LcdTab.Text = StringProvider.Strings.Microcontroller.Interrupts.Interrupts
        GroupIRQExt0.Text = StringProvider.Strings.Microcontroller.Interrupts.ExternalInterrupt0
        GroupIRQExt1.Text = StringProvider.Strings.Microcontroller.Interrupts.ExternalInterrupt1
        GroupIRQTimer0.Text = StringProvider.Strings.Microcontroller.Interrupts.Timer0OverflowInterrupt
        GroupIRQTimer1.Text = StringProvider.Strings.Microcontroller.Interrupts.Timer1OverflowInterrupt
        GroupIRQSerial.Text = StringProvider.Strings.Microcontroller.Interrupts.SerialInterupt
        Dim irq_enabled As String = StringProvider.Strings.Common.Enabled
        Dim irq_unused As String = StringProvider.Strings.Common.Unused
        Dim irq_highprio As String = StringProvider.Strings.Microcontroller.Interrupts.SetToHigherPriority

        RadioEnableExt0IRQ.Text = irq_enabled
        RadioEnableExt1IRQ.Text = irq_enabled
        RadioEnableSerialIRQ.Text = irq_enabled
        RadioEnableTimer0IRQ.Text = irq_enabled
        RadioEnableTimer1IRQ.Text = irq_enabled
        RadioIRQExt0NotUsed.Text = irq_unused
        RadioIRQExt1NotUsed.Text = irq_unused
        RadioIRQSerialNotUsed.Text = irq_unused
        RadioIRQSerialNotUsed.Text = irq_unused
        RadioIRQTimer0NotUsed.Text = irq_unused
        RadioIRQTimer1NotUsed.Text = irq_unused

        cbEXT0Prio.Text = irq_highprio
        cbEXT1Prio.Text = irq_highprio
        cbSERPrio.Text = irq_highprio
        cbTimer0Prio.Text = irq_highprio
        cbTimer1Prio.Text = irq_highprio

    End Sub

    Private Sub ApplyDelayTexts()
        DelayTab.Text = StringProvider.Strings.ProjectManager.Generator.Delays.Delays
        BtnAddDelay.Text = StringProvider.Strings.ProjectManager.Generator.Delays.AddDelay
        BtnDeleteDelay.Text = StringProvider.Strings.ProjectManager.Generator.Delays.DeleteDelay
        LblDelayInMs.Text = StringProvider.Strings.ProjectManager.Generator.Delays.DelayInMs
        LblLabelInProgram.Text = StringProvider.Strings.ProjectManager.Generator.Delays.LabelOfDelay
        LblDelayMulAcc.Text = StringProvider.Strings.ProjectManager.Generator.Delays.DelayMultAccumulator

    End Sub

    Private Sub ApplyLcdTexts()

        Dim lcd_data As String = StringProvider.Strings.Common.Data
        Dim lcd_unused As String = StringProvider.Strings.Common.Unused
        Dim lcd_enabled As String = StringProvider.Strings.Common.Enabled

        GeneralTab.Text = StringProvider.Strings.ProjectManager.Generator.LCD.LCDisplay
        GroupLCDGeneral.Text = StringProvider.Strings.Common.General
        LcdGroupConnection.Text = StringProvider.Strings.ProjectManager.Generator.LCD.ConnectionConfiguration
        LcdGroupDataLines.Text = StringProvider.Strings.ProjectManager.Generator.LCD.DataLines
        LcdGroupSpecialChars.Text = StringProvider.Strings.ProjectManager.Generator.LCD.DefineSpecialCharacters
        RadioLCDNotUsed.Text = lcd_unused
        RadioLCDCreateCode.Text = StringProvider.Strings.ProjectManager.Generator.CreateCode
        LcdRadio4Wire.Text = StringProvider.Strings.ProjectManager.Generator.LCD.FourWire
        LcdRadio8Wire.Text = StringProvider.Strings.ProjectManager.Generator.LCD.EightWire
        LblLCDData0.Text = lcd_data & StringTable.StringTable.GetString(66536)
        LblLCDData1.Text = lcd_data & StringTable.StringTable.GetString(66544)
        LblLCDData2.Text = lcd_data & StringTable.StringTable.GetString(66552)
        LblLCDData3.Text = lcd_data & StringTable.StringTable.GetString(66560)
        LblLCDData4.Text = lcd_data & StringTable.StringTable.GetString(66568)
        LblLCDData5.Text = lcd_data & StringTable.StringTable.GetString(66576)
        LblLCDData6.Text = lcd_data & StringTable.StringTable.GetString(66584)
        LblLCDData7.Text = lcd_data & StringTable.StringTable.GetString(66592)
        LblLCDEnable.Text = lcd_enabled
        LblLCDReadWrite.Text = StringProvider.Strings.ProjectManager.Generator.LCD.ReadWrite
        LblLCDRegSelect.Text = StringProvider.Strings.ProjectManager.Generator.LCD.RegisterSelect
        LcdGroupTiming.Text = StringProvider.Strings.ProjectManager.Generator.LCD.Timing
        LblLCDSendDelay.Text = StringProvider.Strings.ProjectManager.Generator.LCD.SendDelay
        LcdGroupCountOfDisplayLines.Text = StringProvider.Strings.ProjectManager.Generator.LCD.CountOfDisplayLines
        LabelAddressOfLine1.Text = StringProvider.Strings.ProjectManager.Generator.LCD.AddressOfLcdLine1
        LabelAddressOfLine2.Text = StringProvider.Strings.ProjectManager.Generator.LCD.AddressOfLcdLine2
        LabelAddressOfLine3.Text = StringProvider.Strings.ProjectManager.Generator.LCD.AddressOfLcdLine3
        LabelAddressOfLine4.Text = StringProvider.Strings.ProjectManager.Generator.LCD.AddressOfLcdLine4
        LcdCheckboxUserChars.Text = StringProvider.Strings.ProjectManager.Generator.LCD.DefineSpecialCharacters
    End Sub

    ''' <summary>
    ''' Called whenever the display language changes. Every visible caption is rewritten from
    ''' StringProvider, so strings set elsewhere on these controls are lost.
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged
        Text = StringProvider.Strings.ProjectManager.Generator.SourceGenerator
        BtnFinish.Text = StringProvider.Strings.Common.Finish
        CheckboxISPBoard.Text = StringProvider.Strings.ProjectManager.Generator.GenerateCodeForBridalioISPBoard

        ApplyTimerTexts()
        ApplyInterruptTexts()
        ApplyDelayTexts()
        ApplyLcdTexts()
    End Sub

#End Region
#Region "Methods(Public)"
    ''' <summary>
    ''' Generiert die Daten <see cref="GeneratedData">GeneratedData</see>, die sind die Daten vom Generator-code.
    ''' </summary>
    Public Sub GenerateWizardCode()

        Dim is_code As New StringBuilder
        Dim include_file As String
        Dim var_code As New StringBuilder
        Dim var_constants As New StringBuilder
        Dim var_interrupt_code As New StringBuilder
        Dim var_m_pragmas As New StringBuilder
        Dim var_constant_defines As New StringBuilder
        Dim var_defines As New StringBuilder
        Dim var_reset_code As New StringBuilder
        Dim code_user As New StringBuilder
        Dim varcodesegment As New StringBuilder
        Dim stack As Integer
        Dim coffsetstart As Integer
        Dim cstartadressestr As String

        ' Startup code for the programming board goes into is_code first, ahead of the include
        ' lines appended below.
        If Me.CheckboxISPBoard.Checked Then
            is_code.AppendLine(FormatInstructionLine(StringTable.StringTable.GetString(66600), New String() { _
                StringTable.StringTable.GetString(66610), _
                StringTable.StringTable.GetString(66618) & StringProvider.Strings.ProjectManager.Generator.InitializeBridalioISPBoard}))
        End If

        'Einstellungen Hybid-Compiler in Communtiy-Version
        If BxProjectmanager.Communityver Then

            ' stack always comes out as 2048 here, whatever DelayCount is, so the start offset is
            ' DelayCount minus 2048. For example, 8192 gives 6144 and 4096 gives 2048. A
            ' DelayCount below 2048 makes the offset negative.
            stack = Math.Min(2048, Math.Max(DelayCount \ 8, 2048))
            coffsetstart = DelayCount - stack
            cstartadressestr = coffsetstart.ToString(StringTable.StringTable.GetString(66630)) & StringTable.StringTable.GetString(66636)
            ' The formatted address must begin with a digit. When the format yields a leading
            ' non-digit, the string-table prefix is put in front so the first character is a digit
            ' again.
            If Not Char.IsDigit(cstartadressestr(0)) Then
                cstartadressestr = StringTable.StringTable.GetString(66642) & cstartadressestr
            End If

            var_reset_code.AppendLine(FormatInstructionLine(StringTable.StringTable.GetString(66648), New String() {cstartadressestr}) & _
                Space(1) & StringProvider.Strings.ProjectManager.Generator.SourceTemplates.StartAddressOfCommunityVersion)
        End If

        'Konstante die die Adressen von Variablen und Code beinhaltet
        var_reset_code.AppendLine(StringTable.StringTable.GetString(66658))

        'häutige benötigte Einbindung von Definitionsdateien
        is_code.AppendLine(FormatInstructionLine(StringTable.StringTable.GetString(66712), New String() { _
            StringTable.StringTable.GetString(66722), _
            StringTable.StringTable.GetString(66730)}))

        ' The three builders share var_defines, var_constant_defines and is_code, so their output
        ' lands in this order: interrupts, delays, LCD. Reordering the calls reorders the
        ' generated source.
        Call BuildInterruptSourceCode(var_constants, var_m_pragmas, is_code, var_defines, var_constant_defines)

        Call AppendDelayBlocks(var_interrupt_code, var_defines, var_constant_defines)

        Call BuildLcdSourceCode(var_reset_code, var_defines, var_interrupt_code, varcodesegment, is_code, var_constant_defines, var_code, code_user)

        ' This check has to stay after BuildLcdSourceCode. That call also receives
        ' var_interrupt_code, so testing earlier could miss text the LCD step adds.
        If Not String.IsNullOrEmpty(var_interrupt_code.ToString) Then
            var_reset_code.AppendLine(StringTable.StringTable.GetString(66742))
        End If
        If Not String.IsNullOrEmpty(var_m_pragmas.ToString) Then
            var_reset_code.AppendLine(StringTable.StringTable.GetString(66790))
        End If

        ' The template fills its placeholders with var_code, var_defines and var_constant_defines
        ' in that order. The builders must have finished before this point.
        include_file = String.Format(StringProvider.Strings.ProjectManager.Generator.SourceTemplates.ProgramSkeletonForConstantsFile, _
                                     var_code, var_defines, var_constant_defines)

        ' Each call replaces GeneratedData with a fresh object. Nothing from an earlier run is
        ' kept.
        GeneratedData = New GeneratedData( _
            is_code.ToString, _
            include_file, _
            var_constants.ToString, _
            var_interrupt_code.ToString, _
            var_reset_code.ToString, _
            var_m_pragmas.ToString, _
            varcodesegment.ToString, _
            code_user.ToString)
    End Sub
#End Region


End Class
End Namespace
