' Part of the stand-in for LibUsbDotNet's MonoLibUsb API: the simulated USB bus behind a session.
'
' MONOLIBUSB_SIMULATED_DEVICES names the devices, separated by spaces, commas or semicolons, each as
' kind[@bus:address], e.g. "bx40@001:004;bx48@002:007". Kinds:
'   bx32, bx32p, bx40  BX32/BX32P/BX40 (19B2:0010/0011/0012) running its firmware; command 0x55
'                      drops it into its Atmel DFU boot loader (03EB:2FFD)
'   bx3240dfu          the same device held in its Atmel DFU boot loader (03EB:2FFD)
'   bx48               BX48 (Cypress FX2 booting 19B2:0013 from its EEPROM, Silabs MCU, Altera FPGA)
'   bx48blank          a BX48 with an empty Cypress EEPROM (04B4:8613)
' An entry without @bus:address gets bus 1 and the next free address from 2 on.
' MONOLIBUSB_SIMULATED_STATE may name a folder: each device then loads its memories from it when the
' session starts and saves them there whenever a device handle or the session closes, as
' <kind>-<bus>-<address>-<memory>.bin (memory: flash/config for BX32/40, eeprom/mcu/fpga for BX48).
Imports System.IO
Imports System.Text.RegularExpressions

Namespace MonoLibUsb.Simulation

    Friend Class SimulatedBus

        Public Const DevicesVariable As String = "MONOLIBUSB_SIMULATED_DEVICES"
        Public Const StateVariable As String = "MONOLIBUSB_SIMULATED_STATE"

        Public ReadOnly Devices As New List(Of SimulatedDevice)()
        Private ReadOnly _stateFolder As String

        Private Sub New(stateFolder As String)
            _stateFolder = stateFolder
        End Sub

        Public Shared Function FromEnvironment() As SimulatedBus
            Dim bus As New SimulatedBus(Environment.GetEnvironmentVariable(StateVariable))
            Dim spec As String = Environment.GetEnvironmentVariable(DevicesVariable)
            If String.IsNullOrEmpty(spec) Then Return bus

            Dim nextAddress As Integer = 2
            For Each entry As String In spec.Split(New Char() {" "c, ","c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim m As Match = Regex.Match(entry.Trim(), "^([A-Za-z0-9]+)(?:@([0-9]{1,3}):([0-9]{1,3}))?$")
                If Not m.Success Then
                    Console.Error.WriteLine("{0}: cannot read entry '{1}'", DevicesVariable, entry)
                    Continue For
                End If
                Dim busNumber As Byte = 1
                Dim address As Byte
                If m.Groups(2).Success Then
                    busNumber = CByte(m.Groups(2).Value)
                    address = CByte(m.Groups(3).Value)
                Else
                    address = CByte(nextAddress)
                    nextAddress += 1
                End If
                Dim kind As String = m.Groups(1).Value.ToLowerInvariant()
                Dim device As SimulatedDevice
                Select Case kind
                    Case "bx32", "bx32p", "bx40", "bx3240dfu"
                        device = New SimulatedBx3240(kind, busNumber, address)
                    Case "bx48", "bx48blank"
                        device = New SimulatedBx48(kind, busNumber, address)
                    Case Else
                        Console.Error.WriteLine("{0}: unknown device kind '{1}'", DevicesVariable, kind)
                        Continue For
                End Select
                If Not String.IsNullOrEmpty(bus._stateFolder) Then device.LoadState(bus._stateFolder)
                bus.Devices.Add(device)
            Next
            Return bus
        End Function

        Public Sub SaveState()
            If String.IsNullOrEmpty(_stateFolder) Then Return
            Directory.CreateDirectory(_stateFolder)
            For Each d In Devices
                d.SaveState(_stateFolder)
            Next
        End Sub
    End Class

End Namespace
