Imports MonoLibUsb

Namespace Atmel

''' <summary>
''' Talks to the Atmel USB DFU boot loader of the BX32/BX40 controller: the DFU class requests on
''' the control pipe (interface 0), with Atmel's commands in the DFU_DNLOAD data. Each command is
''' checked by a DFU_GETSTATUS that follows it.
''' </summary>
Public Class Dfu

    Private Const DfuInterface As Short = 0
    ' Class request to an interface, host to device and device to host.
    Private Const RequestOut As Byte = &H21
    Private Const RequestIn As Byte = &HA1
    Private Const DefaultTimeout As Integer = 2000

    ' A program command: a 32-byte control block, the data, a 16-byte DFU suffix.
    Private Const ControlBlockSize As Integer = 32
    Private Const SuffixSize As Integer = 16

    Public Structure DfuGetStatusReceive
        Public Status As DfuStatus
    End Structure

    Public Shared Function DfuDnload(handle As MonoUsbDeviceHandle, blockNumber As Short, length As Short, data As Byte(),
                                     timeout As Integer) As Boolean
        Return MonoUsbApi.ControlTransfer(handle, RequestOut, DfuRequest.DfuDnload, blockNumber, DfuInterface, data, length,
                                          timeout) = length
    End Function

    ''' <summary>
    ''' Status ErrUnknown when the device gives no six-byte status.
    ''' </summary>
    Public Shared Function DfuGetStatus(handle As MonoUsbDeviceHandle) As DfuGetStatusReceive
        Dim buf As Byte() = New Byte(5) {}
        Dim result As New DfuGetStatusReceive()
        result.Status = DfuStatus.ErrUnknown
        If MonoUsbApi.ControlTransfer(handle, RequestIn, DfuRequest.DfuGetstatus, 0, DfuInterface, buf, 6,
                                      DefaultTimeout) = 6 Then
            result.Status = CType(buf(0), DfuStatus)
        End If
        Return result
    End Function

    Public Shared Sub DfuClearStatus(handle As MonoUsbDeviceHandle)
        MonoUsbApi.ControlTransfer(handle, RequestOut, DfuRequest.DfuClrstatus, 0, DfuInterface, New Byte() {}, 0,
                                   DefaultTimeout)
    End Sub

    Private Shared Function RunCommand(handle As MonoUsbDeviceHandle, command As Byte()) As Boolean
        Return DfuDnload(handle, 0, CShort(command.Length), command, DefaultTimeout) AndAlso
            DfuGetStatus(handle).Status = DfuStatus.OK
    End Function

    ''' <summary>
    ''' Atmel command 05 (read) with the group and index of the byte, then a one-byte DFU_UPLOAD.
    ''' </summary>
    Public Shared Function TryReadConfigByte(handle As MonoUsbDeviceHandle, configByte As DfuConfigByte,
                                             ByRef value As Byte) As Boolean
        Dim group As Byte
        Dim index As Byte
        Select Case configByte
            Case DfuConfigByte.BootloaderVersion : group = 0 : index = 0
            Case DfuConfigByte.DeviceBootID1 : group = 0 : index = 1
            Case DfuConfigByte.DeviceBootID2 : group = 0 : index = 2
            Case DfuConfigByte.BSB : group = 1 : index = 0
            Case DfuConfigByte.SBV : group = 1 : index = 1
            Case DfuConfigByte.SSB : group = 1 : index = 5
            Case DfuConfigByte.EB : group = 1 : index = 6
            Case DfuConfigByte.ManufacturerCode : group = 1 : index = &H30
            Case DfuConfigByte.FamilyCode : group = 1 : index = &H31
            Case DfuConfigByte.ProductName : group = 1 : index = &H60
            Case DfuConfigByte.ProductRevision : group = 1 : index = &H61
            Case DfuConfigByte.HSB : group = 2 : index = 0
            Case Else
                Return False
        End Select

        Dim buf As Byte() = New Byte(0) {}
        If RunCommand(handle, New Byte() {&H5, group, index}) AndAlso
            MonoUsbApi.ControlTransfer(handle, RequestIn, DfuRequest.DfuUpload, 0, DfuInterface, buf, 1, DefaultTimeout) = 1 Then
            value = buf(0)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Atmel command 04 with group 01 (BSB, SBV, SSB, EB) or 02 (HSB), the index and the value.
    ''' </summary>
    Public Shared Function WriteConfigurationByte(handle As MonoUsbDeviceHandle, configByte As DfuConfigByte,
                                                  value As Byte) As Boolean
        Dim group As Byte = 1
        Dim index As Byte
        Select Case configByte
            Case DfuConfigByte.BSB : index = 0
            Case DfuConfigByte.SBV : index = 1
            Case DfuConfigByte.SSB : index = 5
            Case DfuConfigByte.EB : index = 6
            Case DfuConfigByte.HSB : group = 2 : index = 0
            Case Else
                Return False
        End Select
        Return RunCommand(handle, New Byte() {&H4, group, index, value})
    End Function

    ''' <summary>
    ''' Atmel command 04 00 with the block to erase, or FF for the whole flash.
    ''' </summary>
    Public Shared Function EraseFlashMemory(handle As MonoUsbDeviceHandle, part As DfuErasePart) As Boolean
        Return RunCommand(handle, New Byte() {&H4, &H0, part})
    End Function

    ''' <summary>
    ''' Programs length bytes of firmware from offset at the same flash address: Atmel command 01
    ''' with start and end address in the control block, the data, and the DFU suffix (CRC left 0,
    ''' suffix length 16, "DFU", DFU version 1.10, vendor, product and release FFFF).
    ''' </summary>
    Public Shared Function ProgramFirmwareFrame(handle As MonoUsbDeviceHandle, firmware As Byte(), offset As Integer,
                                                length As Integer) As Boolean
        Dim frame As Byte() = New Byte(ControlBlockSize + length + SuffixSize - 1) {}
        Dim last As Integer = offset + length - 1
        frame(0) = &H1
        frame(1) = &H0
        frame(2) = CByte((offset >> 8) And &HFF)
        frame(3) = CByte(offset And &HFF)
        frame(4) = CByte((last >> 8) And &HFF)
        frame(5) = CByte(last And &HFF)
        Array.Copy(firmware, offset, frame, ControlBlockSize, length)

        Dim suffix As Byte() = {0, 0, 0, 0, SuffixSize, Asc("D"c), Asc("F"c), Asc("U"c), &H1, &H10,
                                &HFF, &HFF, &HFF, &HFF, &HFF, &HFF}
        Array.Copy(suffix, 0, frame, ControlBlockSize + length, SuffixSize)

        Return RunCommand(handle, frame)
    End Function
End Class

End Namespace
