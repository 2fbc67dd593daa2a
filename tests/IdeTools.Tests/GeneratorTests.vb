Imports System.IO
Imports System.Text.RegularExpressions
Imports Bridalio.MCS51.Assembler
Imports Bridalio.Progstudio
Imports Xunit

' The start-up code wizard as the assembler project template uses it: the clock is passed in, the
' pages are filled in and GenerateWizardCode writes Generator.GeneratedData.
<Collection("IDE")>
Public Class GeneratorTests
    Inherits IdeTest

    ''' <summary>A wizard for 24 MHz with divider 12 (one machine cycle is 0.5 µs).</summary>
    Private Shared Function NewWizard() As Generator
        Dim wizard As New Generator()
        wizard.Quarz = 24
        wizard.Teiler = 12
        Return wizard
    End Function

    Private Shared Function Part(Of T As Control)(wizard As Generator, name As String) As T
        Return DirectCast(wizard.Controls.Find(name, True).Single(), T)
    End Function

    ' The fragments the wizard takes from the hidden string table read as markers "[n]" (cut to
    ' "[n" where the wizard pads a mnemonic to six columns): a line with a marker cannot be
    ' assembled, so only the lines without one are.
    Private Shared ReadOnly HiddenMarker As New Regex("\[\d+")

    <Fact>
    Public Sub StartUpCodeForTimerInterruptLcdAndDelay()
        Using wizard As Generator = NewWizard()
            Dim timer0 As Bridalio.Progstudio.Timer = Part(Of Bridalio.Progstudio.Timer)(wizard, "UpdateTimer")
            Click(timer0.RadioTimer)
            Click(timer0.TimerMode1_16BitRadioButton)
            timer0.TbDelay.Text = "20"
            Click(wizard.RadioLCDCreateCode)
            Click(wizard.LcdRadio2LineDisplay)
            wizard.LcdTextboxRow1Address.Text = "40h"
            wizard.BtnAddDelay.PerformActivate()
            Dim delay As DelayControl = wizard.DelayContainer.Controls.OfType(Of DelayControl)().Single()
            delay.SetDelayTimeInMilliseconds(1)
            delay.Label = "Wait1ms"

            wizard.GenerateWizardCode()
        End Using
        Dim code As GeneratedData = Generator.GeneratedData

        ' Timer 0 in mode 1 (TMOD 01h), started (TCON 10h), its interrupt enabled (IE 82h), and
        ' reloaded for 20 ms: 65536 - 40000 cycles = 63C0h.
        Dim init As String() = code.InitialisingCode.Split(ControlChars.Lf).Select(Function(l) l.TrimEnd()).ToArray()
        Assert.Contains(init, Function(l) l.EndsWith("]01H"))
        Assert.Contains(init, Function(l) l.EndsWith("]10H"))
        Assert.Contains(init, Function(l) l.EndsWith("]82H"))
        Assert.Contains("]63H", code.ConstantsDefinitionCode)
        Assert.Contains("]0C0H", code.ConstantsDefinitionCode)
        ' The LCD on the pins of the connection page, with the address of its second line.
        For Each pin As String In {"P1.0", "P1.3", "P0.0", "P0.3", "P1.4", "P1.5", "P1.6"}
            Assert.Contains(pin, code.ConstantsDefinitionCode)
        Next
        Assert.Contains("40h", code.ConstantsDefinitionCode)

        ' The delay routine, 1 ms = 2000 cycles, and the LCD's send delay assemble.
        Assert.Contains("; Delay of 1 ms", code.InterruptServiceRoutines)
        Dim folder As String = NewFolder()
        Dim source As String = Path.Combine(folder, "delays.a51")
        File.WriteAllLines(source, code.InterruptServiceRoutines.Split(ControlChars.Lf).Where(Function(l) Not HiddenMarker.IsMatch(l)))
        Dim output As MCS51AssemblerOutput = MCS51Assembler.Assemble(source)
        Assert.True(output.Success, String.Join(vbLf, output.ErrorList.Cast(Of BxAssemblerError)().Select(Function(e) e.LineNumber & ": " & e.Description)))
        Assert.True(output.Symboltable.ContainsKey("L2_WAIT1MS"))
    End Sub

    <Fact>
    Public Sub LcdCharacterSetIsSavedAndLoadedBack()
        Dim file As String = Path.Combine(NewFolder(), "chars.lcd")
        Using wizard As Generator = NewWizard()
            Dim editor As LCDCharEditor = Part(Of LCDCharEditor)(wizard, "CharEditor")
            ' A click on the leftmost dot of row 2 of character 5 (second row of characters,
            ' second column; 6 pixel dots, a gap of one dot between characters).
            GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(editor,
                New Object() {New MouseEventArgs(MouseButtons.Left, 1, 36 + 2, 54 + 12 + 2, 0)})
            editor.CharRow(7, 7) = &H1F
            Assert.Equal(&H10, CInt(editor.CharRow(5, 2)))
            wizard.SaveLcdCharacters(file)
        End Using

        Using wizard As Generator = NewWizard()
            wizard.LoadLcdCharacters(file)
            Click(wizard.RadioLCDCreateCode)
            wizard.LcdCheckboxUserChars.Checked = True
            wizard.GenerateWizardCode()
        End Using

        ' The loaded characters are the ones the generated code defines.
        Dim lines As String() = Generator.GeneratedData.AfterCode.Split(ControlChars.Lf)
        Assert.Contains(lines, Function(l) l.Contains("DB 00h, 00h, 10h, 00h, 00h, 00h, 00h, 00h ; char 5"))
        Assert.Contains(lines, Function(l) l.Contains("DB 00h, 00h, 00h, 00h, 00h, 00h, 00h, 1Fh ; char 7"))
    End Sub

    <Fact>
    Public Sub LcdLineAddressLabelsNameTheirOwnLines()
        Using wizard As Generator = NewWizard()
            Assert.Equal(Bridalio.Localizer.StringProvider.Strings.ProjectManager.Generator.LCD.AddressOfLcdLine1, wizard.LabelAddressOfLine1.Text)
            Assert.Equal(Bridalio.Localizer.StringProvider.Strings.ProjectManager.Generator.LCD.AddressOfLcdLine2, wizard.LabelAddressOfLine2.Text)
            Assert.Equal(Bridalio.Localizer.StringProvider.Strings.ProjectManager.Generator.LCD.AddressOfLcdLine3, wizard.LabelAddressOfLine3.Text)
            Assert.Equal(Bridalio.Localizer.StringProvider.Strings.ProjectManager.Generator.LCD.AddressOfLcdLine4, wizard.LabelAddressOfLine4.Text)
            Assert.Equal(4, {wizard.LabelAddressOfLine1.Text, wizard.LabelAddressOfLine2.Text, wizard.LabelAddressOfLine3.Text, wizard.LabelAddressOfLine4.Text}.Distinct().Count())
        End Using
    End Sub

    <Fact>
    Public Sub CounterInterruptHandlersAskToHandleTheirOwnTimer()
        Using wizard As Generator = NewWizard()
            Click(Part(Of Bridalio.Progstudio.Timer)(wizard, "UpdateTimer").RadioCounter)
            wizard.GenerateWizardCode()
        End Using
        Dim handlers As String = Generator.GeneratedData.FunctionDefinitionCode
        Assert.Contains(Bridalio.Localizer.StringProvider.Strings.ProjectManager.Generator.SourceTemplates.TodoHandleTimer0Interrupt, handlers)
        Assert.DoesNotContain(Bridalio.Localizer.StringProvider.Strings.ProjectManager.Generator.SourceTemplates.TodoHandleTimer1Interrupt, handlers)

        Using wizard As Generator = NewWizard()
            Dim timer1 As Bridalio.Progstudio.Timer = Part(Of Bridalio.Progstudio.Timer)(wizard, "PollTimer")
            Click(timer1.RadioTimer)
            Click(timer1.TimerMode1_16BitRadioButton)
            timer1.TbDelay.Text = "20"
            wizard.GenerateWizardCode()
        End Using
        handlers = Generator.GeneratedData.FunctionDefinitionCode
        Assert.Contains(Bridalio.Localizer.StringProvider.Strings.ProjectManager.Generator.SourceTemplates.TodoHandleTimer1Interrupt, handlers)
        Assert.DoesNotContain(Bridalio.Localizer.StringProvider.Strings.ProjectManager.Generator.SourceTemplates.TodoHandleTimer0Interrupt, handlers)
    End Sub

    <Fact>
    Public Sub EightWireLcdWithAnEmptyDataPinIsGenerated()
        Using wizard As Generator = NewWizard()
            Click(wizard.RadioLCDCreateCode)
            Click(wizard.LcdRadio8Wire)
            ' Pins P2.0 to P2.6 and the last one left empty.
            Dim pins As TextBox() = {wizard.LcdTextBoxData0, wizard.LcdTextBoxData1, wizard.LcdTextBoxData2, wizard.LcdTextBoxData3, wizard.LcdTextBoxData4, wizard.LcdTextBoxData5, wizard.LcdTextBoxData6, wizard.LcdTextBoxData7}
            For n As Integer = 0 To 7
                pins(n).Text = If(n < 7, "P2." & n, "")
            Next
            wizard.GenerateWizardCode()
        End Using
        Assert.Contains("P2.6", Generator.GeneratedData.ConstantsDefinitionCode)
    End Sub

    Private Shared Function Reload(timer As Bridalio.Progstudio.Timer) As String
        Return timer.HighByte.ToString("X2") & " " & timer.LoByte.ToString("X2")
    End Function

    <Fact>
    Public Sub TimerReloadForNoDelayAndForADelayBeyondTheRange()
        Using wizard As Generator = NewWizard()
            Dim timer0 As Bridalio.Progstudio.Timer = Part(Of Bridalio.Progstudio.Timer)(wizard, "UpdateTimer")
            Click(timer0.RadioTimer)
            Click(timer0.TimerMode1_16BitRadioButton)
            ' No delay gives the shortest one, a single cycle: reload FFFFh.
            timer0.TbDelay.Text = "0"
            Assert.Equal("FF FF", Reload(timer0))
            ' A delay beyond the range is cut to the full 65536 cycles: reload 0000h.
            timer0.TbDelay.Text = "100000000"
            Assert.Equal("00 00", Reload(timer0))
        End Using
    End Sub

    <Fact>
    Public Sub TimerDelayWithADecimalPointIsReadUnderAGermanCulture()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Using wizard As Generator = NewWizard()
                Dim timer0 As Bridalio.Progstudio.Timer = Part(Of Bridalio.Progstudio.Timer)(wizard, "UpdateTimer")
                Click(timer0.RadioTimer)
                Click(timer0.TimerMode1_16BitRadioButton)
                ' 0.5 ms is 1000 cycles of 0.5 µs: 65536 - 1000 = FC18h.
                timer0.TbDelay.Text = "0.5"
                Assert.Equal("FC 18", Reload(timer0))
                timer0.TbDelay.Text = "0,5"
                Assert.Equal("FC 18", Reload(timer0))
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

End Class
