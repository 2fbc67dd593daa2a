Imports System.Drawing.Drawing2D

''' <summary>
''' A programmer on the USB: the device commands every chip job uses (LED, supply voltages, pin
''' drivers, direct port and latch access, pin contact test) and the picture of its socket. The
''' frames and answers are those listed at IBxUsbConnection.
''' </summary>
Public MustInherit Class BxUsbDevice
    Inherits BxUsbDeviceBXT48

    ''' <summary>The answer byte of a command that was carried out.</summary>
    Public Const CommandDone As Byte = &H5A

    Public Enum LedMode As Byte
        Off = 0
        Green = 1
        Yellow = 2
        Red = 3
        Blink = 4
    End Enum

    Private mLed As LedMode = LedMode.Off

    ''' <summary>The LED as last set.</summary>
    Public ReadOnly Property Led As LedMode
        Get
            Return mLed
        End Get
    End Property

    ''' <summary>
    ''' Sends a frame on outPipe and returns the answer read from inPipe (at most replyLength
    ''' bytes). Throws a BxProgrammerException when the device is not connected or does not answer.
    ''' </summary>
    Friend Function Transfer(outPipe As BxUsbPipes, inPipe As BxUsbPipes, frame As Byte(), replyLength As Integer) As Byte()
        If UsbConnection Is Nothing OrElse Not Connected Then
            Throw New BxProgrammerException("The programmer is not connected.")
        End If
        If UsbConnection.usb_send_bulk(outPipe, frame, frame.Length) <> frame.Length Then
            Connected = False
            Throw New BxProgrammerException(String.Format("The programmer {0} did not take the command {1:X2}.", DeviceName, frame(0)))
        End If
        Dim reply(Math.Max(1, replyLength) - 1) As Byte
        Dim count As Integer = UsbConnection.usb_get_bulk(inPipe, reply, reply.Length)
        If count <= 0 Then
            Throw New BxProgrammerException(String.Format("The programmer {0} did not answer the command {1:X2}.", DeviceName, frame(0)))
        End If
        ReDim Preserve reply(count - 1)
        Return reply
    End Function

    ''' <summary>A device command that answers its command byte and &amp;H5A.</summary>
    Friend Sub DeviceCommand(ParamArray frame As Byte())
        Dim reply As Byte() = Transfer(BxUsbPipes.HardwareDataOut, BxUsbPipes.HardwareDataIn, frame, 2)
        If reply.Length < 2 OrElse reply(0) <> frame(0) OrElse reply(1) <> CommandDone Then
            Throw New BxProgrammerException(String.Format("The programmer {0} refused the command {1:X2}.", DeviceName, frame(0)))
        End If
    End Sub

    ''' <summary>Command &amp;H70: sets the LED.</summary>
    Public Sub SetLed(mode As LedMode)
        DeviceCommand(&H70, CByte(mode))
        mLed = mode
    End Sub

    ''' <summary>Blinks the LED, so the user can tell which programmer is selected.</summary>
    Public Sub ShowProgrammer()
        Try
            SetLed(LedMode.Blink)
        Catch ex As BxProgrammerException
            BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(TryCast(Me, BXProgrammer), Bridalio.Shared.BxConstants.ShowErrors)
        End Try
    End Sub

    ''' <summary>Turns a yellow (busy) LED off at the end of a job; other states stay.</summary>
    Public Sub SetYellowLedOffIfOn()
        If mLed <> LedMode.Yellow OrElse Not Connected Then Return
        Try
            SetLed(LedMode.Off)
        Catch ex As BxProgrammerException
        End Try
    End Sub

    ''' <summary>
    ''' Command &amp;H71: the supply voltages in volts (VPP, VHH, VCC, VCCIO and the second
    ''' supply V2), sent in millivolts, two bytes each, high byte first. All 0 switches them off.
    ''' </summary>
    Public Sub SetVoltages(vpp As Double, vhh As Double, vcc As Double, vccio As Double, v2 As Double)
        Dim frame As New List(Of Byte) From {&H71}
        For Each v As Double In {vpp, vhh, vcc, vccio, v2}
            Dim mV As Integer = CInt(Math.Max(0, Math.Min(65535, Math.Round(v * 1000))))
            frame.Add(CByte(mV >> 8))
            frame.Add(CByte(mV And &HFF))
        Next
        DeviceCommand(frame.ToArray())
    End Sub

    ''' <summary>Command &amp;H72: switches the VPP driver on or off.</summary>
    Public Sub SetVppDriver(enabled As Boolean)
        DeviceCommand(&H72, If(enabled, CByte(1), CByte(0)))
    End Sub

    ''' <summary>Command &amp;H73: switches every pin driver off (and with powerDown the supplies too).</summary>
    Public Sub DeactivatePinDriver(powerDown As Boolean)
        DeviceCommand(&H73, If(powerDown, CByte(1), CByte(0)))
    End Sub

    ''' <summary>Command &amp;H75: writes a port register of the programmer's controller and returns the port read back.</summary>
    Public Function DirectAccess(register As Byte, value As Byte) As Byte
        Dim reply As Byte() = Transfer(BxUsbPipes.HardwareDataOut, BxUsbPipes.HardwareDataIn, {&H75, register, value}, 2)
        If reply(0) <> &H75 OrElse reply.Length < 2 Then
            Throw New BxProgrammerException(String.Format("The programmer {0} refused the port access.", DeviceName))
        End If
        Return reply(1)
    End Function

    ''' <summary>Command &amp;H76: shifts the bytes into the pin latches.</summary>
    Public Sub DirectLatchAccess(latchData As Byte())
        Dim frame As New List(Of Byte) From {&H76, CByte(latchData.Length)}
        frame.AddRange(latchData)
        DeviceCommand(frame.ToArray())
    End Sub

    ''' <summary>
    ''' Command &amp;H74: connects the chip pins, as pairs of pin number and pin mode code (0 GND,
    ''' 1 VCC, 2 VPP, 3 data, 4 address, 5 control).
    ''' </summary>
    Public Sub ConnectPins(pinModes As IDictionary(Of Integer, Integer), chipPinCount As Integer)
        Dim frame As New List(Of Byte) From {&H74, CByte(chipPinCount And &HFF), CByte(pinModes.Count And &HFF)}
        For Each kv In pinModes
            frame.Add(CByte(kv.Key And &HFF))
            frame.Add(CByte(kv.Value And &HFF))
        Next
        DeviceCommand(frame.ToArray())
    End Sub

    ''' <summary>
    ''' Command &amp;H77: tests the contact of the chip's pins; returns the pins (1-based) without
    ''' contact.
    ''' </summary>
    Public Function TestPinContacts(chipPinCount As Integer) As List(Of Integer)
        Dim maskBytes As Integer = (chipPinCount + 7) \ 8
        Dim reply As Byte() = Transfer(BxUsbPipes.HardwareDataOut, BxUsbPipes.HardwareDataIn, {&H77, CByte(chipPinCount And &HFF)}, 1 + maskBytes)
        If reply(0) <> &H77 Then Throw New BxProgrammerException(String.Format("The programmer {0} refused the pin contact test.", DeviceName))
        Dim missing As New List(Of Integer)
        For pin As Integer = 1 To chipPinCount
            Dim index As Integer = 1 + (pin - 1) \ 8
            Dim contacted As Boolean = index < reply.Length AndAlso (reply(index) And (1 << ((pin - 1) Mod 8))) <> 0
            If Not contacted Then missing.Add(pin)
        Next
        Return missing
    End Function

    ''' <summary>
    ''' A picture of the programmer's socket with the chip of a variant in it: the chip sits at the
    ''' lower end of the socket. The image's Tag is "ChipSpecialPosition" when the chip needs an
    ''' adapter (or is larger than the socket) and "ChipStandardPosition" otherwise; Nothing without
    ''' a chip.
    ''' </summary>
    Public Function GetSocketChipImage(chipVariantID As Integer) As Image
        If chipVariantID < 0 Then Return Nothing
        Dim chip As BxChipData = Nothing
        Try
            chip = BxChipData.Load(chipVariantID)
        Catch ex As IO.FileNotFoundException
        End Try
        If chip Is Nothing Then Return Nothing
        Dim socketPins As Integer = Math.Max(BxProgrammerUtilities.GetSocketPinCount(DeviceModel), 2)
        Dim chipPins As Integer = If(chip.PinCount > 0, chip.PinCount, socketPins)
        Dim special As Boolean = chipPins > socketPins OrElse ChipNeedsAdapter(chipVariantID)

        Dim rows As Integer = socketPins \ 2
        Dim bmp As New Bitmap(40, Math.Max(16, rows * 3 + 4))
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.None
            g.Clear(Color.Transparent)
            g.FillRectangle(Brushes.DimGray, 8, 0, 24, bmp.Height - 1)
            For r As Integer = 0 To rows - 1
                g.FillRectangle(Brushes.Silver, 10, 2 + r * 3, 3, 2)
                g.FillRectangle(Brushes.Silver, 27, 2 + r * 3, 3, 2)
            Next
            Dim chipRows As Integer = Math.Min(rows, Math.Max(1, chipPins \ 2))
            Dim top As Integer = 2 + (rows - chipRows) * 3
            g.FillRectangle(If(special, Brushes.OrangeRed, Brushes.Black), 12, top - 1, 16, chipRows * 3)
            g.FillEllipse(Brushes.White, 18, top, 3, 3)
        End Using
        bmp.Tag = If(special, "ChipSpecialPosition", "ChipStandardPosition")
        Return bmp
    End Function

    ''' <summary>Whether the chip database names an adapter other than "None" for this programmer.</summary>
    Private Function ChipNeedsAdapter(chipVariantID As Integer) As Boolean
        Dim adapter As Object = Bridalio.Database.DBAccess.GetInstance(Bridalio.Database.DataBaseEnum.ChipDB).ExecuteScalar(
            "SELECT a.Name FROM ProgSupport ps JOIN Adapter a ON a.AdapterID = ps.AdapterID WHERE ps.ChipVariantID = @p0 AND ps.ProgrammerID = @p1",
            chipVariantID, ProgrammerID)
        Return adapter IsNot Nothing AndAlso Not IsDBNull(adapter) AndAlso Not String.Equals(CStr(adapter), "None", StringComparison.OrdinalIgnoreCase)
    End Function

    Public Overrides Function ToString() As String
        Return DeviceName & " (" & SerialNumber & ")"
    End Function

End Class

''' <summary>A programmer that did not answer, refused a command or reported a failed job step.</summary>
Public Class BxProgrammerException
    Inherits Exception

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub

End Class
