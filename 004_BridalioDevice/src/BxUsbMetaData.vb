Imports System.Text
Imports LibUsbDotNet.Main
Imports MonoLibUsb
Imports MonoLibUsb.Profile


''' <summary>
''' Collects meta-information that could be got only from the device itself
''' </summary>
Public Class BxUsbMetaData

    ''' <summary>
    ''' The number of the device address
    ''' </summary>
    Private ReadOnly _deviceAddress As Integer

    ''' <summary>
    ''' The number of the bus
    ''' </summary>
    Private ReadOnly _busNumber As Integer

    ''' <summary>
    ''' Whether reading data was successful.
    ''' </summary>
    Public Success As Boolean

    ''' <summary>
    ''' The serial of the device
    ''' </summary>
    Public Serial As [String] = String.Empty

    ''' <summary>
    ''' The the device type
    ''' </summary>
    Public DeviceType As BxDeviceType = BxDeviceType.Unknown

    ''' <summary>
    ''' The hardware version of the device
    ''' </summary>
    Public HardwareVersion As [String] = String.Empty

    ''' <summary>
    ''' The firmware version of the device
    ''' </summary>
    Public FirmwareVersion As [String] = String.Empty

    ''' <summary>
    ''' The informal name of the device
    ''' </summary>
    Public Name As [String] = String.Empty

    ''' <summary>
    ''' The number of the production
    ''' </summary>
    Public ProductID As Integer

    ''' <summary>
    ''' The number of the vendor
    ''' </summary>
    Public VendorID As Integer

    ''' <summary>
    ''' The number of the device address
    ''' </summary>
    Public ReadOnly Property DeviceAddress As Integer
        Get
            Return _deviceAddress
        End Get
    End Property

    ''' <summary>
    ''' The number of the bus
    ''' </summary>
    Public ReadOnly Property BusNumber As Integer
        Get
            Return _busNumber
        End Get
    End Property

    ''' <summary>
    ''' Generates a command from the argument and sends it
    ''' </summary>
    ''' <param name="handle">The device handle</param>
    ''' <param name="cmd">A command that causes a reaction from the device</param>
    ''' <param name="responseEndpoint">The endpoint number from which the response</param>
    ''' <param name="responseBuffer">A buffer for answer from the device</param>
    ''' <param name="responceLength">The length of the answer from the device</param>
    ''' <returns>Returns whether the operation was successfully</returns>
    Friend Shared Function SendBxCommand(ByVal handle As MonoUsbDeviceHandle, ByVal cmd As Byte,
                                         ByVal responseEndpoint As Byte, ByVal responseBuffer As Byte(),
                                         ByRef responceLength As Integer) As Boolean
        ' Writes the command byte to endpoint 1, then reads the reply from responseEndpoint into
        ' the whole buffer, each with a 50 ms timeout. responceLength stays -1 when the write
        ' fails. Returns True only when both transfers return 0 and the byte went out.
        Dim requestdata As Byte() = {cmd}
        Dim sendLen As Integer
        Dim returnValue As Boolean = False
        responceLength = - 1

        Dim errorCode As Integer = MonoUsbApi.BulkTransfer(handle, 1, requestdata, requestdata.Length, sendLen, 50)

        If errorCode = 0 Then
            If sendLen = requestdata.Length Then
                ' Data was successfully transferred
                errorCode = MonoUsbApi.BulkTransfer(handle, responseEndpoint, responseBuffer, responseBuffer.Length,
                                                    responceLength, 50)
                returnValue = errorCode = 0
            Else
                Console.WriteLine(
                    "Sended=" & CStr(sendLen) & " != requestdata.Length=" & requestdata.Length)
            End If
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Product &amp;H13 answers on endpoint &amp;H81, every other product on &amp;H84. Bit 7 marks
    ''' both as device-to-host.
    ''' </summary>
    Friend Function GetHardwareDataEndpoint() As Byte
        Select Case (ProductID)
            Case &H13
                Return &H81
            Case Else
                Return &H84
        End Select
    End Function


    ''' <summary>
    ''' Returns True only for a return code of 0. Negative codes are logged by their MonoUsbError
    ''' name; positive ones return False silently.
    ''' </summary>
    Private Function UsbClaimInterface(handle As MonoUsbDeviceHandle, interfaceNumber As Integer) As Boolean

        Dim returnCode As Integer
        Dim returnValue As Boolean = False


        returnCode = MonoUsbApi.ClaimInterface(handle, interfaceNumber)


        If returnCode = 0 Then
            returnValue = True
        ElseIf returnCode < 0 Then
            'Problem
            Dim sError As String = System.Enum.GetName(GetType(MonoUsbError), returnCode)
            Console.Error.WriteLine("Method ClaimInterface failed. ReturnCode=" & sError)
        End If


        Return returnValue
    End Function

    ''' <summary>
    ''' Success stays False on every early return. It also stays False for vendors other than
    ''' &amp;H19B2 and &amp;H3EB, which get no device query and keep only IDs, address and the table
    ''' name.
    ''' </summary>
    Public Sub New(profile As MonoUsbProfile)
        _busNumber = profile.BusNumber
        _deviceAddress = profile.DeviceAddress

        ProductID = profile.DeviceDescriptor.ProductID
        VendorID = profile.DeviceDescriptor.VendorID

        If BxUtil.PIDToTypeNameTuple(profile.DeviceDescriptor.ProductID).Item1 = BxDeviceType.Unknown Then

        Else
            Dim tuple = BxUtil.PIDToTypeNameTuple(profile.DeviceDescriptor.ProductID)
            DeviceType = tuple.Item1
            Name = tuple.Item2
        End If
        Success = False
        Dim returnCode As Integer
        If profile.DeviceDescriptor.VendorID = &H19B2 Then

            Using handle As MonoUsbDeviceHandle = profile.OpenDeviceHandle()
                '// Check for openDeviceHandle success.
                If handle.IsInvalid Then
                    ' ErrorNotSupported returns without logging; other open failures are logged.
                    If MonoUsbDeviceHandle.LastErrorCode = MonoUsbError.ErrorNotSupported Then
                        Return
                    Else
                        BxUtil.LogUsbError(
                            "Class UsbMetaData: OpenDeviceHandle() returned an invalid Handle.")
                        Return
                    End If
                End If
                returnCode = MonoUsbApi.SetConfiguration(handle, 1)
                If returnCode <> 0 Then
                    ' -5, -6 and -4 are the libusb codes for not found, busy and no device.
                    If returnCode = - 5 Then
                        Console.WriteLine(
                            "SetConfiguration(" & CStr(1) & ") failed: Configuration not found")
                    ElseIf returnCode = - 6 Then
                        Console.WriteLine(
                            "SetConfiguration failed: Busy - Interface is already claimed")
                    ElseIf returnCode = - 4 Then
                        Console.WriteLine(
                            "SetConfiguration failed: No Device - device is disconnected")
                    Else
                        Console.WriteLine(
                            "SetConfiguration failed: Unknown USB error")
                    End If
                    Return
                End If

                If UsbClaimInterface(handle, 0) Then
                    Dim responseBuffer As Byte() = New Byte(80) {}
                    Dim responsesize As Integer
                    Dim hardwareEndpoint As Byte = GetHardwareDataEndpoint()
                    Dim hwVersionRight As Boolean = False
                    ' counter starts at 1 and rises only on failure, giving at most 10 attempts. A
                    ' one-byte reply leaves HardwareVersion empty and counts as a failure too.
                    Dim counter As Integer = 1
                    ' The BxT1 do not always answer on the first hardware version cmd. Its luck-based. Thats why we try it some time.
                    Do
                        If SendBxCommand(handle, &HC2, hardwareEndpoint, responseBuffer, responsesize) AndAlso responsesize > 0 Then
                            ' The first reply byte is skipped; the rest is decoded as
                            ' Windows-1252.
                            HardwareVersion = Encoding.GetEncoding(1252).GetString(responseBuffer, 1, responsesize - 1)
                        End If

                        If [String].IsNullOrEmpty(HardwareVersion) Then
                            counter += 1
                        Else
                            hwVersionRight = True
                        End If
                    Loop While Not hwVersionRight AndAlso counter <= 10

                    If SendBxCommand(handle, &HC1, hardwareEndpoint, responseBuffer, responsesize) AndAlso responsesize > 0 Then
                        Serial = Encoding.GetEncoding(1252).GetString(responseBuffer, 1, responsesize - 1)
                    End If

                    If SendBxCommand(handle, &HC3, hardwareEndpoint, responseBuffer, responsesize) AndAlso responsesize > 0 Then
                        FirmwareVersion = Encoding.GetEncoding(1252).GetString(responseBuffer, 1, responsesize - 1)
                    End If
                    ' Set once the interface is claimed, even if a query failed. Each string stays
                    ' empty when its command did not succeed.
                    Success = True
                    MonoUsbApi.ReleaseInterface(handle, 0)
                End If
                handle.Close()
            End Using


        ElseIf profile.DeviceDescriptor.VendorID = &H3EB Then

            Using handle As MonoUsbDeviceHandle = profile.OpenDeviceHandle()
                '// Check for openDeviceHandle success.
                If handle.IsInvalid Then
                    Dim sError As String = System.Enum.GetName(GetType(MonoUsbError),
                                                               MonoUsbDeviceHandle.LastErrorCode)
                    BxUtil.LogUsbError(
                        "Class UsbMetaData: OpenDeviceHandle() returned an invalid Handle. ErrorCode:" & sError)
                    Return
                End If
                ' Only the claim below decides whether the status is read.
                MonoUsbApi.SetConfiguration(handle, 1)
                If UsbClaimInterface(handle, 0) Then
                    Atmel.Dfu.DfuClearStatus(handle)
                    Dim statusReply As Atmel.Dfu.DfuGetStatusReceive = Atmel.Dfu.DfuGetStatus(handle)
                    ' No version queries go out on this path; an OK status sets these fixed
                    ' values.
                    If statusReply.Status = Atmel.DfuStatus.OK Then
                        HardwareVersion = "1.0"
                        FirmwareVersion = "1.0"
                        Serial = "DFU"
                        Success = True
                    End If
                    MonoUsbApi.ReleaseInterface(handle, 0)
                End If
                handle.Close()
            End Using

        End If
    End Sub

    Private Sub Blink(handle As MonoUsbDeviceHandle, count As Integer, ByRef readed As Integer)

        Dim cmdground As Byte() = New Byte() {138, 1, CByte(count), 12}
        MonoUsbApi.BulkTransfer(handle, 1, cmdground, cmdground.Length, readed, 5000)
    End Sub

    ''' <summary>
    ''' Opens by vendor and product ID, not by bus and address. With several identical devices
    ''' connected, the handle can belong to another one.
    ''' </summary>
    Public Function OpenDeviceHandle(session As MonoUsbSessionHandle) As MonoUsbDeviceHandle
        Return (MonoUsbApi.OpenDeviceWithVidPid(session, CShort(VendorID),
                                                CShort(ProductID)))
    End Function

    Public Overrides Function ToString() As String
        Return String.Format("SN: {0}, HW: {1}, FW: {2}", Serial, HardwareVersion, FirmwareVersion)
    End Function
End Class

''' <summary>
''' List containing informations and Data about devices pertaining to the library. Structure and device count can change during runtime.
''' </summary>
Public Class BxUsbMetaDataList
    Implements IEnumerable(Of BxUsbMetaData)

    ''' <summary>
    ''' Filled once by the constructor; later plugging or unplugging is not reflected.
    ''' </summary>
    Private ReadOnly _myDeviceData As New List(Of BxUsbMetaData)()


    Public ReadOnly Property Count As Integer
        Get
            Return _myDeviceData.Count
        End Get
    End Property

    Public Function IndexOf(value As BxUsbMetaData) As Integer
        Return _myDeviceData.IndexOf(value)
    End Function

    Private Function IsBridalioDevicePredicate(itm As MonoUsbProfile) As Boolean
        Dim vid As Short = itm.DeviceDescriptor.VendorID
        Dim pid As Integer = itm.DeviceDescriptor.ProductID

        ' pid comes from the descriptor's ProductID. &H8613S is the Short -31213, so it matches
        ' when the ID is held as a signed Short.
        Dim isATmelDFU As Boolean = ((vid = &H3EB) AndAlso (pid = &H2FFD))
        Dim isCypressFX1 As Boolean = ((vid = &H4B4) AndAlso (pid = &H8613S))
        Return ((vid = &H19B2) OrElse isATmelDFU OrElse isCypressFX1)
    End Function

    Private Sub CreateAndFillInternalList(session As MonoUsbSessionHandle)
        'Create the newList to avoid datalosses
        Dim newList As New MonoUsbProfileList()
        ' Building each BxUsbMetaData opens its device through the profile, so this happens before
        ' the profiles are closed. Every profile, matched or not, is closed afterwards; the
        ' entries keep only numbers and strings.
        newList.Refresh(session)

        ' Search and store all devices from UsbMetaData into internal list 
        Dim filteredList As List(Of MonoUsbProfile) = newList.GetList().FindAll(AddressOf IsBridalioDevicePredicate)

        For Each itm As MonoUsbProfile In filteredList
            _myDeviceData.Add(New BxUsbMetaData(itm))
        Next

        ' Close All Devices in newList
        For Each itm As MonoUsbProfile In newList
            itm.Close()
        Next

        newList.Close()
    End Sub


    Public Sub New()
        ' An invalid session is only logged; enumeration is still attempted.
        If BxUtil.Session.IsInvalid Then
            BxUtil.LogUsbError("usb session is invalid")
        End If
        CreateAndFillInternalList(BxUtil.Session)
    End Sub

    ''' <summary>
    ''' Returns the first entry on that bus and address, or Nothing.
    ''' </summary>
    Public Function GetDevice(aBusNumber As Integer, aDeviceAddress As Integer) As BxUsbMetaData
        Dim wantedDevice As BxUsbMetaData = Nothing
        For Each metaData In Me
            If metaData.BusNumber = aBusNumber AndAlso metaData.DeviceAddress = aDeviceAddress Then
                wantedDevice = metaData
                Exit For
            End If
        Next
        Return wantedDevice
    End Function

    Public Function GetEnumerator() As IEnumerator(Of BxUsbMetaData) Implements IEnumerable(Of BxUsbMetaData).GetEnumerator
        Return _myDeviceData.GetEnumerator()
    End Function

    Public Function [GetEnumerator1]() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _myDeviceData.GetEnumerator()
    End Function
End Class
