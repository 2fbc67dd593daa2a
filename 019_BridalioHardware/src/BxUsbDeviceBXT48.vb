Imports Bridalio.Shared

''' <summary>
''' Base for USB programmers and testers. It holds the identity read from the device and the
''' BX48 command sequences for firmware updates and touch keys. Every command method needs
''' UsbConnection, which is Nothing until SetupUsbDevice or InitializeDevice has run.
''' </summary>
Public MustInherit Class BxUsbDeviceBXT48

    Private myUsbConnection As IBxUsbConnection
    Protected mController As BxUsbController
    Protected mUsbDriverName As String
    Private mUsbChannelNumber As Byte
    Protected mConnected As Boolean
    Protected mDeviceSeries As BxDeviceSeries
    Protected mDeviceModel As BxDeviceModel
    Private iDeviceName As String
    Protected mProgrammerId As Integer
    Protected mSerialNumber As String
    Protected mHardwareVersion As String
    Protected mFirmwareVersion As String

    Public ReadOnly Property UsbConnection As IBxUsbConnection
        Get
            Return myUsbConnection
        End Get
    End Property

    Public ReadOnly Property Controller As BxUsbController
        Get
            Return mController
        End Get
    End Property

    Public ReadOnly Property UsbDriverName As String
        Get
            Return mUsbDriverName
        End Get
    End Property

    Public ReadOnly Property UsbChannelNumber As Byte
        Get
            Return mUsbChannelNumber
        End Get
    End Property

    Friend Sub SetUsbChannelNumber(Channel As Byte)
        mUsbChannelNumber = Channel
    End Sub

    Public Property Connected As Boolean
        Get
            Return mConnected
        End Get
        Set(value As Boolean)
            mConnected = value
        End Set
    End Property

    Public ReadOnly Property DeviceSeries As BxDeviceSeries
        Get
            Return mDeviceSeries
        End Get
    End Property

    Public ReadOnly Property DeviceModel As BxDeviceModel
        Get
            Return mDeviceModel
        End Get
    End Property

    Public ReadOnly Property ProgrammerHardwareInfo As BxProgrammerHardwareInfo
        Get
            Return New BxProgrammerHardwareInfo(DeviceModel, HardwareVersion)
        End Get
    End Property

    Public Overloads Sub SetDeviceModel(DeviceModel As BxDeviceModel)
        ' The model is only replaced while it is still unrecognized or the bootloader
        ' placeholder, so a later call cannot overwrite an identified model.
        If mDeviceModel = BxDeviceModel.NotRecognized Or mDeviceModel = BxDeviceModel.AT89C5130Bootloader Then
            mDeviceModel = DeviceModel
        End If
    End Sub
    Protected WriteOnly Property mName As String
        Set(value As String)
            iDeviceName = value
        End Set
    End Property
    Public ReadOnly Property DeviceName As String
        Get
            Return iDeviceName
        End Get
    End Property
    Public ReadOnly Property ProgrammerID As Integer
        Get
            Return mProgrammerId
        End Get
    End Property

    Public Property SerialNumber As String
        Get
            Return mSerialNumber
        End Get
        Set(value As String)
            mSerialNumber = value
        End Set
    End Property

    Public Property HardwareVersion As String
        Get
            Return mHardwareVersion
        End Get
        Set(value As String)
            mHardwareVersion = value
        End Set
    End Property

    Public Property FirmwareVersion As String
        Get
            Return mFirmwareVersion
        End Get
        Set(value As String)
            mFirmwareVersion = value
        End Set
    End Property

    ''' <summary>
    ''' Rechecks the USB descriptor. It returns False and clears Connected when the device no
    ''' longer matches.
    ''' </summary>
    Friend Function TestIfDeviceIsStillValid() As Boolean
        Select Case DeviceSeries
            Case BxDeviceSeries.BxProgrammerSeries
                Dim devDesc = UsbConnection.DEVGetDesc
                ' With this vendor ID, any product ID counts as valid.
                If devDesc.VendId = &H19B2 Then
                    Return True
                ElseIf devDesc.VendId = &H3EB And devDesc.ProdId = &H2FFD Then
                    mName = "Bootloader"
                    mDeviceModel = BxDeviceModel.AT89C5130Bootloader
                    mSerialNumber = "0"
                    mConnected = False
                    Return False
                ElseIf devDesc.VendId = &H4B4 And devDesc.ProdId = &H2 Then
                    mName = "Bootloader"
                    Return True
                Else
                    mConnected = False
                    Return False
                End If
            Case Else
                Dim devDesc = UsbConnection.DEVGetDesc
                If devDesc.VendId = &H19B2 Then
                    Return True
                Else
                    mConnected = False
                    Return False
                End If
        End Select

    End Function

    Friend Sub SetupUsbDevice(DeviceModel As BxDeviceModel,
                              UsbDeviceHandle As IntPtr,
                              UsbChannel As Integer,
                              UsbDevice As CyUSB.CyUSBDevice)

        mController = Controller
        mDeviceModel = DeviceModel
        mProgrammerId = BxProgrammerUtilities.GetProgrammerIDFromModel(DeviceModel)
        Select Case DeviceModel
            Case BxDeviceModel.AT89C5130Bootloader
                myUsbConnection = New BxUsbConnectionAT89C5130(UsbDeviceHandle)
                mConnected = True
                ' The driver name uses UsbChannelNumber, so SetUsbChannelNumber must be called
                ' before this method, or channel 0 is used.
                mUsbDriverName = "\\.\atmusb-" & UsbChannelNumber
                mController = BxUsbController.AT89C5130
                mDeviceSeries = BxDeviceSeries.BxProgrammerSeries
                mProgrammerId = 0
                mSerialNumber = "0"
            Case BxDeviceModel.BX32, BxDeviceModel.BX32P, BxDeviceModel.BX40, BxDeviceModel.BXT1, BxDeviceModel.BXT48
                myUsbConnection = New BxUsbConnectionAT89C5130(UsbDeviceHandle)
                mConnected = True
                mUsbDriverName = "\\.\atmusb-" & UsbChannelNumber
                mController = BxUsbController.AT89C5130
                ' BXT48 and BXT1 become testers, so TestIfDeviceIsStillValid checks them
                ' through the tester branch and not the programmer and boot loader checks.
                If DeviceModel = BxDeviceModel.BXT48 Or DeviceModel = BxDeviceModel.BXT1 Then
                    mDeviceSeries = BxDeviceSeries.BxTester
                Else
                    mDeviceSeries = BxDeviceSeries.BxProgrammerSeries
                End If
                ' These reads use the connection created above, so it must be assigned first.
                mSerialNumber = GetDeviceSerialNumber()
                HardwareVersion = GetDeviceHardwareVersionNumber()
                FirmwareVersion = GetDeviceFirmwareVersionNumber()
            Case Else
                ' Only the models listed above are accepted; any other throws before the name
                ' is set.
                Throw New NotSupportedException
        End Select

        ' The name depends on HardwareVersion, so this must follow the version reads.
        mName = BxProgrammerUtilities.GetBxProgrammerNameFromModel(DeviceModel, HardwareVersion)

        Select Case DeviceModel
            Case BxDeviceModel.BX32, BxDeviceModel.BX32P, BxDeviceModel.BX40, BxDeviceModel.BX48
                Dim InstalledFirmwareVersion As Integer = BxUsbDeviceUtilities.GetVersionInteger(FirmwareVersion)
                Dim LatestFirmwareVersion As Integer = BxUsbDeviceUtilities.GetVersionInteger(BxUsbDeviceUtilities.GetLatestFirmwareVersion(ProgrammerID))

                ' A device firmware newer than the latest one this software knows only raises
                ' a warning; setup continues.
                If InstalledFirmwareVersion > LatestFirmwareVersion Then
                    ' The placeholders {0}, {1} and {2} are filled by plain Replace, not
                    ' String.Format, so other braces in the localized text stay as they are.
                    Bridalio.Windows.Forms.BxMsgBox.ShowDialog(
                        Localizer.StringProvider.Strings.Programmer.Firmware.FirmwareNewerThanSoftware.Replace(
                            "{0}", FirmwareVersion).Replace(
                                "{1}", DeviceName).Replace(
                                    "{2}", BxUsbDeviceUtilities.GetLatestFirmwareVersion(ProgrammerID)))
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Sets up a device reached through the libusb-based connection. A BX48 whose firmware
    ''' starts with "03" gets programmer ID 5 instead of the ID for its model. A BXT48 is
    ''' rewrapped in an AT89C5130 connection on the raw handle and returns early, which skips
    ''' the reset and the WINUSB setup.
    ''' </summary>
    Friend Sub InitializeDevice(usbConn As Nix.BxNixUsbConnection)
        mController = BxUsbController.libusb
        mDeviceModel = usbConn.DeviceModel

        If usbConn.DeviceModel = BxDeviceModel.BX48 AndAlso usbConn.Firmware.StartsWith("03") Then
            mProgrammerId = 5
        Else
            If mDeviceModel = BxDeviceModel.BXT48 Then
                ' DangerousGetHandle adds no reference, so the SafeHandle inside usbConn must
                ' stay alive as long as the new connection uses this pointer.
                Dim hUsb = usbConn.UsbHandle.DangerousGetHandle
                myUsbConnection = New BxUsbConnectionAT89C5130(hUsb)
                mConnected = True
                mUsbDriverName = "\\.\atmusb-" & UsbChannelNumber
                mController = BxUsbController.AT89C5130

                mDeviceSeries = BxDeviceSeries.BxTester

                mSerialNumber = GetDeviceSerialNumber()
                HardwareVersion = GetDeviceHardwareVersionNumber()
                FirmwareVersion = GetDeviceFirmwareVersionNumber()
                mProgrammerId = BxProgrammerUtilities.GetProgrammerIDFromModel(DeviceModel)
                mName = BxProgrammerUtilities.GetBxProgrammerNameFromModel(DeviceModel, HardwareVersion)
                Return
            End If
            mProgrammerId = BxProgrammerUtilities.GetProgrammerIDFromModel(DeviceModel)
        End If

        mConnected = True
        mUsbDriverName = "WINUSB"

        'conclude the setup
        usbConn.ResetDevice()

        ' Identity values are taken after the reset.
        mSerialNumber = usbConn.SerialNumber
        mFirmwareVersion = usbConn.Firmware
        mHardwareVersion = usbConn.HardwareVersion

        ' For every model except BXT48, the libusb connection itself becomes UsbConnection.
        myUsbConnection = usbConn
        mDeviceSeries = BxDeviceSeries.BxProgrammerSeries
        mName = usbConn.DeviceName

    End Sub

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets up a device reached through any other connection (the simulated programmer): the model
    ''' comes from its descriptor (product ID, or the boot loader), the identity from the same queries as
    ''' SetupUsbDevice.
    ''' </summary>
    Friend Sub SetupUsbConnection(connection As IBxUsbConnection)
        myUsbConnection = connection
        Dim desc = connection.DEVGetDesc()
        ' The Atmel boot loader of the USB controller (03EB:2FFD) as the manager names it.
        mDeviceModel = If(desc.VendId = &H3EB AndAlso desc.ProdId = &H2FFD, BxDeviceModel.AT89C5130Bootloader, BxUsbDeviceUtilities.GetDeviceModelFromProductId(desc.ProdId))
        mController = BxUsbController.Simulated
        mUsbDriverName = "Simulated"
        mDeviceSeries = If(mDeviceModel = BxDeviceModel.BXT48 Or mDeviceModel = BxDeviceModel.BXT1, BxDeviceSeries.BxTester, BxDeviceSeries.BxProgrammerSeries)
        mProgrammerId = BxProgrammerUtilities.GetProgrammerIDFromModel(mDeviceModel)
        mConnected = True
        mSerialNumber = GetDeviceSerialNumber()
        HardwareVersion = GetDeviceHardwareVersionNumber()
        FirmwareVersion = GetDeviceFirmwareVersionNumber()
        mName = BxProgrammerUtilities.GetBxProgrammerNameFromModel(mDeviceModel, HardwareVersion)
    End Sub

    Friend Function GetDeviceSerialNumber() As String
        Return UsbConnection.GetDeviceSerialNumber()
    End Function

    ''' <summary>
    ''' Sends &amp;HC2 and expects a reply whose first byte is 61. The text runs from byte 1 up
    ''' to the first zero byte or the end of the read.
    ''' </summary>
    Friend Function GetDeviceHardwareVersionNumber() As String
        Dim datIn As Byte()
        Dim intLength As Integer
        Dim intReadByteCount As Integer
        Dim strData As String = ""

        ReDim datIn(31)

        UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, {&HC2}, 1)
        intReadByteCount = UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, datIn, 32)

        ' Any other first byte yields the fixed text "Nicht erkannt!" instead of an exception.
        ' That text then reaches HardwareVersion and the device name.
        If datIn(0) = 61 Then
            ' Starting at 1 skips the marker byte. A one-byte reply with the marker gives an
            ' empty string.
            For intLength = 1 To intReadByteCount - 1
                If datIn(intLength) = 0 Then
                    Exit For
                Else
                    strData = strData & Chr(datIn(intLength))
                End If
            Next
        Else
            strData = "Nicht erkannt!"
        End If

        Return strData
    End Function

    ''' <summary>
    ''' Same reply format as the hardware version query, using command &amp;HC3.
    ''' </summary>
    Friend Function GetDeviceFirmwareVersionNumber() As String
        Dim datIn As Byte()
        Dim intLength As Integer
        Dim intReadByteCount As Integer
        Dim strData As String = ""

        ReDim datIn(31)
        UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, {&HC3}, 1)
        intReadByteCount = UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, datIn, 32)

        If datIn(0) = 61 Then
            For intLength = 1 To intReadByteCount - 1
                If datIn(intLength) = 0 Then
                    Exit For
                Else
                    strData = strData & Chr(datIn(intLength))
                End If
            Next
        Else
            strData = "Nicht erkannt!"
        End If

        Return strData
    End Function

    ''' <summary>
    ''' Maps the lower-cased name to an ID; the plain and "ii" names share one ID. Unknown names
    ''' give -1. ID 5 is set only in InitializeDevice.
    ''' </summary>
    Protected Sub SetProgrammerIdByProgrammerName()
        Select Case DeviceName.ToLower
            Case "bx32 batupo", "bx32 batupo ii"
                mProgrammerId = 1
            Case "bx32p barlino", "bx32p barlino ii"
                mProgrammerId = 2
            Case "bx40 bagero", "bx40 bagero ii"
                mProgrammerId = 3
            Case "bx48 batego", "bx48 batego ii"
                mProgrammerId = 4
            Case "usb chip programmer"
                mProgrammerId = 6
            Case "bxt48"
                mProgrammerId = 8
            Case Else
                mProgrammerId = -1
        End Select
    End Sub

    Public Sub StartBootloader()
        Dim writechar As Byte()
        Dim TransferByteCount As Integer

        ReDim writechar(0)
        ' Nothing is sent when the name is already "bootloader" in any case. DeviceName must
        ' be set, or ToLower fails on Nothing.
        If DeviceName.ToLower <> "bootloader" Then
            writechar(0) = &H55
            TransferByteCount = UBound(writechar) + 1

            UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, writechar, TransferByteCount)
        End If

    End Sub

    ''' <summary>
    ''' A one-byte command on MethodDataOut, &amp;H56 to enable and &amp;H57 to disable. No
    ''' reply is read.
    ''' </summary>
    Public Sub SetX2Bit(X2Enabled As Boolean)
        Dim writechar As Byte()
        Dim TransferByteCount As Integer

        ReDim writechar(0)

        If X2Enabled Then
            writechar(0) = &H56
        Else
            writechar(0) = &H57
        End If

        TransferByteCount = UBound(writechar) + 1

        UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, writechar, TransferByteCount)

    End Sub

    ''' <summary>
    ''' Only BX48 and CY7C68013A are accepted; other models throw. For the FPGA target the erase
    ''' takes the first 15 percent of the range and programming takes the rest. With a range of
    ''' 0 to 100, that is 0 to 15 and then 15 to 100.
    ''' </summary>
    Public Function LoadFirmwareFileIntoDevice(FirmwarePath As String, FirmwareTarget As BxFirmwareTarget, ByVal Progressbar As Windows.Forms.BxPercentProgressBar, PercentStart As Integer, PercentEnd As Integer) As Boolean
        If DeviceModel = BxDeviceModel.BX48 Or DeviceModel = BxDeviceModel.CY7C68013A Then
            Select Case FirmwareTarget
                Case BxFirmwareTarget.USBController
                Case BxFirmwareTarget.SecondController
                    Return Bx48MainMCFlashProgram(FirmwarePath, Progressbar, PercentStart, PercentEnd)
                Case BxFirmwareTarget.FPGA
                    If Bx48FpgaConfigurationMemoryErase(Progressbar, PercentStart, PercentStart + 15) = False Then
                        Return False
                    End If

                    If Bx48FpgaConfigurationMemoryProgram(FirmwarePath, Progressbar, PercentStart + 15, PercentEnd, , &H80000) = False Then
                        Return False
                    Else
                        Return True
                    End If

            End Select
        Else
            Throw New Exception("This function is only for BX48 programmer valid.")
        End If
    End Function

    Private Sub BX48MainMCStartBootloader()
        Dim Send_Cmd As Byte() = {&HD2}
        Dim DatIn(63) As Byte

        UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, Send_Cmd, Send_Cmd.Length)
        Dim ReceiveByteCount = UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, DatIn, DatIn.Length)

        ' Each of these BX48 control commands must answer exactly two bytes: the echoed
        ' command byte and &H5A. Anything else throws.
        If ReceiveByteCount <> 2 OrElse Not (DatIn(0) = &HD2) Or Not (DatIn(1) = &H5A) Then
            Throw New Exception("BX48 communication error!")
        End If

    End Sub


    Friend Sub BX48MainMCandFPGAPowerDown()
        Dim Send_Cmd As Byte() = {&HD0}
        Dim DatIn(63) As Byte

        UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, Send_Cmd, Send_Cmd.Length)
        Dim ReceiveByteCount = UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, DatIn, DatIn.Length)

        If ReceiveByteCount <> 2 OrElse Not (DatIn(0) = &HD0) Or Not (DatIn(1) = &H5A) Then
            Throw New Exception("BX48 communication error!")
        End If

    End Sub

    Friend Sub BX48StartPowerUpSequence()
        Dim Send_Cmd As Byte() = {&HD1}
        Dim DatIn(63) As Byte

        UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, Send_Cmd, Send_Cmd.Length)
        Dim ReceiveByteCount = UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, DatIn, DatIn.Length)

        If ReceiveByteCount <> 2 OrElse Not (DatIn(0) = &HD1) Or Not (DatIn(1) = &H5A) Then
            Throw New Exception("BX48 communication error!")
        End If

    End Sub


    Public Sub BX48RestartFPGA()
        Dim Send_Cmd As Byte() = {&HD3}
        Dim DatIn(63) As Byte

        UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, Send_Cmd, Send_Cmd.Length)
        Dim ReceiveByteCount = UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, DatIn, DatIn.Length)

        If ReceiveByteCount <> 2 OrElse Not (DatIn(0) = &HD3) Or Not (DatIn(1) = &H5A) Then
            Throw New Exception("BX48 communication error!")
        End If

    End Sub

    ''' <summary>
    ''' Erases the main controller flash page by page, writes the image in 32-byte blocks up to
    ''' &amp;HFC00, then sends the finish command. Erase and write errors throw, while a bad
    ''' finish reply only makes the method return False.
    ''' </summary>
    Private Function Bx48MainMCFlashProgram(FirmwareFilePath As String, ByVal Progressbar As Windows.Forms.BxPercentProgressBar, PercentStart As Integer, PercentEnd As Integer, Optional Offset As Integer = 0) As Boolean

        Dim ByteCount As Integer = Offset + &HF000
        Dim Response(64) As Byte
        Dim CommandRepeatCount As Byte = 32
        Dim Send_Cmd(0 To 6 + CommandRepeatCount) As Byte
        Dim ReceiveByteCount As Integer                                 'Transfer byte count
        Dim Terminate As Boolean
        Dim PercentValue As Integer

        'Open firmware image hexfile for Bx48 memory controller (MC)
        Dim FirmwareByteSourceArray() As Byte = {}
        CALTAVEX.BxFileIO.LoadFile(FirmwareFilePath, HexFileFormat.Intel, FirmwareByteSourceArray)

        BX48MainMCStartBootloader()

        'erase MC memory section in steps of 1024 bytes
        ByteCount = &HFBFF

        ' The erase addresses run down from &HFBFF in 1024-byte steps to 1023, which is 63
        ' commands covering 63 x 1024 = &HFC00 bytes. Each command sends only the first 6
        ' bytes of Send_Cmd.
        Do
            'erase memory in steps of 1024 bytes (MC)
            Send_Cmd(0) = 1
            Send_Cmd(1) = CByte(ByteCount >> 24 And &HFF)
            Send_Cmd(2) = CByte(ByteCount >> 16 And &HFF)
            Send_Cmd(3) = CByte(ByteCount >> 8 And &HFF)
            Send_Cmd(4) = CByte(ByteCount And &HFF)
            Send_Cmd(5) = 0
            UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, Send_Cmd, 6)
            ReceiveByteCount = UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, Response, Response.Length)
            If ReceiveByteCount <> 2 OrElse Response(0) <> 1 Then
                Throw New Exception("Error while erasing main controller flash!" & System.Environment.NewLine &
                                    "Send: " & Bridalio.Shared.Formating.GetStringFromByteArray(Send_Cmd, "{0:X2}, ", 6) & System.Environment.NewLine &
                                    "Received: " & Bridalio.Shared.Formating.GetStringFromByteArray(Response, "{0:X2}, ", ReceiveByteCount))
            End If
            ByteCount = ByteCount - 1024
        Loop Until ByteCount < 1023

        Do
            'program memory in steps of 32 bytes
            CommandRepeatCount = CByte(Math.Min(CommandRepeatCount, 64512 - Offset))
            Send_Cmd(0) = 2                                                 'Write command
            Send_Cmd(1) = CByte(Offset >> 24 And &HFF)                      'Address [31...24]
            Send_Cmd(2) = CByte(Offset >> 16 And &HFF)                      '           [23...16]
            Send_Cmd(3) = CByte(Offset >> 8 And &HFF)                       '           [15...8]
            Send_Cmd(4) = CByte(Offset And &HFF)                            '           [7...0]
            Send_Cmd(5) = 0
            Send_Cmd(6) = CommandRepeatCount                                'number of bytes to send per Usb transfer
            ' The image must reach &HFC00 bytes, or Array.Copy throws ArgumentException.
            Array.Copy(FirmwareByteSourceArray, Offset, Send_Cmd, 7, CommandRepeatCount)
            UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, Send_Cmd, Send_Cmd.Length)    'Send send_cmd array to hardware
            ReceiveByteCount = UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, Response, Response.Length)
            If ReceiveByteCount <> 2 OrElse Response(0) <> 2 Then
                Throw New Exception("Error while programming main controller flash!" & System.Environment.NewLine &
                                    "Send: " & Bridalio.Shared.Formating.GetStringFromByteArray(Send_Cmd, "{0:X2}, ", 7) & System.Environment.NewLine &
                                    "Received: " & Bridalio.Shared.Formating.GetStringFromByteArray(Response, "{0:X2}, ", ReceiveByteCount))
            End If
            Offset = Offset + CommandRepeatCount

            'Update status bar
            If Progressbar IsNot Nothing Then
                ' Progress example: Offset 32256 of 64512 with a range of 0 to 50 gives 25.
                Dim NewPercentValue = CInt(Offset / &HFC00 * (PercentEnd - PercentStart))
                ' The bar is redrawn only when the percentage rises, which limits Refresh and
                ' DoEvents calls. DoEvents lets queued UI events run in the middle of the
                ' flash.
                If NewPercentValue > PercentValue Then
                    Progressbar.Value = NewPercentValue + PercentStart
                    Progressbar.Refresh()
                    Application.DoEvents()
                    PercentValue = NewPercentValue
                End If
            End If

        Loop Until Offset >= &HFC00

        ' Finish command. It must answer with &HF and &H5A.
        Send_Cmd(0) = &HF                                            'finish command
        UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, Send_Cmd, 1)
        ReceiveByteCount = UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, Response, Response.Length)
        If ReceiveByteCount <> 2 OrElse Response(0) <> &HF Or Response(1) <> &H5A Then

            Terminate = True

        End If

        'Return True when no error occured
        Return Not Terminate

    End Function

    ''' <summary>
    ''' Powers down the main controller and FPGA, sends &amp;HE1, then reads replies.
    ''' &amp;HE1,&amp;H55 is one progress tick, with 38 filling the range. &amp;HE1,&amp;H5A
    ''' ends the erase, and any other second byte ends it as a failure.
    ''' </summary>
    Public Function Bx48FpgaConfigurationMemoryErase(ByVal Progressbar As Windows.Forms.BxPercentProgressBar, PercentStart As Integer, PercentEnd As Integer) As Boolean
        Dim Command As Byte() = {&HE1}        'fpga erase
        Dim Response(63) As Byte
        Dim TIMEOUT As Boolean
        Dim ProgressIndex As Integer
        Dim PercentValue As Integer
        Dim NewPercentValue As Integer


        'power down main controller and FPGA
        BX48MainMCandFPGAPowerDown()

        'start erase sector operation
        UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, Command, Command.Length)

        'get erase responses
        TIMEOUT = False
        While 1 = 1
            ' Replies of another length or first byte are ignored and reading goes on. There
            ' is no count limit, so the loop ends only on a reply starting with &HE1.
            If UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, Response, Response.Length) = 2 Then
                If Response(0) = &HE1 Then
                    Select Case Response(1)
                        Case &H55
                            ProgressIndex += 1

                            'Update status bar
                            If Progressbar IsNot Nothing Then
                                ' Example: tick 19 of 38 with a range of 0 to 15 gives
                                ' CInt(7.5), which is 8 under banker's rounding.
                                NewPercentValue = CInt(ProgressIndex / 38 * (PercentEnd - PercentStart))
                                If NewPercentValue > PercentValue Then
                                    Progressbar.Value = NewPercentValue + PercentStart
                                    Progressbar.Refresh()
                                    Application.DoEvents()
                                    PercentValue = NewPercentValue
                                End If
                            End If

                        Case &H5A
                            Exit While
                        Case Else
                            TIMEOUT = True
                            Exit While
                    End Select
                End If
            End If
        End While

        'start power-up sequence
        BX48StartPowerUpSequence()

        Return Not TIMEOUT

    End Function

    ''' <summary>
    ''' Programs the FPGA configuration memory. The image is loaded as raw binary and
    ''' bit-reversed in place before sending. Each 38-byte packet is &amp;HE2, a 4-byte
    ''' big-endian address, the length 32 and 32 data bytes. The default ByteCount of
    ''' &amp;H80000 takes 16384 packets, and the image must hold at least that many bytes past
    ''' Offset or Array.Copy throws.
    ''' </summary>
    Public Function Bx48FpgaConfigurationMemoryProgram(FirmwareFileName As String, ByVal Progressbar As Windows.Forms.BxPercentProgressBar, PercentStart As Integer, PercentEnd As Integer, Optional Offset As Integer = 0, Optional ByteCount As Integer = &H80000) As Boolean
        Const CommandLength As Integer = 32
        Dim PercentValue As Integer
        Dim Response(63) As Byte
        Dim FlashTimeOut As Boolean
        Dim SendData(37) As Byte
        Dim FirmwareByteSourceArray() As Byte = {}    'Array of bytes dimensioned to fit the dump file.

        'power down main controller and FPGA
        BX48MainMCandFPGAPowerDown()


        'load the image
        CALTAVEX.BxFileIO.LoadFile(FirmwareFileName, HexFileFormat.Binary, FirmwareByteSourceArray)
        Utitilities.BxArrayUtil.BitReverser(FirmwareByteSourceArray)

        'program
        Do
            SendData(0) = &HE2
            SendData(1) = CByte(Offset >> 24 And &HFF)
            SendData(2) = CByte(Offset >> 16 And &HFF)
            SendData(3) = CByte(Offset >> 8 And &HFF)
            SendData(4) = CByte(Offset And &HFF)
            ' CommandLength, the Offset step of 32 below and the size of SendData must stay in
            ' step.
            SendData(5) = CByte(CommandLength)
            Array.Copy(FirmwareByteSourceArray, Offset, SendData, 6, CommandLength)
            UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, SendData, SendData.Length)

            ' A bad reply stops the loop and the method returns False. The power-up sequence
            ' below runs on both success and failure.
            If UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, Response, Response.Length) <> 2 OrElse Not (Response(0) = &HE2) Or Not (Response(1) = &H5A) Then
                FlashTimeOut = True
                Exit Do
            End If

            'Update statusbar
            If Progressbar IsNot Nothing Then
                Dim NewPercentValue = CInt(Offset / ByteCount * (PercentEnd - PercentStart))
                If NewPercentValue > PercentValue Then
                    Progressbar.Value = NewPercentValue + PercentStart
                    Progressbar.Refresh()
                    Application.DoEvents()
                    PercentValue = NewPercentValue
                End If
            End If

            Offset += 32
        Loop While Offset < ByteCount

        BX48StartPowerUpSequence()

        Return Not FlashTimeOut

    End Function

    ''' <summary>
    ''' Reads the FPGA configuration memory in 32-byte packets: &amp;HE3, a 4-byte big-endian
    ''' address and the length, answered by &amp;HE3 and the bytes. The bytes are bit-reversed
    ''' back, so they compare with the image file Bx48FpgaConfigurationMemoryProgram took. A bad
    ''' reply throws.
    ''' </summary>
    Public Function Bx48FpgaConfigurationMemoryRead(Optional Offset As Integer = 0, Optional ByteCount As Integer = &H80000) As Byte()
        Dim data(ByteCount - 1) As Byte
        Dim Response(63) As Byte
        Dim Done As Integer

        Do While Done < ByteCount
            Dim Length As Integer = Math.Min(32, ByteCount - Done)
            Dim Address As Integer = Offset + Done
            UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, {&HE3, CByte(Address >> 24 And &HFF), CByte(Address >> 16 And &HFF), CByte(Address >> 8 And &HFF), CByte(Address And &HFF), CByte(Length)}, 6)
            If UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, Response, Response.Length) <> Length + 1 OrElse Response(0) <> &HE3 Then
                Throw New Exception("Error while reading the FPGA configuration memory at " & Address.ToString("X") & "!")
            End If
            Array.Copy(Response, 1, data, Done, Length)
            Done += Length
        Loop
        Utitilities.BxArrayUtil.BitReverser(data)

        Return data

    End Function

    ''' <summary>
    ''' Sends &amp;HB0 and discards the reply of up to 2 bytes.
    ''' </summary>
    Public Sub BX48InitTouchKeyIC()

        Dim datTouchKey(4) As Byte

        UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, {&HB0}, 1)
        UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, datTouchKey, 2)

    End Sub

    ''' <summary>
    ''' Sends &amp;HB1 and reads 8 bytes. For BX48, bit 2 of byte 4 (OK) wins over bit 1 of byte
    ''' 5 (Esc). Other models get the enum's zero value.
    ''' </summary>
    Public Function BX48GetTouchKey() As BxTouchKey

        Dim intReadByteCount As Integer
        Dim datIn(7) As Byte
        Dim RetVal As BxTouchKey

        UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, {&HB1}, 1)
        intReadByteCount = UsbConnection.usb_get_bulk(BxUsbPipes.HardwareDataIn, datIn, 8)

        Select Case DeviceModel
            Case BxDeviceModel.BX48
                If (datIn(4) And &H4) <> 0 Then
                    RetVal = BxTouchKey.OK
                ElseIf (datIn(5) And 2) <> 0 Then
                    RetVal = BxTouchKey.Esc
                Else
                    RetVal = BxTouchKey.None
                End If
        End Select

        Return RetVal

    End Function

    Public Sub BX48Reset()
        UsbConnection.ResetDevice()
    End Sub

End Class
