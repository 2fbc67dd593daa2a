Imports Bridalio.Hardware
Imports Bridalio.Localizer

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' One programmer in the device list (BxDeviceList): its text is the programmer's name and serial
    ''' number, and below them its hardware and firmware versions (the list draws each item centred in
    ''' a row of 40 pixels).
    ''' </summary>
    Public Class BxDeviceListItem
        Public Property Device As BXProgrammer

        Public Overrides Function ToString() As String
            If Device Is Nothing Then Return String.Empty
            Return Device.DeviceName & " (" & StringProvider.Strings.Chip.SerialNumbers.SerialNumberAbbreviation & Device.SerialNumber & ")" &
                   vbCrLf & "HW " & Device.HardwareVersion & " / FW " & Device.FirmwareVersion
        End Function
    End Class

End Namespace
