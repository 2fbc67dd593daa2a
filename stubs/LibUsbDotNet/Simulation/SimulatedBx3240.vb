' Part of the stand-in for LibUsbDotNet's MonoLibUsb API: a simulated BX32/BX32P/BX40 programmer.
'
' Running its firmware (19B2:0010/0011/0012) it takes one-byte commands on bulk endpoint 1 and
' answers on endpoint 0x84: 0xC1 serial, 0xC2 hardware version, 0xC3 firmware version (each after
' the command byte), 0xC4 its 32-byte firmware key (the SHA-256 of its serial). 0x55 starts its
' Atmel DFU boot loader (03EB:2FFD), which takes the DFU class requests on the control pipe and
' the Atmel commands in DFU_DNLOAD data: 01 program (32-byte header with start and end address,
' then the data and a 16-byte suffix), 04 00 erase (block 00/20/40/80 or FF for the chip, which
' also clears the security byte), 04 01 write configuration byte (the security byte only gains
' protection), 04 03 00 start the firmware after the next empty DFU_DNLOAD, 05 read a configuration
' byte (through DFU_UPLOAD). Programming and block erase are refused (status errWRITE) while the
' software security byte is not FF.
Imports System.Security.Cryptography
Imports System.Text

Namespace MonoLibUsb.Simulation

    Friend Class SimulatedBx3240
        Inherits SimulatedDevice

        Private Const FlashSize As Integer = &H8000
        Private Const SsbIndex As Integer = 5

        ' DFU status and state codes of the USB DFU class.
        Private Const StatusOk As Byte = &H0
        Private Const StatusErrWrite As Byte = &H3
        Private Const StatusErrAddress As Byte = &H8
        Private Const StatusErrStalledPkt As Byte = &HF
        Private Const StateDfuIdle As Byte = 2
        Private Const StateDfuError As Byte = 10

        Private ReadOnly _applicationPid As Short
        Private _inBootloader As Boolean
        Private _startApplication As Boolean

        Public ReadOnly Serial As String
        Public ReadOnly HardwareVersion As String = "1.2"
        Public ReadOnly FirmwareVersion As String = "2.05"
        Public ReadOnly Key As Byte()

        Private ReadOnly _flash As Byte() = Filled(FlashSize, &HFF)
        ' Configuration bytes by index: 0 BSB, 1 SBV, 5 SSB, 6 EB, 8 HSB (group 2, index 0).
        Private ReadOnly _config As Byte() = {&H0, &HFC, &HFF, &HFF, &HFF, &HFC, &HFF, &HFF, &H7B}

        Private _status As Byte = StatusOk
        Private _state As Byte = StateDfuIdle
        Private _upload As Byte()

        Public Sub New(kind As String, busNumber As Byte, deviceAddress As Byte)
            MyBase.New(kind, busNumber, deviceAddress)
            Select Case kind
                Case "bx32"
                    _applicationPid = &H10
                Case "bx32p"
                    _applicationPid = &H11
                Case Else
                    _applicationPid = &H12
            End Select
            _inBootloader = kind = "bx3240dfu"
            Serial = String.Format("SIM{0:D3}{1:D3}", busNumber, deviceAddress)
            Using sha As SHA256 = SHA256.Create()
                Key = sha.ComputeHash(Encoding.ASCII.GetBytes(Serial))
            End Using
        End Sub

        Public Overrides ReadOnly Property VendorID As Short
            Get
                Return If(_inBootloader, &H3EBS, &H19B2S)
            End Get
        End Property

        Public Overrides ReadOnly Property ProductID As Short
            Get
                Return If(_inBootloader, &H2FFDS, _applicationPid)
            End Get
        End Property

        Protected Overrides Function Memories() As Dictionary(Of String, Byte())
            Return New Dictionary(Of String, Byte()) From {{"flash", _flash}, {"config", _config}}
        End Function

        Public Overrides Function BulkOut(endpoint As Byte, data As Byte(), length As Integer) As Integer
            If _inBootloader OrElse endpoint <> 1 Then Return MonoUsbError.ErrorPipe
            If length < 1 Then Return MonoUsbError.Success
            Select Case data(0)
                Case &HC1
                    QueueReply(4, TextReply(&HC1, Serial))
                Case &HC2
                    QueueReply(4, TextReply(&HC2, HardwareVersion))
                Case &HC3
                    QueueReply(4, TextReply(&HC3, FirmwareVersion))
                Case &HC4
                    QueueReply(4, CType(Key.Clone(), Byte()))
                Case &H55
                    _inBootloader = True
                    _status = StatusOk
                    _state = StateDfuIdle
            End Select
            Return MonoUsbError.Success
        End Function

        Public Overrides Function Control(requestType As Byte, request As Byte, value As Integer, index As Integer,
                                          data As Byte(), length As Integer) As Integer
            If Not _inBootloader OrElse (requestType <> &H21 AndAlso requestType <> &HA1) Then
                Return MonoUsbError.ErrorPipe
            End If
            Select Case request
                Case 1 ' DFU_DNLOAD
                    If requestType <> &H21 OrElse _state = StateDfuError Then Return MonoUsbError.ErrorPipe
                    If length = 0 Then
                        If _startApplication Then
                            _startApplication = False
                            _inBootloader = False
                        End If
                        Return 0
                    End If
                    If Not RunCommand(data, length) Then
                        _status = StatusErrStalledPkt
                        _state = StateDfuError
                        Return MonoUsbError.ErrorPipe
                    End If
                    Return length
                Case 2 ' DFU_UPLOAD
                    If _upload Is Nothing Then Return MonoUsbError.ErrorPipe
                    Dim n As Integer = Math.Min(length, _upload.Length)
                    Array.Copy(_upload, data, n)
                    _upload = Nothing
                    Return n
                Case 3 ' DFU_GETSTATUS: status, poll timeout (3 bytes), state, string index
                    If length < 6 Then Return MonoUsbError.ErrorOverflow
                    data(0) = _status
                    data(1) = 0
                    data(2) = 0
                    data(3) = 0
                    data(4) = _state
                    data(5) = 0
                    Return 6
                Case 4, 6 ' DFU_CLRSTATUS, DFU_ABORT
                    _status = StatusOk
                    _state = StateDfuIdle
                    Return 0
                Case 5 ' DFU_GETSTATE
                    data(0) = _state
                    Return 1
            End Select
            Return MonoUsbError.ErrorPipe
        End Function

        ''' <summary>
        ''' Runs one Atmel command; False for one it does not know (the request stalls).
        ''' </summary>
        Private Function RunCommand(data As Byte(), length As Integer) As Boolean
            Dim status As Byte = StatusOk
            Select Case data(0)
                Case &H1
                    Dim first As Integer = (CInt(data(2)) << 8) Or data(3)
                    Dim last As Integer = (CInt(data(4)) << 8) Or data(5)
                    If _config(SsbIndex) <> &HFF Then
                        status = StatusErrWrite
                    ElseIf last >= FlashSize OrElse last < first OrElse length < 32 + last - first + 1 Then
                        status = StatusErrAddress
                    Else
                        Array.Copy(data, 32, _flash, first, last - first + 1)
                    End If
                Case &H4
                    If length < 3 Then Return False
                    Select Case data(1)
                        Case 0
                            If data(2) = &HFF Then
                                EraseRange(0, FlashSize)
                                _config(SsbIndex) = &HFF
                            ElseIf _config(SsbIndex) <> &HFF Then
                                status = StatusErrWrite
                            Else
                                Select Case data(2)
                                    Case &H0 : EraseRange(&H0, &H2000)
                                    Case &H20 : EraseRange(&H2000, &H4000)
                                    Case &H40 : EraseRange(&H4000, &H8000)
                                    Case &H80 : EraseRange(&H8000, &HC000)
                                    Case Else : Return False
                                End Select
                            End If
                        Case 1
                            If length < 4 OrElse Not {0, 1, 5, 6}.Contains(data(2)) Then Return False
                            If data(2) = SsbIndex Then
                                _config(SsbIndex) = _config(SsbIndex) And data(3)
                            Else
                                _config(data(2)) = data(3)
                            End If
                        Case 3
                            If data(2) <> 0 Then Return False
                            _startApplication = True
                        Case Else
                            Return False
                    End Select
                Case &H5
                    If length < 3 Then Return False
                    If data(1) = 1 AndAlso {0, 1, 5, 6}.Contains(data(2)) Then
                        _upload = New Byte() {_config(data(2))}
                    ElseIf data(1) = 2 AndAlso data(2) = 0 Then
                        _upload = New Byte() {_config(8)}
                    Else
                        Return False
                    End If
                Case Else
                    Return False
            End Select
            _status = status
            _state = If(status = StatusOk, StateDfuIdle, StateDfuError)
            Return True
        End Function

        Private Sub EraseRange(first As Integer, last As Integer)
            For i As Integer = first To Math.Min(last, FlashSize) - 1
                _flash(i) = &HFF
            Next
        End Sub
    End Class

End Namespace
