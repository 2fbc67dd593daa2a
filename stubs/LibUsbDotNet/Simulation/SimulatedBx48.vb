' Part of the stand-in for LibUsbDotNet's MonoLibUsb API: a simulated BX48 programmer, a Cypress
' FX2 USB controller in front of a Silabs MCU and an Altera FPGA configuration memory.
'
' The FX2 answers vendor request 0xA0 (internal RAM, including CPUCS at 0xE600) whatever it runs.
' Released from reset (CPUCS bit 0 cleared) it runs what was loaded into its RAM since the reset,
' which it takes for the stage-1 loader: 04B4:8613, vendor request 0xA2 reads/writes its EEPROM and
' 0xA3 its RAM at wValue. With nothing loaded it boots from its EEPROM: a 0xC2 image there starts
' the BX48 firmware, enumerating with the vendor and product IDs of the image header; an EEPROM
' without one leaves a bare FX2 (04B4:8613).
'
' The BX48 firmware takes commands on bulk endpoint 1 and answers on 0x81: 0xC1/0xC2/0xC3 serial,
' hardware and firmware version (after the command byte), 0xD0 power down and 0xD1 power up (D0/D1
' 5A), 0xE1 erase the FPGA configuration memory (E1 55 for each 16 KiB erased, then E1 5A), 0xE2
' offset(4) count data program it (E2 5A), 0xD2 start the MCU boot loader (D2 5A). The MCU boot loader
' takes commands on endpoint 4 and answers on 0x86: 01 address(4) erase the 1 KiB page (01 5A),
' 02 address(4) 00 count data program (02 5A), 0F leave the boot loader (0F 5A).

