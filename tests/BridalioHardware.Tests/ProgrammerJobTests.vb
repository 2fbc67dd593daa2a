Imports System.IO
Imports System.Linq
Imports Bridalio.Localizer
Imports Bridalio.Hardware.Simulation
Imports Xunit

' The chip jobs of the program and read modes (ProcessControl, as 010 creates it) on the simulated
' programmer. They share the one device manager and simulated device, so they run one after another.
<Collection("Programmer")>
Public Class ProgrammerJobTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Simulator.Disconnect()
    End Sub

    <Fact>
    Public Sub ProgramModeProgramsTheFileIntoTheChosenChipAndVerifiesIt()
        Dim programmer = Simulator.Connect("AT89S52")
        Dim data As Byte() = Simulator.Pattern(1000, 3)
        Dim pc = Simulator.NewProcessControl(ProcessControlMode.Program)
        pc.ChooseDestinationChipControl.SetChipVariant(Simulator.AT89S52, "Atmel AT89S52-24PU", False)
        pc.SelectFile(Simulator.WriteIntelHex(data))
        Dim finished As Boolean
        AddHandler pc.ProcessFinished, Sub() finished = True

        pc.StartProcessClick()

        Assert.True(finished)
        Assert.True(pc.LastRunSucceeded, pc.StatusText)
        Dim memory As Byte() = Simulator.Device0().Chip.Memory
        Assert.Equal(data, memory.Take(data.Length).ToArray())
        ' The rest of the chip keeps the value of unused buffer bytes (FF).
        Assert.True(memory.Skip(data.Length).All(Function(b) b = &HFF))
        ' Signature check, erase, blank check, program and verify ran, each through the device.
        Dim ran = programmer.JobQueue.Results.Select(Function(r) r.Job).ToArray()
        Assert.Equal({BxProgrammerJob.PinContactTest, BxProgrammerJob.ReadSignatur, BxProgrammerJob.EraseChip, BxProgrammerJob.ReadChip,
                      BxProgrammerJob.ProgramChip, BxProgrammerJob.VerifyChip}, ran)
    End Sub

    <Fact>
    Public Sub ReadModeReadsTheChipIntoTheFile()
        Simulator.Connect("AT89S52")
        Dim chip As SimulatedChip = Simulator.Device0().Chip
        Array.Copy(Simulator.Pattern(chip.Memory.Length, 11), chip.Memory, chip.Memory.Length)
        Dim target As String = Path.Combine(Path.GetTempPath(), "bxhw-read-" & Guid.NewGuid().ToString("N") & ".bin")
        Dim pc = Simulator.NewProcessControl(ProcessControlMode.Read)
        pc.ChooseSourceChipControl.SetChipVariant(Simulator.AT89S52, "Atmel AT89S52-24PU", False)
        pc.SelectFile(target)

        pc.StartProcessClick()

        Assert.True(pc.LastRunSucceeded, pc.StatusText)
        Assert.Equal(chip.Memory, File.ReadAllBytes(target))
    End Sub

    <Fact>
    Public Sub EraseAndBlankCheckEmptyTheChip()
        Simulator.Connect("AT89S52")
        Dim chip As SimulatedChip = Simulator.Device0().Chip
        chip.Memory(&H1234) = &H42
        Dim pc = Simulator.NewProcessControl(ProcessControlMode.Program)
        pc.ChooseDestinationChipControl.SetChipVariant(Simulator.AT89S52, "Atmel AT89S52-24PU", False)
        For i As Integer = 0 To pc.JobSteps.Count - 1
            pc.SetJobState(i, pc.JobSteps(i) = BxProcessJob.EraseChip OrElse pc.JobSteps(i) = BxProcessJob.CheckChipIsEmpty)
        Next
        pc.SelectFile(Simulator.WriteIntelHex({1}))

        pc.StartProcessClick()

        Assert.True(pc.LastRunSucceeded, pc.StatusText)
        Assert.True(chip.Memory.All(Function(b) b = &HFF))
    End Sub

    <Fact>
    Public Sub BlankCheckOfAProgrammedChipFailsAtTheFirstUsedAddress()
        Dim programmer = Simulator.Connect("AT89S52")
        Simulator.Device0().Chip.Memory(&H1234) = &H42
        Dim pc = Simulator.NewProcessControl(ProcessControlMode.Program)
        pc.ChooseDestinationChipControl.SetChipVariant(Simulator.AT89S52, "Atmel AT89S52-24PU", False)
        For i As Integer = 0 To pc.JobSteps.Count - 1
            pc.SetJobState(i, pc.JobSteps(i) = BxProcessJob.CheckChipIsEmpty OrElse pc.JobSteps(i) = BxProcessJob.ProgramChipDataWithBuffer)
        Next
        pc.SelectFile(Simulator.WriteIntelHex({1}))

        pc.StartProcessClick()

        Assert.False(pc.LastRunSucceeded)
        Assert.Equal(&H1234L, programmer.JobQueue.LastError.ErrorAddress)
        Assert.Contains("1234", pc.StatusText)
        ' The run stops at the failed step: nothing was programmed.
        Assert.Equal(&HFF, Simulator.Device0().Chip.Memory(0))
    End Sub

    <Fact>
    Public Sub AutoIdentifyFindsTheChipInTheSocketBySignature()
        Simulator.Connect("AT89S52")
        Dim pc = Simulator.NewProcessControl(ProcessControlMode.Program)

        Assert.Equal(Simulator.AT89S52, pc.AutoIdentifyChip())
        Assert.Equal(Simulator.AT89S52, pc.ChooseDestinationChipControl.ChipVariantID)

        ' A parallel-programmed AT89C51 answers at its own signature addresses.
        Simulator.Device0().Chip = SimulatedChip.Create("AT89C51")
        Assert.Equal(Simulator.AT89C51, pc.AutoIdentifyChip())

        Simulator.Device0().Chip = Nothing
        Assert.Equal(-1, pc.AutoIdentifyChip())
    End Sub

    <Fact>
    Public Sub VerifyAgainstOtherDataReportsTheFirstDifferingAddress()
        Dim programmer = Simulator.Connect("AT89S52")
        Dim data As Byte() = Simulator.Pattern(2048, 5)
        Array.Copy(data, Simulator.Device0().Chip.Memory, data.Length)
        Dim other As Byte() = CType(data.Clone(), Byte())
        other(&H123) = CByte(other(&H123) Xor &HFF)
        other(&H400) = CByte(other(&H400) Xor &HFF)
        Dim pc = Simulator.NewProcessControl(ProcessControlMode.Program)
        pc.ChooseDestinationChipControl.SetChipVariant(Simulator.AT89S52, "Atmel AT89S52-24PU", False)
        For i As Integer = 0 To pc.JobSteps.Count - 1
            pc.SetJobState(i, pc.JobSteps(i) = BxProcessJob.VerifyDestinationChipDataWithBuffer)
        Next
        ' Verify the chip's first 2 KB only.
        Dim options As New BxChipOptionSettings(Simulator.AT89S52)
        options.ChipMemories(0).UserSettings.UseSpecificChipMemoryArea = True
        options.ChipMemories(0).UserSettings.SetChipMemoryLastUsedWordAddress(data.Length - 1, True)
        pc.ChooseSettingsControl.ChipVariantID = Simulator.AT89S52
        pc.ChooseSettingsControl.ChipOptionSettings = options
        pc.SelectFile(Simulator.WriteIntelHex(other))

        pc.StartProcessClick()

        Assert.False(pc.LastRunSucceeded)
        Dim failure = programmer.JobQueue.LastError
        Assert.Equal(BxProgrammerJob.VerifyChip, failure.Job)
        Assert.Equal(&H123L, failure.ErrorAddress)
        Assert.Equal(CLng(data(&H123)), failure.ReadValue)
        Assert.Equal(CLng(other(&H123)), failure.ExpectedValue)
        Assert.Contains("123", pc.StatusText)

        ' With the same data the verify passes.
        pc.SelectFile(Simulator.WriteIntelHex(data))
        pc.StartProcessClick()
        Assert.True(pc.LastRunSucceeded, pc.StatusText)
    End Sub

    <Fact>
    Public Sub WithoutAProgrammerTheStartReportsThatNoneIsConnected()
        Simulator.Disconnect()
        Assert.Equal(0, BxUsbDeviceManager.Singleton.Count)
        Dim pc = Simulator.NewProcessControl(ProcessControlMode.Program)
        pc.ChooseDestinationChipControl.SetChipVariant(Simulator.AT89S52, "Atmel AT89S52-24PU", False)
        pc.SelectFile(Simulator.WriteIntelHex({1}))
        Dim finished As Boolean
        AddHandler pc.ProcessFinished, Sub() finished = True
        Bridalio.Shared.BxConstants.ShowErrors = True
        Bridalio.Windows.Forms.BxMsgBox.MsgBoxStyle = Bridalio.Windows.Forms.BxMsgBox.MsgBoxStyleEnum.BxMsgBox

        Dim shown = Simulator.MessagesShownBy(Sub() pc.StartProcessClick())

        Assert.Equal({StringProvider.Strings.Programmer.NoBridalioProgrammerDetected}, shown)
        Assert.True(finished)
        Assert.False(pc.LastRunSucceeded)
    End Sub

    <Fact>
    Public Sub AProgrammerThatWasUnpluggedIsNoLongerReady()
        Dim programmer = Simulator.Connect("AT89S52")
        Assert.True(BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(programmer, False))

        Simulator.Device0().Plugged = False

        Assert.False(BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(programmer, False))
        Assert.Equal(0, BxUsbDeviceManager.Singleton.Count)
    End Sub

    <Fact>
    Public Sub ProtectedChipRefusesProgrammingUntilTheProtectionIsRemoved()
        Simulator.Connect("AT89S52")
        Dim chip As SimulatedChip = Simulator.Device0().Chip
        chip.LockLevel = 1
        Dim data As Byte() = Simulator.Pattern(64, 9)
        Dim pc = Simulator.NewProcessControl(ProcessControlMode.Program)
        pc.ChooseDestinationChipControl.SetChipVariant(Simulator.AT89S52, "Atmel AT89S52-24PU", False)
        pc.SelectFile(Simulator.WriteIntelHex(data))
        For i As Integer = 0 To pc.JobSteps.Count - 1
            pc.SetJobState(i, pc.JobSteps(i) = BxProcessJob.ProgramChipDataWithBuffer)
        Next

        pc.StartProcessClick()
        Assert.False(pc.LastRunSucceeded)
        Assert.Equal(CByte(&HFF), chip.Memory(0))

        ' Removing the protection bits (the chip's erase) lets the program through.
        pc.SetJobState(pc.JobSteps.IndexOf(BxProcessJob.RemoveProtectionBits), True)
        pc.StartProcessClick()
        Assert.True(pc.LastRunSucceeded, pc.StatusText)
        Assert.Equal(data, chip.Memory.Take(data.Length).ToArray())
    End Sub

    <Fact>
    Public Sub SerialNumbersGoIntoEachProgrammedChipAndCountUp()
        Simulator.Connect("AT89S52")
        Dim pc = Simulator.NewProcessControl(ProcessControlMode.Program)
        pc.ChooseDestinationChipControl.SetChipVariant(Simulator.AT89S52, "Atmel AT89S52-24PU", False)
        pc.SelectFile(Simulator.WriteIntelHex(Simulator.Pattern(256, 1)))
        pc.ChooseSerialControl.SerNumSet = New SerialNumberSettings With {
            .SerialNumberMode = SerialNumberSettings.SerialNumberModeEnum.Generator, .ChipAddressStartSerialNumberFromGenerator = &H100,
            .NumberOfBytesGenerator = 2, .NextSerialNumberDec = &H1234, .IncrementBy = 1,
            .NumberFormat = SerialNumberSettings.NumberFormatEnum.Binary, .Endian = SerialNumberSettings.EndianEnum.BigEndian}

        pc.StartProcessClick()

        Assert.True(pc.LastRunSucceeded, pc.StatusText)
        Dim memory As Byte() = Simulator.Device0().Chip.Memory
        Assert.Equal({CByte(&H12), CByte(&H34)}, {memory(&H100), memory(&H101)})
        Assert.Equal(&H1235L, pc.ChooseSerialControl.SerNumSet.NextSerialNumberDec)
    End Sub

End Class
