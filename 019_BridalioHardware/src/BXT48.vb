Imports Bridalio.Shared

'' <summary>die Klasse repersentiert einen USB Stromprüfadapter des typs BXT80/216</summary>
Public Class BXT48 : Inherits Hardware.BxUsbDeviceBXT48


    ''' <summary>
    ''' Measures the given <paramref name="Channel">Channel</paramref> and returns the current in Ampere.
    ''' </summary>
    ''' <returns>The current as <see cref="Double"/> in Ampere.</returns>
    Friend Function MeasureValue(Channel As Byte, Speed As Byte) As Double
        Dim C(0) As Byte, rc(0) As Double

        C(0) = Channel
        rc = MeasureValue(C, Speed)

        Return rc(0)
    End Function

    ''' <summary>
    ''' Measures the given <paramref name="Channels">Channels</paramref> and returns the current in Ampere.
    ''' </summary>
    ''' <remarks>
    '''135Pin* pro Datenabfrage
    ''' </remarks>
    ''' <returns>A zero-based array with the returning values as <see cref="Double"/> in Ampere.</returns>
    Friend Function MeasureValue(Channels As Byte(), Speed As Byte) As Double()
        Dim C As Integer = Channels.GetLength(0), b(127) As Byte, rc(C - 1) As Double

        Dim cx As Integer = 0
        Do
            'wieviele Kanäle sind geplant?
            Dim Num As Integer = Math.Min(C - cx, 24) '24 für high (oder ungerade), 27 bei 36er

            ' The frame is &H20, speed, the channels and end byte &HAA, so Num+3 bytes.
            Dim Cmd(2 + Num) As Byte
            Cmd(0) = &H20
            Cmd(1) = Speed '00 , slow    C0 , fast expanded mode

            For j As Integer = 0 To Num - 1
                Cmd(2 + j) = Channels(cx + j)
            Next
            Cmd(2 + Num) = &HAA

            UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, Cmd, Cmd.Length)

            UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, b, 128)
            ' Any first byte other than &H5A aborts the whole measurement.
            If b(0) <> &H5A Then Throw New Exception("Unexpected answer from BXT48 at value measurements!")

            For x As Integer = 0 To Num - 1
                ' Each reading is two bytes, high byte first, after the status byte;
                ' raw/4096*4.096*8 equals raw*0.008, so bytes &H01,&HF4 give 500 and 4.0.
                rc(cx + x) = (b(x * 2 + 1) * 256 + b(x * 2 + 2)) / 4096 * 4.096 * 8 'speed=0 , 12Bit pro PinADU (/16:4096) , 4.096Volt , 8V/V example Shunt=0.015=>Current=GainedVoltage/Shunt/800 => x*0.05208333 =>   5mA pro ADU
            Next

            cx += Num

        Loop Until cx >= C

        Return rc
    End Function

End Class
