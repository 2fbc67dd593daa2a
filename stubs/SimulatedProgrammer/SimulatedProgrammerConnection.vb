' Stand-in for the USB programmers BX32, BX32P, BX40 and BX48 and the testers BXT48 and BXT1 (vendor
' 19B2), which these machines lack: a simulated device behind 019's IBxUsbConnection that answers the
' commands the programmer layer sends (listed at IBxUsbConnection), with a chip in its socket.
'
' 019's BxUsbDeviceManager finds the devices when the environment variable BXPROG_SIMULATOR names this
' assembly (its path, or its file name beside the program). BXPROG_SIMULATOR_DEVICES lists them,
' separated by ";" or ",", as model[:chip], for example "bx48:AT89S52;bx40:AT89C51;bxt48"; models
' bx32, bx32p, bx40, bx48, bxt48, bxt1; chips as SimulatedChip names them. Without it there is one BX48
' with an empty socket. The devices live as long as the program and keep their chips' contents.
'
' Device commands (endpoint 1 out, answers on 0x81): C1/C2/C3 serial, hardware and firmware version
' (3D then the text and 0); 70 LED; 71 supply voltages (VPP, VHH, VCC, VCCIO, V2 in mV, two bytes
' each); 72 VPP driver; 73 pin drivers off (with 1: supplies off too); 74 pin connection; 75 port
' access (answers 75 and the port); 76 latch data; 77 n pin contact test (77 and the contact bits of
' pins 1..n: set for the pins of the chip in the socket); 78 method setup; B0/B1 touch keys (BX48);
' D0/D1/D2/D3 power down, power up, main controller boot loader, FPGA restart; E1 FPGA erase (E1 55
' per 16 KiB, then E1 5A); E2 address(4) n data FPGA program. All answer their byte and 5A.
' Chip methods (endpoint 4 out, answers on 0x86), method byte, address(4), count(2), data: 30 read
' signature, 20 read, 34 read lock level, 50 program, 40 erase, 45 protect (data: level), 46
' unprotect; the reads answer the method byte and the data, the others the method byte and 5A, or
' E0 without supply voltage, E1 without chip, E2 on a protected chip, E3 outside the chip. A0 answers
' the calibration table (258 bytes). After D2 the main controller boot loader takes 01 (erase page),
' 02 (program) and 0F (leave). A BXT48 measures: 20 speed channels... AA answers 5A and two bytes per
' channel. 55 (no answer) starts the USB controller's boot loader: the device then shows as the Atmel
' boot loader (03EB:2FFD) until it is reset; 56/57 (no answer) set and clear the X2 bit. E3 address(4)
' n reads n bytes of the FPGA configuration memory (E3 and the bytes). 90/91 load and run a code
' snippet (SimulatedSnippetMachine.vb).

Imports System.Text