Namespace MonoLibUsb.Simulation

    Friend Class SimulatedBx48
        Inherits SimulatedDevice

        Private Const CpucsAddress As Integer = &HE600
        Private Const FpgaEraseStep As Integer = &H4000

        Public ReadOnly Serial As String
        Public ReadOnly HardwareVersion As String = "1.0"
        Public ReadOnly FirmwareVersion As String = "1.14"

        Private ReadOnly _eeprom As Byte() = Filled(&H10000, &HFF)
        Private ReadOnly _ram As Byte() = Filled(&H4000, &H0)
        Private ReadOnly _mcuFlash As Byte() = Filled(&H10000, &HFF)
        Private ReadOnly _fpga As Byte() = Filled(&H80000, &HFF)

        Private _ramLoaded As Boolean
        Private _inReset As Boolean
        Private _runsLoader As Boolean
        Private _mcuBootloader As Boolean

        Public Sub New(kind As String, busNumber As Byte, deviceAddress As Byte)
            MyBase.New(kind, busNumber, deviceAddress)
            Serial = String.Format("SIM{0:D3}{1:D3}", busNumber, deviceAddress)
            If kind = "bx48" Then
                ' A 0xC2 image: header (VID 19B2, PID 0013, DID 0000, config 00) and the closing record.
                Dim image As Byte() = {&HC2, &HB2, &H19, &H13, &H0, &H0, &H0, &H0, &H80, &H1, &HE6, &H0, &H0}
                Array.Copy(image, _eeprom, image.Length)
            End If
        End Sub

        Private ReadOnly Property RunsFirmware As Boolean
            Get
                Return Not _runsLoader AndAlso _eeprom(0) = &HC2
            End Get
        End Property

        Public Overrides ReadOnly Property VendorID As Short
            Get
                Return If(RunsFirmware, CShort(_eeprom(1) Or (CInt(_eeprom(2)) << 8)), &H4B4S)
            End Get
        End Property

        Public Overrides ReadOnly Property ProductID As Short
            Get
                If RunsFirmware Then Return CShort((_eeprom(3) Or (CInt(_eeprom(4)) << 8)) - If(_eeprom(4) >= &H80, &H10000, 0))
                Return &H8613S
            End Get
        End Property

        Protected Overrides Function Memories() As Dictionary(Of String, Byte())
            Return New Dictionary(Of String, Byte()) From {{"eeprom", _eeprom}, {"mcu", _mcuFlash}, {"fpga", _fpga}}
        End Function

        Public Overrides Function Reset() As Integer
            _mcuBootloader = False
            Return MyBase.Reset()
        End Function

        Public Overrides Function Control(requestType As Byte, request As Byte, value As Integer, index As Integer,
                                          data As Byte(), length As Integer) As Integer
            Dim toHost As Boolean = (requestType And &H80) <> 0
            If (requestType And &H7F) <> &H40 Then Return MonoUsbError.ErrorPipe
            Select Case request
                Case &HA0
                    If value = CpucsAddress AndAlso Not toHost AndAlso length = 1 Then
                        If (data(0) And 1) <> 0 Then
                            _inReset = True
                        ElseIf _inReset Then
                            _inReset = False
                            _runsLoader = _ramLoaded
                            _ramLoaded = False
                            _mcuBootloader = False
                        End If
                        Return 1
                    End If
                    Return Transfer(_ram, value, toHost, data, length, True)
                Case &HA2
                    If Not _runsLoader Then Return MonoUsbError.ErrorPipe
                    Return Transfer(_eeprom, value, toHost, data, length, False)
                Case &HA3
                    If Not _runsLoader Then Return MonoUsbError.ErrorPipe
                    Return Transfer(_ram, value, toHost, data, length, False)
            End Select
            Return MonoUsbError.ErrorPipe
        End Function

        Private Function Transfer(memory As Byte(), address As Integer, toHost As Boolean, data As Byte(), length As Integer,
                                  marksRam As Boolean) As Integer
            If address + length > memory.Length Then Return MonoUsbError.ErrorPipe
            If toHost Then
                Array.Copy(memory, address, data, 0, length)
            Else
                Array.Copy(data, 0, memory, address, length)
                If marksRam Then _ramLoaded = True
            End If
            Return length
        End Function

        Public Overrides Function BulkOut(endpoint As Byte, data As Byte(), length As Integer) As Integer
            If Not RunsFirmware OrElse length < 1 Then Return MonoUsbError.ErrorPipe
            If endpoint = 4 AndAlso _mcuBootloader Then
                Return McuCommand(data, length)
            End If
            If endpoint <> 1 Then Return MonoUsbError.ErrorPipe
            Dim cmd As Byte = data(0)
            Select Case cmd
                Case &HC1
                    QueueReply(1, TextReply(cmd, Serial))
                Case &HC2
                    QueueReply(1, TextReply(cmd, HardwareVersion))
                Case &HC3
                    QueueReply(1, TextReply(cmd, FirmwareVersion))
                Case &HD0, &HD1
                    QueueReply(1, New Byte() {cmd, &H5A})
                Case &HD2
                    _mcuBootloader = True
                    QueueReply(1, New Byte() {cmd, &H5A})
                Case &HE1
                    For offset As Integer = 0 To _fpga.Length - 1 Step FpgaEraseStep
                        For i As Integer = offset To offset + FpgaEraseStep - 1
                            _fpga(i) = &HFF
                        Next
                        QueueReply(1, New Byte() {cmd, &H55})
                    Next
                    QueueReply(1, New Byte() {cmd, &H5A})
                Case &HE2
                    If length < 6 Then Return MonoUsbError.ErrorPipe
                    Dim offset As Integer = BigEndian(data, 1)
                    Dim count As Integer = data(5)
                    If length < 6 + count OrElse offset < 0 OrElse offset + count > _fpga.Length Then
                        QueueReply(1, New Byte() {cmd, &HEE})
                    Else
                        Array.Copy(data, 6, _fpga, offset, count)
                        QueueReply(1, New Byte() {cmd, &H5A})
                    End If
            End Select
            Return MonoUsbError.Success
        End Function

        Private Function McuCommand(data As Byte(), length As Integer) As Integer
            Dim cmd As Byte = data(0)
            Select Case cmd
                Case &H1
                    If length < 5 Then Return MonoUsbError.ErrorPipe
                    Dim page As Integer = BigEndian(data, 1) And Not &H3FF
                    If page < 0 OrElse page >= _mcuFlash.Length Then
                        QueueReply(6, New Byte() {cmd, &HEE})
                    Else
                        For i As Integer = page To page + &H3FF
                            _mcuFlash(i) = &HFF
                        Next
                        QueueReply(6, New Byte() {cmd, &H5A})
                    End If
                Case &H2
                    If length < 7 Then Return MonoUsbError.ErrorPipe
                    Dim address As Integer = BigEndian(data, 1)
                    Dim count As Integer = data(6)
                    If length < 7 + count OrElse address < 0 OrElse address + count > _mcuFlash.Length Then
                        QueueReply(6, New Byte() {cmd, &HEE})
                    Else
                        Array.Copy(data, 7, _mcuFlash, address, count)
                        QueueReply(6, New Byte() {cmd, &H5A})
                    End If
                Case &HF
                    _mcuBootloader = False
                    QueueReply(6, New Byte() {cmd, &H5A})
                Case Else
                    Return MonoUsbError.ErrorPipe
            End Select
            Return MonoUsbError.Success
        End Function

        Private Shared Function BigEndian(data As Byte(), offset As Integer) As Integer
            Return (CInt(data(offset)) << 24) Or (CInt(data(offset + 1)) << 16) Or (CInt(data(offset + 2)) << 8) Or data(offset + 3)
        End Function
    End Class

End Namespace
