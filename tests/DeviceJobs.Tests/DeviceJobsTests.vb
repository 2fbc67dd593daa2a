Imports System.Diagnostics
Imports System.IO
Imports Bridalio.Hardware
Imports Bridalio.Hardware.Simulation
Imports Bridalio.Localizer
Imports Bridalio.Progstudio
Imports Xunit

' WinForms under Mono is not safe across threads: the tests run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The IDE's device jobs, each through its button in the IDE (IdeHost, run as a program of its own)
''' down to the stand-ins of the devices: the state they keep tells what reached them.
''' </summary>
Public Class IdeDeviceJobTests
    Implements IDisposable

    ''' <summary>The bytes the built program holds: LJMP 30h at 0, MOV P1,#0AAh; CPL A; SJMP 30h at 30h.</summary>
    Private Shared ReadOnly Image As New Dictionary(Of Integer, Byte()) From {
        {0, New Byte() {&H2, &H0, &H30}}, {&H30, New Byte() {&H75, &H90, &HAA, &HF4, &H80, &HFA}}}

    Private ReadOnly mFolder As String = Path.Combine(Path.GetTempPath(), "devjobs-" & Path.GetRandomFileName())

    ''' <summary>The IDE program RunIde starts; its folder holds the tools it looks for beside it.</summary>
    Private mProgram As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DeviceJobs.Tests.dll")

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(mFolder) Then Directory.Delete(mFolder, True)
    End Sub

    ''' <summary>A folder of the test, for a device's state or the project.</summary>
    Private Function Folder(name As String) As String
        Return Path.Combine(mFolder, name)
    End Function

    ''' <summary>
    ''' Runs the IDE with one job (see IdeHost) with the environment variables that connect the
    ''' devices; returns its standard output.
    ''' </summary>
    Private Function RunIde(environment As Dictionary(Of String, String), ParamArray job As String()) As String
        Directory.CreateDirectory(Folder("project"))
        Dim arguments As New List(Of String) From {mProgram, job(0), Folder("project")}
        arguments.AddRange(job.Skip(1))
        Dim info As New ProcessStartInfo("mono", String.Join(" ", arguments.Select(Function(a) """" & a & """"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        For Each name As String In {"BATCHISP_SIMULATED_DEVICE", "CYUSB_SIMULATED_DEVICES", "SIUTIL_SIMULATED_ADAPTER"}
            info.EnvironmentVariables.Remove(name)
        Next
        For Each pair In environment
            info.EnvironmentVariables(pair.Key) = pair.Value
        Next
        Using p As Process = Process.Start(info)
            Dim errors = p.StandardError.ReadToEndAsync()
            Dim output As String = p.StandardOutput.ReadToEnd()
            Assert.True(p.WaitForExit(120000), "the IDE did not end")
            Assert.True(p.ExitCode = 0, output & errors.Result)
            Return output
        End Using
    End Function

    Private Shared Sub AssertHoldsImage(memory As Byte(), Optional offset As Integer = 0)
        For Each part In Image
            Assert.Equal(BitConverter.ToString(part.Value), BitConverter.ToString(memory, offset + part.Key, part.Value.Length))
        Next
    End Sub

    <Fact>
    Public Sub IspProgramsTheBuiltHexFileWithTheChosenDeviceAndSecurityLevel()
        Dim output As String = RunIde(New Dictionary(Of String, String) From {{"BATCHISP_SIMULATED_DEVICE", Folder("isp")}}, "isp", "AT89C51ED2", "1")

        Assert.Contains("Summary:  Total 8   Passed 8   Failed 0", output)
        Dim state As String() = File.ReadAllLines(Path.Combine(Folder("isp"), "state.txt"))
        Assert.Contains("device=AT89C51ED2", state)
        Assert.Contains("connection=USB", state)
        Assert.Contains("security=SSL1", state)
        AssertHoldsImage(File.ReadAllBytes(Path.Combine(Folder("isp"), "flash.bin")))
    End Sub

    <Fact>
    Public Sub IspShowsWhatBatchispWritesToItsErrorOutput()
        ' The IDE from a folder of its own whose batchisp writes more to its error output than a
        ' pipe holds, then fails.
        Dim program As String = Folder("program")
        Directory.CreateDirectory(program)
        Process.Start("cp", "-rs """ & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ".") & """ """ & program & """").WaitForExit()
        File.Delete(Path.Combine(program, "DeviceJobs.Tests.dll"))
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DeviceJobs.Tests.dll"), Path.Combine(program, "DeviceJobs.Tests.dll"))
        Dim batchisp As String = Path.Combine(program, "atmelflip", "batchisp.exe")
        File.Delete(batchisp)
        File.WriteAllText(batchisp, "#!/bin/sh" & vbLf & "echo 'Running batchisp'" & vbLf &
                          "i=0; while [ $i -lt 700 ]; do echo 'ISP Error: ....................................................................................................' >&2; i=$((i+1)); done" & vbLf &
                          "echo 'Error: the target device does not answer' >&2; exit 1" & vbLf)
        Process.Start("chmod", "+x """ & batchisp & """").WaitForExit()
        mProgram = Path.Combine(program, "DeviceJobs.Tests.dll")

        Dim output As String = RunIde(New Dictionary(Of String, String), "isp", "AT89C51RD2", "0")

        Assert.Contains("OUT: Running batchisp", output)
        Assert.Contains("OUT: Error: the target device does not answer", output)
    End Sub

    <Fact>
    Public Sub CypressBridgeLoadsTheBuiltImageIntoRam()
        Dim output As String = RunIde(New Dictionary(Of String, String) From {{"CYUSB_SIMULATED_DEVICES", Folder("fx2")}}, "cypress", "ram")

        Assert.Contains("OUT: " & StringProvider.Strings.ISP.Messages.FirmwareIsSuccessesfullyWrittenToEEProm, output)
        AssertHoldsImage(File.ReadAllBytes(Path.Combine(Folder("fx2"), "ram.bin")))
        Assert.False(File.Exists(Path.Combine(Folder("fx2"), "eeprom.bin")))
    End Sub

    <Fact>
    Public Sub CypressBridgeWritesTheBuiltImageIntoEepromAsIicFile()
        Dim output As String = RunIde(New Dictionary(Of String, String) From {{"CYUSB_SIMULATED_DEVICES", Folder("fx2")}}, "cypress", "eeprom")

        Assert.Contains("OUT: " & StringProvider.Strings.ISP.Messages.FirmwareIsSuccessesfullyWrittenToEEProm, output)
        Dim eeprom As Byte() = File.ReadAllBytes(Path.Combine(Folder("fx2"), "eeprom.bin"))
        Assert.Equal(&HC2, eeprom(0))
        AssertHoldsImage(IicLoads(eeprom))
        Assert.False(File.Exists(Path.Combine(Folder("fx2"), "ram.bin")))
    End Sub

    ''' <summary>The RAM an FX2 loads from a C2 EEPROM image: its records from byte 8 on, up to the record with bit 15 set.</summary>
    Friend Shared Function IicLoads(eeprom As Byte()) As Byte()
        Dim ram(&HFFFF) As Byte
        Dim i As Integer = 8
        Do
            Dim length As Integer = ((eeprom(i) And &H3) << 8) Or eeprom(i + 1)
            Dim address As Integer = (CInt(eeprom(i + 2)) << 8) Or eeprom(i + 3)
            If (eeprom(i) And &H80) <> 0 Then
                Assert.Equal("80-01-E6-00-00", BitConverter.ToString(eeprom, i, 5))
                Return ram
            End If
            Assert.InRange(length, 1, 1023)
            Array.Copy(eeprom, i + 4, ram, address, length)
            i += 4 + length
        Loop
    End Function

    <Fact>
    Public Sub SilabsBridgeProgramsTheBuiltImage()
        Dim output As String = RunIde(New Dictionary(Of String, String) From {{"SIUTIL_SIMULATED_ADAPTER", Folder("c2")}}, "silabs")

        Assert.Contains("OUT: " & StringProvider.Strings.ISP.Messages.FirmwareIsSuccessesfullyWrittenToEEProm, output)
        AssertHoldsImage(File.ReadAllBytes(Path.Combine(Folder("c2"), "flash.bin")))
    End Sub

    ''' <summary>Without a device each job says so: batchisp in the output window, the bridges in a message box.</summary>
    <Theory>
    <InlineData("isp", "Error: could not connect to the target device")>
    <InlineData("cypress", "MSGBOX:")>
    <InlineData("silabs", "MSGBOX:")>
    Public Sub WithoutDeviceEachJobReportsSo(job As String, report As String)
        Dim output As String = RunIde(New Dictionary(Of String, String), job, If(job = "isp", "AT89C51RD2", "ram"), "0")

        Assert.Contains(report, output)
        Select Case job
            Case "cypress" : Assert.Contains(StringProvider.Strings.ISP.Messages.ThereIsNoUSBDeviceOfCypressConnected, output)
            Case "silabs" : Assert.Contains(StringProvider.Strings.ISP.Messages.ItseemsthatnosuitableISPDeviceisconnected, output)
        End Select
        Assert.DoesNotContain(StringProvider.Strings.ISP.Messages.FirmwareIsSuccessesfullyWrittenToEEProm, output)
    End Sub

End Class

''' <summary>The USB programmer list and the god menu's firmware flashing, over the simulated programmer.</summary>
Public Class ProgrammerListTests
    Implements IDisposable

    Public Sub New()
        Bridalio.Shared.BxConstants.ShowErrors = False
        Environment.SetEnvironmentVariable(BxUsbDeviceManager.SimulatorVariable, "SimulatedProgrammer.dll")
        Environment.SetEnvironmentVariable(SimulatedProgrammerConnection.DevicesVariable, "bx48")
        For Each d In SimulatedProgrammerConnection.Devices
            d.Plugged = True
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable(BxUsbDeviceManager.SimulatorVariable, Nothing)
        For Each d In SimulatedProgrammerConnection.Devices
            d.Plugged = False
        Next
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
    End Sub

    Private Shared Function ListBoxOf(list As BxDeviceList) As ListBox
        Return DirectCast(list.Controls.Find("ListBox1", True)(0), ListBox)
    End Function

    <Fact>
    Public Sub DeviceListShowsTheSimulatedProgrammerWithSerialAndVersions()
        Dim device As SimulatedProgrammerConnection = SimulatedProgrammerConnection.Devices(0)
        Using list As New BxDeviceList()
            list.RefreshList()

            Dim items As ListBox.ObjectCollection = ListBoxOf(list).Items
            Assert.Equal(1, items.Count)
            Dim text As String = items(0).ToString()
            Assert.Contains(device.SerialNumber, text)
            Assert.Contains("HW " & device.HardwareVersion, text)
            Assert.Contains("FW " & device.FirmwareVersion, text)
        End Using
    End Sub

    <Fact>
    Public Sub FlashingAFirmwareFileThroughTheDialogReachesTheProgrammer()
        Dim firmware As Byte() = Enumerable.Range(0, &HFC00).Select(Function(i) CByte((i * 7 + 3) And &HFF)).ToArray()
        Dim file As String = Path.Combine(Path.GetTempPath(), "devjobs-" & Path.GetRandomFileName() & ".hex")
        WriteIntelHex(file, New Dictionary(Of Integer, Byte()) From {{0, firmware}})
        Try
            Using dialog As New FlashFirmwareDialog(), timer As New System.Windows.Forms.Timer With {.Interval = 50}
                AddHandler timer.Tick, AddressOf IdeHost.AnswerDialogs
                dialog.Show()
                Application.DoEvents()
                ListBoxOf(dialog.DeviceList).SelectedIndex = 0
                dialog.FileBox.Text = file
                dialog.TargetCombo.SelectedItem = BxFirmwareTarget.SecondController.ToString()
                IdeHost.Messages.Clear()
                timer.Start()
                dialog.FlashButton.PerformClick()
                timer.Stop()
            End Using

            Assert.Equal(" | " & StringProvider.Strings.Common.Success, IdeHost.Messages.Single().Substring(IdeHost.Messages.Single().IndexOf(" | ")))
            Assert.Equal(BitConverter.ToString(firmware), BitConverter.ToString(SimulatedProgrammerConnection.Devices(0).McuFlash, 0, firmware.Length))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

