''' <summary>
''' The three parts of a decrypted and unpacked BX48 firmware file. Each is a record of its length
''' (4 bytes, machine byte order) followed by its bytes, in the order EncryptBX48Firmware writes
''' them: Cypress CY7C68013A, Silabs C8051F132, Altera FPGA. A file too short for its records throws.
''' </summary>
Public Class Bx48FirmwareContainer

    Public ReadOnly CypressFirmware As Byte()
    Public ReadOnly SilabsFirmware As Byte()
    Public ReadOnly AlteraFirmware As Byte()

    Public Sub New(data As Byte())
        Dim offset As Integer = 0
        CypressFirmware = ReadDataRecord(data, offset)
        SilabsFirmware = ReadDataRecord(data, offset)
        AlteraFirmware = ReadDataRecord(data, offset)
    End Sub

    Private Shared Function ReadDataRecord(data As Byte(), ByRef offset As Integer) As Byte()
        Dim length As Integer = BitConverter.ToInt32(data, offset)
        Dim record As Byte() = New Byte(length - 1) {}
        Array.Copy(data, offset + 4, record, 0, length)
        offset += 4 + length
        Return record
    End Function
End Class
