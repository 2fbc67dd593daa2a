Imports System.IO
Imports Bridalio.Hardware.Simulation
Imports Xunit

' Device maintenance (BxUsbDeviceBXT48, BXT48) on the simulated programmer and tester.
<Collection("Programmer")>
Public Class ProgrammerMaintenanceTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Simulator.Disconnect()
    End Sub

    ''' <summary>Names the simulated devices to the device manager and returns them.</summary>
    Private Shared Function Plug(devices As String) As SimulatedProgrammerConnection()
        Bridalio.Shared.BxConstants.ShowErrors = False
        Environment.SetEnvironmentVariable(BxUsbDeviceManager.SimulatorVariable, "SimulatedProgrammer.dll")
        Environment.SetEnvironmentVariable(SimulatedProgrammerConnection.DevicesVariable, devices)
        Return SimulatedProgrammerConnection.Devices
    End Function

    <Fact>
    Public Sub TheTesterIsFoundWithItsIdentity()
        Dim tester = Plug("bx48;bxt48")(1)
        tester.HardwareVersion = "2.10"
        tester.FirmwareVersion = "3.05"

        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()

        Dim found As BXT48 = BxUsbDeviceManager.Singleton.BXT48
        Assert.NotNull(found)
        Assert.Equal({"BXT48", "SIM0002", "2.10", "3.05"}, {found.DeviceName, found.SerialNumber, found.HardwareVersion, found.FirmwareVersion})
        Assert.Equal(BxDeviceSeries.BxTester, found.DeviceSeries)
        Assert.Equal(1, BxUsbDeviceManager.Singleton.Count)
    End Sub

    <Fact>
    Public Sub TheTesterStaysConnectedWhenTheDevicesAreLookedForAgain()
        Plug("bxt48")
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        Dim found As BXT48 = BxUsbDeviceManager.Singleton.BXT48

        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()

        Assert.True(found.Connected)
        Assert.Same(found, BxUsbDeviceManager.Singleton.BXT48)
    End Sub

    <Fact>
    Public Sub AnFpgaImageIsFlashedAndReadBack()
        Dim programmer = Simulator.Connect(Nothing)
        Dim image As Byte() = Simulator.Pattern(&H80000, 5)
        Dim file As String = Path.Combine(Path.GetTempPath(), "bxhw-fpga-" & Guid.NewGuid().ToString("N") & ".bin")
        IO.File.WriteAllBytes(file, image)

        Assert.True(programmer.LoadFirmwareFileIntoDevice(file, BxFirmwareTarget.FPGA, Nothing, 0, 100))

        Assert.Equal(image, programmer.Bx48FpgaConfigurationMemoryRead())
        ' The configuration memory holds the image bit-reversed.
        Assert.Equal(CByte(&H30), Simulator.Device0().Fpga(1))
    End Sub

    <Fact>
    Public Sub TheMainControllerFirmwareIsFlashedThroughItsBootLoader()
        Dim programmer = Simulator.Connect(Nothing)
        Dim image As Byte() = Simulator.Pattern(&HFC00, 1)

        Assert.True(programmer.LoadFirmwareFileIntoDevice(Simulator.WriteIntelHex(image), BxFirmwareTarget.SecondController, Nothing, 0, 100))

        Dim flash As Byte() = Simulator.Device0().McuFlash
        Assert.Equal(image, flash.Take(&HFC00).ToArray())
        Assert.Equal(CByte(&HFF), flash(&HFC00))
    End Sub

    <Fact>
    Public Sub AProgrammerStartedInItsBootLoaderShowsAsTheBootLoader()
        Plug("bx40")
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        Dim programmer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(0)

        programmer.StartBootloader()
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()

        Assert.False(programmer.Connected)
        Dim bootloader = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(0)
        Assert.Equal(BxDeviceModel.AT89C5130Bootloader, bootloader.DeviceModel)
        Assert.Equal("Bootloader", bootloader.DeviceName)
    End Sub

End Class
