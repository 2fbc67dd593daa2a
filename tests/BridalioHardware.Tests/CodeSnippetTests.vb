Imports System.Linq
Imports Bridalio.Hardware.Simulation
Imports Xunit

' The code snippet compiler (BxCodeSnippetDataSet.Compile) and the run of its programs on the
' simulated BX48 (BXProgrammer.RunCodeSnippet).
<Collection("Programmer")>
Public Class CodeSnippetTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Simulator.Disconnect()
    End Sub

    Private Shared Function Compiled(code As String, Optional workData As BxChipWorkData = Nothing) As BxCodeSnippetDataSet
        Dim csDs As New BxCodeSnippetDataSet With {.ChipWorkData = workData}
        Assert.True(csDs.Compile(code), csDs.CompilerError.ToString() & " in line " & csDs.ErrorLine)
        Return csDs
    End Function

    <Fact>
    Public Sub SnippetCompilesIntoItsCommandsAndRunsOnTheProgrammer()
        Dim programmer = Simulator.Connect("AT89S52")
        Array.Copy(New Byte() {5, 6, 7, 8}, Simulator.Device0().Chip.Memory, 4)
        Dim csDs = Compiled(
            "int sum = 0;" & vbLf &
            "AddressPins = 0;" & vbLf &
            "AddressICJANE = 4;" & vbLf &
            "do {" & vbLf &
            "    ReadChip;" & vbLf &
            "    Store ACC;" & vbLf &
            "    sum += ACC;" & vbLf &
            "} while(++AddressPins != AddressICJANE);" & vbLf &
            "IRQ 38, 1, sum;" & vbLf &
            "IRQ 34, 1, AddressPins;")

        Assert.Equal({"0: MOVD", "1: MOVD", "2: MOVD", "3: NONE", "4: NONE", "5: CTRL CHIPR", "6: STORE", "7: ADDR", "8: ICJANE",
                      "9: MOVR", "10: CTRL INTERRUPT_CONST_32_ACC_Bits", "11: MOVR", "12: CTRL INTERRUPT_CONST_12_ACC_Bits", "13: CTRL SNIPEND"},
                     csDs.SnippetCommands.Select(Function(c) c.ToString()).ToArray())
        Dim sum As BxCodeVariable = csDs.GetVariable("sum")
        Assert.Equal(CByte(sum.Register), csDs.SnippetCommands(7).Register1)
        Assert.Equal(3, csDs.SnippetCommands(8).JumpTarget)
        Assert.Equal(5, csDs.SnippetCommands(5).SourceCodeLineNumber)
        Dim log As New List(Of SnippetDebugLogEventArgs)
        AddHandler programmer.SnippetDebugLog, Sub(s, e) log.Add(e)
        Dim view As New SnippetDebugLogView
        view.AttachProgrammer(programmer)

        Dim stored = programmer.RunCodeSnippet(csDs)

        Assert.Equal({5L, 6L, 7L, 8L}, stored.ToArray())
        Assert.All(log, Sub(e) Assert.Equal(SnippetDebugLogCategory.DebugInfo, e.Category))
        ' IRQ 34 sends AddressPins (4), not the sum still left in ACC.
        Assert.Equal({26L, 4L}, log.Select(Function(e) e.DebugValue1).ToArray())
        Assert.Equal(2, view.EntryCount)
    End Sub

    <Fact>
    Public Sub FunctionsLoopsBranchesAndSwitchesJumpWhereTheyBelong()
        Dim programmer = Simulator.Connect(Nothing)
        Dim csDs = Compiled(
            "int twice(v) { return v + v; }" & vbLf &
            "void main() {" & vbLf &
            "  int i, x;" & vbLf &
            "  for (i = 0; i != 6; i++) {" & vbLf &
            "    if (i == 2) { continue; }" & vbLf &
            "    else if (i == 4) { Load x; Store x; }" & vbLf &
            "    switch (i) {" & vbLf &
            "      case 1: Store 100; break;" & vbLf &
            "      case 3: Store twice(i); break;" & vbLf &
            "      default: Store i;" & vbLf &
            "    }" & vbLf &
            "  }" & vbLf &
            "  while (1) { Store 7; break; }" & vbLf &
            "}")

        Dim stored = programmer.RunCodeSnippet(csDs, {42L})

        Assert.Equal({0L, 100L, 6L, 42L, 4L, 5L, 7L}, stored.ToArray())
    End Sub

    <Fact>
    Public Sub ChipParametersAreTakenFromTheSelectedChip()
        Dim programmer = Simulator.Connect("AT89S52")
        programmer.SetChipVariant(Simulator.AT89S52, "Atmel AT89S52-24PU")
        Dim csDs = Compiled("AddressICJANE = EndAddressPlus1; Voltage[VCC] = VCC_;", programmer.ChipWorkData)

        programmer.RunCodeSnippet(csDs)

        Assert.Equal(8192UI, csDs.SnippetCommands(0).Data)
        Assert.Equal(8192L, Simulator.Device0().SnippetRegisters(BxCsRegister.AddressICJANE))
        ' VCC_Read of the chip's DCSettings: 5 V, in mV.
        Assert.Equal(5000, Simulator.Device0().Voltages(2))
    End Sub

    <Fact>
    Public Sub Voltage2TakesAnExpressionForItsSupply()
        Dim programmer = Simulator.Connect(Nothing)
        Dim csDs = Compiled("int v = 2000;" & vbLf & "Voltage2[VCC] = v + 1000;")

        programmer.RunCodeSnippet(csDs)

        Assert.Equal(3000, Simulator.Device0().Voltages(2))
    End Sub

    <Fact>
    Public Sub ChipJobsRunTheChipsSnippetOnABx48AndTheChipMethodsOnABx40()
        Environment.SetEnvironmentVariable(BxUsbDeviceManager.SimulatorVariable, "SimulatedProgrammer.dll")
        Environment.SetEnvironmentVariable(SimulatedProgrammerConnection.DevicesVariable, "bx48:AT89S52;bx40:AT89S52")
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        Dim devices = SimulatedProgrammerConnection.Devices

        For Each device In devices
            device.Chip.Memory(&H1234) = &H42
            Dim queue = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(device.SerialNumber).JobQueue
            queue.SetDestinationChipVariant(Simulator.AT89S52, "Atmel AT89S52-24PU")
            queue.AddToJobQueue(BxProcessJob.CheckChipIsEmpty, Nothing)
            queue.StartJobQueue(Nothing, Nothing, Nothing, Nothing, True, False, False)

            Assert.Equal(&H1234L, queue.LastError.ErrorAddress)
        Next
        ' The BX48 read the chip with its snippet (to the end of the chip), the BX40 ran none.
        Assert.Equal({8192L, 8192L}, {devices(0).SnippetRegisters(BxCsRegister.AddressPins), devices(0).SnippetRegisters(BxCsRegister.AddressICJANE)})
        Assert.Equal(0L, devices(1).SnippetRegisters(BxCsRegister.AddressICJANE))
    End Sub

    <Theory>
    <InlineData("int a = 1;" & vbLf & "break;", BxCsCompilerErrors.BreakOutsideLoop, 2)>
    <InlineData("b = 2;", BxCsCompilerErrors.UnknownIdentifier, 1)>
    <InlineData("int a; if (a < 3) a = 1;", BxCsCompilerErrors.UnknownOperator, 1)>
    <InlineData("int a; while (a != 1) { a++; ", BxCsCompilerErrors.MissingClosingBrackets, 1)>
    <InlineData("Pin[49] = 1;", BxCsCompilerErrors.PinNumberOverflow, 1)>
    Public Sub MalformedSnippetsFailWithTheirErrorAndLine(code As String, expected As BxCsCompilerErrors, line As Integer)
        Dim csDs As New BxCodeSnippetDataSet

        Assert.False(csDs.Compile(code))

        Assert.Equal(expected, csDs.CompilerError)
        Assert.Equal(line, csDs.ErrorLine)
    End Sub

End Class