Namespace Bridalio.Hardware.Simulation

    Partial Public Class SimulatedProgrammerConnection
        Implements IBxUsbConnection

        Public Const DevicesVariable As String = "BXPROG_SIMULATOR_DEVICES"

        Private Shared ReadOnly mDevices As New List(Of SimulatedProgrammerConnection)
        Private Shared mDevicesSpec As String

        Private ReadOnly mReplies As New Dictionary(Of BxUsbPipes, Queue(Of Byte()))
        Private mVcc As Integer
        Private mBootloader As Boolean

        Public Sub New(model As String, serialNumber As String)
            Me.Model = model.ToLowerInvariant()
            Me.SerialNumber = serialNumber
            Plugged = True
            For i As Integer = 0 To Calibration.Length - 1
                Calibration(i) = CByte(&H80 + (i Mod 16))
            Next
        End Sub

        ''' <summary>
        ''' The simulated devices BXPROG_SIMULATOR_DEVICES names (the same objects while the variable
        ''' stays the same), those still plugged in.
        ''' </summary>
        Public Shared Function GetConnectedDevices() As SimulatedProgrammerConnection()
            SyncLock mDevices
                Dim spec As String = Environment.GetEnvironmentVariable(DevicesVariable)
                If String.IsNullOrEmpty(spec) Then spec = "bx48"
                If spec <> mDevicesSpec Then
                    mDevices.Clear()
                    mDevicesSpec = spec
                    For Each entry As String In spec.Split(New Char() {";"c, ","c}, StringSplitOptions.RemoveEmptyEntries)
                        Dim parts As String() = entry.Trim().Split(":"c)
                        Dim device As New SimulatedProgrammerConnection(parts(0).Trim(), String.Format("SIM{0:D4}", mDevices.Count + 1))
                        If device.ProductId = 0 Then
                            Console.Error.WriteLine("{0}: unknown model '{1}'", DevicesVariable, parts(0))
                            Continue For
                        End If
                        If parts.Length > 1 AndAlso parts(1).Trim() <> "" Then
                            device.Chip = SimulatedChip.Create(parts(1).Trim())
                            If device.Chip Is Nothing Then Console.Error.WriteLine("{0}: unknown chip '{1}'", DevicesVariable, parts(1))
                        End If
                        mDevices.Add(device)
                    Next
                End If
                Return mDevices.FindAll(Function(d) d.Plugged).ToArray()
            End SyncLock
        End Function

        ''' <summary>Every simulated device of the current BXPROG_SIMULATOR_DEVICES, plugged in or not.</summary>
        Public Shared ReadOnly Property Devices As SimulatedProgrammerConnection()
            Get
                GetConnectedDevices()
                SyncLock mDevices
                    Return mDevices.ToArray()
                End SyncLock
            End Get
        End Property

        Public ReadOnly Property Model As String
        Public ReadOnly Property SerialNumber As String
        Public Property HardwareVersion As String = "1.00"
        Public Property FirmwareVersion As String = "1.20"
        ''' <summary>Whether the device is on the USB; an unplugged device answers nothing.</summary>
        Public Property Plugged As Boolean
        ''' <summary>The chip in the socket; Nothing for an empty socket.</summary>
        Public Property Chip As SimulatedChip
        Public Property Led As Byte
        ''' <summary>The key pressed on a BX48 (0 none, 1 OK, 2 Esc).</summary>
        Public Property TouchKey As Integer
        ''' <summary>The supplies last set, in mV: VPP, VHH, VCC, VCCIO, V2.</summary>
        Public ReadOnly Property Voltages As Integer() = New Integer(4) {}
        Public ReadOnly Property Calibration As Byte() = New Byte(143) {}
        Public ReadOnly Property Port As Byte() = New Byte(255) {}
        ''' <summary>The BXT48's channel currents as its ADC reads them (raw, 12 bits).</summary>
        Public ReadOnly Property ChannelRaw As Integer() = New Integer(255) {}
        Public ReadOnly Property McuFlash As Byte() = Filled(&H10000)
        Public ReadOnly Property Fpga As Byte() = Filled(&H80000)
        ''' <summary>Every command byte received, in order (for tests of the command sequence).</summary>
        Public ReadOnly Property CommandLog As New List(Of Byte)
        ''' <summary>Whether the USB controller runs its boot loader (after 55, until a reset).</summary>
        Public Property UsbBootloader As Boolean
        ''' <summary>The bytes last shifted into the pin latches (76).</summary>
        Public Property LatchData As Byte() = {}
        ''' <summary>The X2 bit (56 sets, 57 clears it).</summary>
        Public Property X2Bit As Boolean

        Private Shared Function Filled(size As Integer) As Byte()
            Dim a(size - 1) As Byte
            For i As Integer = 0 To size - 1
                a(i) = &HFF
            Next
            Return a
        End Function

        Public ReadOnly Property ProductId As Integer
            Get
                Select Case Model
                    Case "bx32" : Return &H10
                    Case "bx32p" : Return &H11
                    Case "bx40" : Return &H12
                    Case "bx48" : Return &H13
                    Case "bxt48" : Return &H20
                    Case "bxt1" : Return &H21
                    Case Else : Return 0
                End Select
            End Get
        End Property

        Public Function DEVGetDesc() As BxUsbDeviceUtilities.DevDesc Implements IBxUsbConnection.DEVGetDesc
            If Not Plugged Then Return New BxUsbDeviceUtilities.DevDesc
            If UsbBootloader Then Return New BxUsbDeviceUtilities.DevDesc(&H3EB, &H2FFD)
            Return New BxUsbDeviceUtilities.DevDesc(BxUsbDeviceUtilities.BridalioVendorId, ProductId)
        End Function

        Public Function GetDeviceSerialNumber() As String Implements IBxUsbConnection.GetDeviceSerialNumber
            Return If(Plugged, SerialNumber, "")
        End Function

        Public Sub ResetDevice() Implements IBxUsbConnection.ResetDevice
            mReplies.Clear()
            mBootloader = False
            UsbBootloader = False
            Led = 0
        End Sub

        Public Function usb_get_bulk(pipe As BxUsbPipes, buffer As Byte(), length As Integer) As Integer Implements IBxUsbConnection.usb_get_bulk
            Dim q As Queue(Of Byte()) = Nothing
            If Not Plugged OrElse Not mReplies.TryGetValue(pipe, q) OrElse q.Count = 0 Then Return 0
            Dim reply As Byte() = q.Dequeue()
            Dim count As Integer = Math.Min(Math.Min(length, buffer.Length), reply.Length)
            Array.Copy(reply, buffer, count)
            Return count
        End Function

        Private Sub Answer(pipe As BxUsbPipes, ParamArray reply As Byte())
            If Not mReplies.ContainsKey(pipe) Then mReplies(pipe) = New Queue(Of Byte())
            mReplies(pipe).Enqueue(reply)
        End Sub

        Public Function usb_send_bulk(pipe As BxUsbPipes, buffer As Byte(), length As Integer) As Integer Implements IBxUsbConnection.usb_send_bulk
            If Not Plugged OrElse length <= 0 Then Return 0
            Dim frame(length - 1) As Byte
            Array.Copy(buffer, frame, length)
            CommandLog.Add(frame(0))
            Select Case pipe
                Case BxUsbPipes.HardwareDataOut : DeviceCommand(frame)
                Case BxUsbPipes.MethodDataOut : MethodCommand(frame)
                Case Else : Return 0
            End Select
            Return length
        End Function

        Private Shared Function Word(frame As Byte(), index As Integer) As Integer
            If index + 1 >= frame.Length Then Return 0
            Return (CInt(frame(index)) << 8) Or frame(index + 1)
        End Function

        Private Shared Function Address(frame As Byte(), index As Integer) As Integer
            If index + 3 >= frame.Length Then Return 0
            Return (CInt(frame(index)) << 24) Or (CInt(frame(index + 1)) << 16) Or (CInt(frame(index + 2)) << 8) Or frame(index + 3)
        End Function

        Private Sub Text(command As Byte, value As String)
            Dim reply As New List(Of Byte) From {&H3D}
            reply.AddRange(Encoding.ASCII.GetBytes(value))
            reply.Add(0)
            Answer(BxUsbPipes.HardwareDataIn, reply.ToArray())
        End Sub

        Private Sub Done(pipe As BxUsbPipes, command As Byte)
            Answer(pipe, command, &H5A)
        End Sub

        Private Sub DeviceCommand(frame As Byte())
            Dim hw As BxUsbPipes = BxUsbPipes.HardwareDataIn
            Select Case frame(0)
                Case &HC1 : Text(frame(0), SerialNumber)
                Case &HC2 : Text(frame(0), HardwareVersion)
                Case &HC3 : Text(frame(0), FirmwareVersion)
                Case &H70
                    Led = If(frame.Length > 1, frame(1), CByte(0))
                    Done(hw, &H70)
                Case &H71
                    For i As Integer = 0 To 4
                        Voltages(i) = Word(frame, 1 + i * 2)
                    Next
                    mVcc = Voltages(2)
                    Done(hw, &H71)
                Case &H73
                    If frame.Length > 1 AndAlso frame(1) <> 0 Then
                        Array.Clear(Voltages, 0, Voltages.Length)
                        mVcc = 0
                    End If
                    Done(hw, &H73)
                Case &H76
                    LatchData = frame.Skip(2).ToArray()
                    Done(hw, &H76)
                Case &H72, &H74, &H78
                    Done(hw, frame(0))
                Case &H75
                    If frame.Length > 2 Then Port(frame(1)) = frame(2)
                    Answer(hw, &H75, If(frame.Length > 1, Port(frame(1)), CByte(0)))
                Case &H77
                    Dim pins As Integer = If(frame.Length > 1, frame(1), 0)
                    Dim reply(((pins + 7) \ 8)) As Byte
                    reply(0) = &H77
                    For pin As Integer = 1 To pins
                        If Chip IsNot Nothing AndAlso pin <= Chip.PinCount Then reply(1 + (pin - 1) \ 8) = CByte(reply(1 + (pin - 1) \ 8) Or (1 << ((pin - 1) Mod 8)))
                    Next
                    Answer(hw, reply)
                Case &HB0
                    Answer(hw, &HB0, &H5A)
                Case &HB1
                    Dim keys(7) As Byte
                    keys(0) = &HB1
                    If TouchKey = 1 Then keys(4) = &H4
                    If TouchKey = 2 Then keys(5) = &H2
                    Answer(hw, keys)
                Case &HD0, &HD1, &HD3
                    Done(hw, frame(0))
                Case &HD2
                    mBootloader = True
                    Done(hw, &HD2)
                Case &HE1
                    For block As Integer = 0 To Fpga.Length \ &H4000 - 1
                        For i As Integer = block * &H4000 To block * &H4000 + &H3FFF
                            Fpga(i) = &HFF
                        Next
                        Answer(hw, &HE1, &H55)
                    Next
                    Done(hw, &HE1)
                Case &HE2
                    Dim at As Integer = Address(frame, 1)
                    Dim count As Integer = If(frame.Length > 5, frame(5), 0)
                    If at < 0 OrElse at + count > Fpga.Length OrElse frame.Length < 6 + count Then
                        Answer(hw, &HE2, &HE3)
                    Else
                        Array.Copy(frame, 6, Fpga, at, count)
                        Done(hw, &HE2)
                    End If
                Case &HE3
                    Dim at As Integer = Address(frame, 1)
                    Dim count As Integer = If(frame.Length > 5, frame(5), 0)
                    If at < 0 OrElse at + count > Fpga.Length Then
                        Answer(hw, &HE3, &HE3)
                    Else
                        Dim reply(count) As Byte
                        reply(0) = &HE3
                        Array.Copy(Fpga, at, reply, 1, count)
                        Answer(hw, reply)
                    End If
                Case &H55, &H56, &H57
                    ' Boot loader start and X2 bit take no answer.
            End Select
        End Sub

        Private Sub MethodCommand(frame As Byte())
            Dim rd As BxUsbPipes = BxUsbPipes.ReadDataIn
            Dim command As Byte = frame(0)
            If mBootloader Then
                ' The BX48's main controller boot loader (after D2).
                Select Case command
                    Case &H1
                        Dim page As Integer = Address(frame, 1) \ 1024 * 1024
                        For i As Integer = page To Math.Min(page + 1023, McuFlash.Length - 1)
                            McuFlash(i) = &HFF
                        Next
                        Answer(rd, &H1, &H5A)
                    Case &H2
                        Dim target As Integer = Address(frame, 1)
                        Dim length As Integer = If(frame.Length > 6, frame(6), 0)
                        If target + length <= McuFlash.Length AndAlso frame.Length >= 7 + length Then Array.Copy(frame, 7, McuFlash, target, length)
                        Answer(rd, &H2, &H5A)
                    Case &HF
                        mBootloader = False
                        Answer(rd, &HF, &H5A)
                End Select
                Return
            End If
            Select Case command
                Case &H55
                    UsbBootloader = True
                    Return
                Case &H56, &H57
                    X2Bit = (command = &H56)
                    Return
                Case &H90
                    If Model = "bx48" Then LoadSnippet(frame) Else Answer(rd, command, &HEF)
                    Return
                Case &H91
                    If Model = "bx48" Then RunSnippet(frame) Else Answer(rd, command, &HEF)
                    Return
            End Select
            If Model = "bxt48" Then
                If command = &H20 AndAlso frame(frame.Length - 1) = &HAA Then
                    Dim channels As Integer = frame.Length - 3
                    Dim reply(channels * 2) As Byte
                    reply(0) = &H5A
                    For c As Integer = 0 To channels - 1
                        Dim raw As Integer = ChannelRaw(frame(2 + c))
                        reply(1 + c * 2) = CByte((raw >> 8) And &HFF)
                        reply(2 + c * 2) = CByte(raw And &HFF)
                    Next
                    Answer(rd, reply)
                End If
                Return
            End If
            If command = &HA0 Then
                Dim table(257) As Byte
                table(0) = &HA0
                table(1) = &H5A
                table(2) = 3
                Array.Copy(Calibration, 0, table, 4, Math.Min(Calibration.Length, table.Length - 4))
                Answer(rd, table)
                Return
            End If

            Dim at As Integer = Address(frame, 1)
            Dim count As Integer = Word(frame, 5)
            If mVcc <= 0 Then
                Answer(rd, command, &HE0)
                Return
            End If
            Select Case command
                Case &H30
                    Dim reply(count) As Byte
                    reply(0) = command
                    For i As Integer = 0 To count - 1
                        reply(1 + i) = If(Chip Is Nothing, CByte(&HFF), Chip.ReadSignature(at + i))
                    Next
                    Answer(rd, reply)
                Case &H20
                    Dim reply(count) As Byte
                    reply(0) = command
                    For i As Integer = 0 To count - 1
                        reply(1 + i) = If(Chip Is Nothing OrElse at + i >= Chip.Memory.Length, CByte(&HFF), Chip.Memory(at + i))
                    Next
                    Answer(rd, reply)
                Case &H34
                    Answer(rd, command, If(Chip Is Nothing, CByte(&HFF), Chip.LockLevel))
                Case &H50
                    If Chip Is Nothing Then
                        Answer(rd, command, &HE1)
                    ElseIf Chip.LockLevel > 0 Then
                        Answer(rd, command, &HE2)
                    ElseIf at < 0 OrElse at + count > Chip.Memory.Length OrElse frame.Length < 7 + count Then
                        Answer(rd, command, &HE3)
                    Else
                        ' A flash cell only goes from 1 to 0.
                        For i As Integer = 0 To count - 1
                            Chip.Memory(at + i) = Chip.Memory(at + i) And frame(7 + i)
                        Next
                        Answer(rd, command, &H5A)
                    End If
                Case &H40
                    If Chip Is Nothing Then
                        Answer(rd, command, &HE1)
                    Else
                        Chip.EraseChip()
                        Answer(rd, command, &H5A)
                    End If
                Case &H45
                    If Chip Is Nothing Then
                        Answer(rd, command, &HE1)
                    Else
                        Chip.LockLevel = If(frame.Length > 7, frame(7), CByte(1))
                        Answer(rd, command, &H5A)
                    End If
                Case &H46
                    If Chip Is Nothing Then
                        Answer(rd, command, &HE1)
                    Else
                        Chip.LockLevel = 0
                        Answer(rd, command, &H5A)
                    End If
                Case Else
                    Answer(rd, command, &HEF)
            End Select
        End Sub

    End Class

End Namespace