End Class
''' <summary>The EEPROM image the Cypress bridge command builds from the bridge's firmware and the built image.</summary>
Public Class IicConverterTests

    <Fact>
    Public Sub ImageBytesOverrideTheBridgesAndLongRunsAreSplitIntoRecords()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "devjobs-" & Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Try
            Dim run As Byte() = Enumerable.Range(0, 1100).Select(Function(i) CByte(i And &HFF)).ToArray()
            WriteIntelHex(Path.Combine(folder, "bridge.hex"), New Dictionary(Of Integer, Byte()) From {{0, New Byte() {&HAA, &HAA, &HAA, &HAA}}, {&H100, New Byte() {&H11, &H22}}})
            WriteIntelHex(Path.Combine(folder, "image.hex"), New Dictionary(Of Integer, Byte()) From {{0, New Byte() {1, 2}}, {&H200, run}})

            Assert.True(BxIICConverter.ConvertFile(Path.Combine(folder, "bridge.hex"), Path.Combine(folder, "image.hex"), Path.Combine(folder, "out.iic")))

            Dim ram As Byte() = IdeDeviceJobTests.IicLoads(File.ReadAllBytes(Path.Combine(folder, "out.iic")))
            Assert.Equal("01-02-AA-AA", BitConverter.ToString(ram, 0, 4))
            Assert.Equal("11-22", BitConverter.ToString(ram, &H100, 2))
            Assert.Equal(BitConverter.ToString(run), BitConverter.ToString(ram, &H200, run.Length))

            File.WriteAllText(Path.Combine(folder, "image.hex"), ":0300000002003FBB" & vbCrLf)
            Assert.False(BxIICConverter.ConvertFile(Path.Combine(folder, "bridge.hex"), Path.Combine(folder, "image.hex"), Path.Combine(folder, "out2.iic")))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

End Class

Friend Module TestFiles

    ''' <summary>Writes blocks of bytes (by start address) as an Intel hex file, 16 bytes a record.</summary>
    Public Sub WriteIntelHex(file As String, blocks As Dictionary(Of Integer, Byte()))
        Dim lines As New List(Of String)
        For Each block In blocks
            For offset As Integer = 0 To block.Value.Length - 1 Step 16
                Dim count As Integer = Math.Min(16, block.Value.Length - offset)
                Dim address As Integer = block.Key + offset
                Dim record As New List(Of Byte) From {CByte(count), CByte(address >> 8), CByte(address And &HFF), 0}
                record.AddRange(block.Value.Skip(offset).Take(count))
                record.Add(CByte((256 - (record.Sum(Function(b) CInt(b)) And &HFF)) And &HFF))
                lines.Add(":" & String.Concat(record.Select(Function(b) b.ToString("X2"))))
            Next
        Next
        lines.Add(":00000001FF")
        IO.File.WriteAllLines(file, lines)
    End Sub

End Module
