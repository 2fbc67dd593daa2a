Imports Bridalio.[Shared]

Public Class BxProgrammerReadCalibrationValues

    Public Shared Function ReadCalibrationValues(Programmer As BXProgrammer) As String

        If Programmer Is Nothing Then
            Throw New ArgumentException("Programmer")
        End If

        ' VB array bounds are upper indexes, so the command buffer holds one byte and the
        ' reply buffer holds 258 bytes, enough for the last calibration byte at index 154.
        Dim OutData(0) As Byte
        Dim InData(257) As Byte


        OutData(0) = &HA0
        ' The command must be sent before the read, because the reply is collected from a
        ' separate input pipe.
        Programmer.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, OutData, OutData.Length)

        Programmer.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, InData, InData.Length)

        ' The version byte is appended as decimal text, so a byte of 5 gives "1.5".
        ReadCalibrationValues = "Internal calibration information: " & System.Environment.NewLine _
                                & "Calibration version: 1." & InData(2) & System.Environment.NewLine _
                                & "V1: " & CStr(InData(4)) & System.Environment.NewLine _
                                & "V2: " & CStr(InData(5)) & System.Environment.NewLine _
                                & "VCCIO: " & CStr(InData(6)) & System.Environment.NewLine _
                                & "VCC offset: " & CStr(InData(7) * 256 + InData(8)) & System.Environment.NewLine _
                                & "VCCIO offset: " & CStr(InData(9) * 256 + InData(10)) & System.Environment.NewLine


        ' This buffer is reused for all three tables; each copy fills all 48 bytes, so nothing
        ' carries over.
        Dim sData(47) As Byte

        ' The VCC, VHH and VPP tables lie back to back at 11, 59 and 107.
        Array.Copy(InData, 11, sData, 0, 48)
        ReadCalibrationValues = ReadCalibrationValues & "VCC: " & Formating.GetStringFromByteArray(sData, "{0:X2}, ", 48) & System.Environment.NewLine

        Array.Copy(InData, 59, sData, 0, 48)
        ReadCalibrationValues = ReadCalibrationValues & "VHH: " & Formating.GetStringFromByteArray(sData, "{0:X2}, ", 48) & System.Environment.NewLine

        Array.Copy(InData, 107, sData, 0, 48)
        ReadCalibrationValues = ReadCalibrationValues & "VPP: " & Formating.GetStringFromByteArray(sData, "{0:X2}, ", 48) & System.Environment.NewLine

    End Function

End Class
